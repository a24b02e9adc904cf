' Stand-in support, not a real tool: the simulated volumes that the diskpart.exe, manage-bde.exe and
' powershell.exe stand-ins act on. DPM_VOLUMES names a plain text table, one volume a line:
'   drive|disk number|disk status (Online or Offline)|BitLocker state|BitLocker password
' The drive is written as Form1's drive list shows it. The BitLocker state is NotEncrypted, Locked,
' ProtectionOn (encrypted, unlocked, protection on) or Suspended (encrypted, protection suspended).
' What a command changes is written back, so that it shows in the next check.
Imports System.IO

Public Class Volume
    Public Drive, DiskStatus, State, Password As String
    Public Disk As Integer
End Class

Public Module Volumes

    Public Function Load() As List(Of Volume)
        Return File.ReadAllLines(TablePath()).Where(Function(l) l.Trim() <> "").
            Select(Function(l) l.Split({"|"c}, 5)).
            Select(Function(f) New Volume With {
                .Drive = f(0), .Disk = CInt(f(1)), .DiskStatus = f(2), .State = f(3), .Password = f(4)}).ToList()
    End Function

    Public Sub Save(vols As List(Of Volume))
        File.WriteAllLines(TablePath(), vols.Select(
            Function(v) String.Join("|", v.Drive, v.Disk, v.DiskStatus, v.State, v.Password)))
    End Sub

    Public Function Find(vols As List(Of Volume), drive As String) As Volume
        Return vols.FirstOrDefault(Function(v) v.Drive = drive)
    End Function

    Private Function TablePath() As String
        Return Environment.GetEnvironmentVariable("DPM_VOLUMES")
    End Function

End Module
