' Stand-in for powershell.exe, not the real shell: it knows only the command that Form1's button 4
' sends, Unlock-BitLocker on a simulated volume of Volumes.vb, with the password read from the
' environment variable that the command names. Errors go to stderr as PowerShell error records.
Imports System.Text.RegularExpressions

Module PowerShell

    Function Main(args As String()) As Integer
        Dim cmd = String.Join(" ", args.SkipWhile(Function(a) a <> "-Command").Skip(1))
        Dim mount = Regex.Match(cmd, "Unlock-BitLocker -MountPoint '([^']*)'")
        Dim secret = Regex.Match(cmd, "ConvertTo-SecureString \$env:(\w+)")
        If Not mount.Success OrElse Not secret.Success Then
            Dim term = cmd.Split(" "c)(0)
            Return Fail(term, "The term '" & term & "' is not recognized as the name of a cmdlet, function, script" &
                        " file, or operable program.", "CommandNotFoundException")
        End If
        Dim vols = Volumes.Load()
        Dim v = Volumes.Find(vols, mount.Groups(1).Value)
        If v Is Nothing Then
            Return Fail("Unlock-BitLocker", "The system cannot find the file specified. (Exception from HRESULT: 0x80070002)",
                        "System.IO.FileNotFoundException,Unlock-BitLocker")
        End If
        If v.State = "Locked" Then
            If Environment.GetEnvironmentVariable(secret.Groups(1).Value) <> v.Password Then
                Return Fail("Unlock-BitLocker", "The password is incorrect. (Exception from HRESULT: 0x80310027)",
                            "System.Runtime.InteropServices.COMException,Unlock-BitLocker")
            End If
            v.State = "ProtectionOn"
            Volumes.Save(vols)
        End If
        Console.WriteLine()
        Console.WriteLine("MountPoint LockStatus")
        Console.WriteLine("---------- ----------")
        Console.WriteLine("{0,-10} Unlocked", v.Drive)
        Return 0
    End Function

    Private Function Fail(source As String, message As String, errorId As String) As Integer
        Console.Error.WriteLine(source & " : " & message)
        Console.Error.WriteLine("    + FullyQualifiedErrorId : " & errorId)
        Return 1
    End Function

End Module
