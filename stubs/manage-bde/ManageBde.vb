' Stand-in for manage-bde.exe, not the real tool: reports and changes the BitLocker state of the
' simulated volumes of Volumes.vb. Like manage-bde, it writes its errors to stdout.
Module ManageBde

    Function Main(args As String()) As Integer
        Console.WriteLine("BitLocker Drive Encryption: Configuration Tool")
        Console.WriteLine()
        Dim op = args(0).ToLowerInvariant()
        Dim drive = If(op = "-autounlock", args(2), args(1))
        Dim vols = Volumes.Load()
        Dim v = Volumes.Find(vols, drive)
        If v Is Nothing Then
            Return Fail("The volume " & drive & " could not be opened by BitLocker. This may be because the volume" &
                        " does not exist, or because it is not a valid BitLocker volume.")
        End If
        If op = "-status" Then
            Console.WriteLine("Volume {0}", drive)
            Console.WriteLine()
            Console.WriteLine("    Conversion Status:    {0}",
                              If(v.State = "NotEncrypted", "Fully Decrypted", If(v.State = "Locked", "Unknown", "Fully Encrypted")))
            Console.WriteLine("    Protection Status:    {0}",
                              If(v.State = "ProtectionOn", "Protection On", If(v.State = "Locked", "Unknown", "Protection Off")))
            Console.WriteLine("    Lock Status:          {0}", If(v.State = "Locked", "Locked", "Unlocked"))
            Return 0
        End If
        If v.State = "NotEncrypted" Then Return Fail("An error occurred (code 0x80310001):" & Environment.NewLine & "The drive is not encrypted.")
        If v.State = "Locked" AndAlso op <> "-lock" Then
            Return Fail("An error occurred (code 0x80310000):" & Environment.NewLine &
                        "This drive is locked by BitLocker Drive Encryption. You must unlock this drive from Control Panel.")
        End If
        Select Case op
            Case "-off"
                ' The volume is decrypted at once, while manage-bde only starts a decryption that
                ' runs in the background.
                v.State = "NotEncrypted"
                Console.WriteLine("Decryption is now in progress.")
            Case "-autounlock"
                ' Ignores args(1) and stores nothing, while manage-bde -autounlock enables,
                ' disables or clears keys as that argument says.
                Console.WriteLine("Automatic unlocking is disabled for volume {0}.", drive)
            Case "-lock"
                ' Windows can't lock the volume it runs from, the one that %SystemDrive% names.
                If String.Equals(drive, Environment.GetEnvironmentVariable("SystemDrive"), StringComparison.OrdinalIgnoreCase) Then
                    Return Fail("The volume " & drive & " could not be locked because it is in use by the operating system.")
                End If
                v.State = "Locked"
                Console.WriteLine("The volume {0} is now locked.", drive)
            Case Else
                Return Fail("An invalid parameter was specified: " & args(0))
        End Select
        Volumes.Save(vols)
        Return 0
    End Function

    Private Function Fail(message As String) As Integer
        Console.WriteLine("ERROR: " & message)
        Return -1
    End Function

End Module
