' Stand-in for diskpart.exe, not the real tool: runs the script of "/s FILE" against the simulated
' volumes of Volumes.vb. Like DiskPart, it writes everything to stdout and stops at the first
' command that fails.
Imports System.IO

''' <summary>
''' Runs each script line, lower-cased with blanks collapsed, against the loaded table and remembers
''' the selected disk; only online disk saves changes, and an unknown command returns 1.
''' </summary>
Module DiskPart

    Function Main(args As String()) As Integer
        Dim vols = Volumes.Load()
        Dim selected = -1
        For Each line In File.ReadAllLines(args(1))
            Dim cmd = String.Join(" ", line.Split({" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)).ToLowerInvariant()
            Console.WriteLine()
            If cmd = "list volume" Then
                Console.WriteLine("  Volume ###  Ltr  Status")
                Console.WriteLine("  ----------  ---  ---------")
                For i = 0 To vols.Count - 1
                    ' DiskPart's Ltr column holds the bare letter, "E" for "E:".
                    Console.WriteLine("  Volume {0,-3}  {1,-3}  {2}", i, vols(i).Drive.TrimEnd(":"c),
                                      If(vols(i).DiskStatus = "Offline", "Offline", "Healthy"))
                Next
            ElseIf cmd = "list disk" Then
                Console.WriteLine("  Disk ###  Status")
                Console.WriteLine("  --------  -------------")
                For Each d In vols.GroupBy(Function(v) v.Disk).OrderBy(Function(g) g.Key)
                    Console.WriteLine("  Disk {0,-3}  {1}", d.Key, d.First().DiskStatus)
                Next
            ElseIf cmd.StartsWith("select disk ") Then
                If Not Integer.TryParse(cmd.Substring(12), selected) OrElse Not vols.Any(Function(v) v.Disk = selected) Then
                    Console.WriteLine("The disk you specified is not valid.")
                    Return 1
                End If
                Console.WriteLine("Disk {0} is now the selected disk.", selected)
            ElseIf cmd = "online disk" OrElse cmd = "attributes disk clear readonly" Then
                If selected < 0 Then
                    Console.WriteLine("There is no disk selected." & Environment.NewLine & "Please select a disk and try again.")
                    Return 1
                End If
                ' Only prints success and changes nothing, unlike DiskPart, which clears the
                ' disk's read-only attribute.
                If cmd = "attributes disk clear readonly" Then
                    Console.WriteLine("Disk attributes cleared successfully.")
                ElseIf vols.Any(Function(v) v.Disk = selected AndAlso v.DiskStatus = "Offline") Then
                    For Each v In vols.Where(Function(x) x.Disk = selected)
                        v.DiskStatus = "Online"
                    Next
                    Volumes.Save(vols)
                    Console.WriteLine("DiskPart successfully onlined the selected disk.")
                Else
                    Console.WriteLine("Virtual Disk Service error:" & Environment.NewLine & "This disk is already online.")
                    Return 1
                End If
            ElseIf cmd = "exit" Then
                Console.WriteLine("Leaving DiskPart...")
                Return 0
            ElseIf cmd <> "" Then
                Console.WriteLine("The arguments specified for this command are not valid.")
                Return 1
            End If
        Next
        Return 0
    End Function

End Module
