''' <summary>The branches and error paths that the jobs rest on, a group a button.</summary>
Public Class BranchTests
    Inherits FormTest

    <Fact>
    Public Sub CheckDiskPartLockOnAnOnlineOrUnlistedDrive()
        Volume("Online", "NotEncrypted")
        Assert.Equal("Drive " & Drive & " is online (no DiskPart lock).", Click(Form.Btn_CheckDiskpart, "OK"))
        ' The table now lists only Z:, so unless the selected drive is Z:, the stub's list volume
        ' prints no row for it.
        File.WriteAllText(Table, "Z:|1|Online|NotEncrypted|letmein")
        Assert.Equal("Drive not visible to DiskPart.", Click(Form.Btn_CheckDiskpart, "OK"))
    End Sub

    <Theory>
    <InlineData("Suspended", " — BitLocker suspended.")>
    <InlineData("NotEncrypted", " — no BitLocker.")>
    <InlineData("Locked", " is BitLocker LOCKED.")>
    Public Sub CheckBitLockerStatusOutcomes(state As String, status As String)
        Volume("Online", state)
        Assert.Equal("Drive " & Drive & status, Click(Form.Btn_CheckBitLocker, "OK"))
    End Sub

    <Fact>
    Public Sub CheckBitLockerStatusOfAnUnknownVolumeIsUnclear()
        File.WriteAllText(Table, "Z:|1|Online|ProtectionOn|letmein")
        Assert.Equal("Status unclear — run as Administrator.", Click(Form.Btn_CheckBitLocker, "OK"))
    End Sub

    <Fact>
    Public Sub UnlockViaDiskPartWithADiskNumberThatIsNoNumberRunsNoScript()
        Volume("Offline", "NotEncrypted")
        ' "Yes" answers the confirmation and "one" is typed into the disk number box; Click
        ' asserts that exactly these two dialogs opened.
        Click(Form.Btn_UnlockDiskpart, "Yes", "one")
        Assert.EndsWith("Cancelled.", Form.Txt_Log.Text.TrimEnd())
        ' The stub prints "is now the selected disk" only after a select disk line has run, so its
        ' absence shows that no script reached DiskPart.
        Assert.DoesNotContain("selected disk", Form.Txt_Log.Text)
        ' The disk stays Offline because only the stub's online disk writes the table.
        Assert.Equal(Drive & "|0|Offline|NotEncrypted|letmein", Row())
    End Sub

    <Fact>
    Public Sub UnlockWithAnEmptyOrWrongPassword()
        Volume("Online", "Locked")
        ' An empty reply must cancel before PowerShell runs, which the next assert checks by the
        ' missing cmdlet name in the log.
        Click(Form.Btn_BitLockerPwd, "")
        Assert.EndsWith("Cancelled.", Form.Txt_Log.Text.TrimEnd())
        Assert.DoesNotContain("Unlock-BitLocker", Form.Txt_Log.Text)
        Assert.Equal("Unlock failed — check password.", Click(Form.Btn_BitLockerPwd, "wrong", "OK"))
        Assert.Equal(Drive & "|0|Online|Locked|letmein", Row())
    End Sub

    <Fact>
    Public Sub RemoveBitLockerFromALockedVolumeAsksToUnlockFirst()
        Volume("Online", "Locked")
        Assert.Equal("Check log — unlock drive first if needed.", Click(Form.Btn_RemoveBitLocker, "Yes", "OK"))
        Assert.Equal(Drive & "|0|Online|Locked|letmein", Row())
    End Sub

    <Fact>
    Public Sub ReLockOfAVolumeThatIsNotEncryptedOrTheSystemDriveFails()
        Volume("Online", "NotEncrypted")
        Assert.Equal("Re-lock failed — close open files on drive and retry.", Click(Form.Btn_ReLock, "OK"))
        Assert.Equal(Drive & "|0|Online|NotEncrypted|letmein", Row())
        Volume("Online", "ProtectionOn")
        ' FormTest's constructor clears SystemDrive for each test; setting it to the selected
        ' drive makes -lock hit the in-use-by-the-operating-system error.
        Environment.SetEnvironmentVariable("SystemDrive", Drive)
        Assert.Equal("Re-lock failed — close open files on drive and retry.", Click(Form.Btn_ReLock, "OK"))
        Assert.Equal(Drive & "|0|Online|ProtectionOn|letmein", Row())
    End Sub

    <Fact>
    Public Sub NoDriveSelectedRunsNoTool()
        Volume("Offline", "Locked")
        Form.Cmb_Drive.SelectedIndex = -1
        Assert.Equal("No drive selected.", Click(Form.Btn_CheckDiskpart))
        ' Click got no replies, so it also asserts that no dialog opened.
        Assert.Equal("", Form.Txt_Log.Text)
    End Sub

End Class
