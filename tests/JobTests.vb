''' <summary>One test a job: the start and the six buttons.</summary>
Public Class JobTests
    Inherits FormTest

    <Fact>
    Public Sub StartFillsTheDriveListAndSelectsTheFirst()
        ' FormTest reads Drive from Cmb_Drive.Text, so every other test needs a first entry
        ' selected.
        Assert.NotEmpty(Form.Cmb_Drive.Items)
        Assert.Equal(0, Form.Cmb_Drive.SelectedIndex)
        Assert.StartsWith("Ready", Form.Lbl_Status.Text)
    End Sub

    <Fact>
    Public Sub CheckDiskPartLockFindsAnOfflineDrive()
        Volume("Offline", "NotEncrypted")
        Assert.Equal("Drive " & Drive & " is DiskPart-locked (offline).", Click(Form.Btn_CheckDiskpart, "OK"))
        Assert.Equal(Drive & "|0|Offline|NotEncrypted|letmein", Row())
    End Sub

    <Fact>
    Public Sub CheckBitLockerStatusFindsProtectionOn()
        Volume("Online", "ProtectionOn")
        Assert.Equal("Drive " & Drive & " is BitLocker protected (ON).", Click(Form.Btn_CheckBitLocker, "OK"))
        Assert.Equal(Drive & "|0|Online|ProtectionOn|letmein", Row())
    End Sub

    <Fact>
    Public Sub UnlockViaDiskPartBringsTheDiskOnline()
        Volume("Offline", "NotEncrypted")
        ' "0" is the row's disk number, so select disk 0 succeeds and online disk flips the
        ' Offline row to Online and saves it.
        Assert.Equal("Drive unlocked via DiskPart.", Click(Form.Btn_UnlockDiskpart, "Yes", "0", "OK"))
        Assert.Equal(Drive & "|0|Online|NotEncrypted|letmein", Row())
    End Sub

    <Fact>
    Public Sub UnlockWithPasswordUnlocksTheVolume()
        Volume("Online", "Locked")
        ' "letmein" matches the row's password, so Unlock-BitLocker sets the state to
        ' ProtectionOn.
        Assert.Equal("Drive " & Drive & " unlocked successfully.", Click(Form.Btn_BitLockerPwd, "letmein", "OK"))
        Assert.Equal(Drive & "|0|Online|ProtectionOn|letmein", Row())
    End Sub

    <Fact>
    Public Sub RemoveBitLockerStartsDecryption()
        Volume("Online", "ProtectionOn")
        Assert.Equal("Decryption started on " & Drive & ". Use Button 2 to monitor.", Click(Form.Btn_RemoveBitLocker, "Yes", "OK"))
        Assert.Equal(Drive & "|0|Online|NotEncrypted|letmein", Row())
    End Sub

    <Fact>
    Public Sub ReLockLocksTheVolume()
        Volume("Online", "ProtectionOn")
        ' SystemDrive is cleared by FormTest, so -lock passes the system-drive check and stores
        ' Locked.
        Assert.Equal("Drive " & Drive & " is re-locked. Password needed to access.", Click(Form.Btn_ReLock, "OK"))
        Assert.Equal(Drive & "|0|Online|Locked|letmein", Row())
    End Sub

End Class
