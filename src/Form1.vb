' Runs a Windows form that checks and changes the lock state of a chosen drive by calling
' diskpart, manage-bde and PowerShell as child processes, then reading their text output. Each
' button handler follows the same path: GetDrive picks the drive letter, a Run helper captures the
' tool's combined output, Log appends it to the coloured log, and a case-insensitive substring
' test on that text chooses what SetStatus and the message box report. The only shared state is
' the drive combo box, the log box and the status label. BitLocker removal expects the drive to be
' unlocked first, so its failure message points to the password unlock.
Imports System.IO

Public Class Form1

    ' ═══════════════════════════════════════════════════════════════
    '  FORM LOAD — populate drive list
    ' ═══════════════════════════════════════════════════════════════
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Clearing first keeps a second load from listing each drive twice.
        Cmb_Drive.Items.Clear()
        For Each d In DriveInfo.GetDrives()
            ' DriveInfo names look like "E:\"; trimming the backslash gives "E:", the form that
            ' manage-bde and Unlock-BitLocker are given later, while the check handler strips the
            ' colon itself.
            Cmb_Drive.Items.Add(d.Name.TrimEnd("\"c))
        Next
        ' Selecting the first entry means GetDrive has a value at once; with no drives the list
        ' stays empty and every handler stops at its GetDrive check.
        If Cmb_Drive.Items.Count > 0 Then Cmb_Drive.SelectedIndex = 0
    End Sub

    ' ═══════════════════════════════════════════════════════════════
    '  UTILITIES
    ' ═══════════════════════════════════════════════════════════════
    Private Function GetDrive() As String
        ' Returns an empty string as the "no drive" signal; every caller compares against "" and
        ' exits before starting any tool.
        If Cmb_Drive.SelectedItem Is Nothing Then
            SetStatus("No drive selected.", Color.FromArgb(200, 80, 30))
            Return ""
        End If
        Return Cmb_Drive.SelectedItem.ToString()
    End Function

    ''' <summary>
    ''' Starts a hidden child process and returns everything it printed as one string, so callers
    ''' only ever parse text.
    ''' </summary>
    Private Function RunProcess(exe As String, args As String) As String
        Try
            Dim psi As New ProcessStartInfo With {
            .FileName = exe, .Arguments = args,
            .RedirectStandardOutput = True, .RedirectStandardError = True,
            .UseShellExecute = False, .CreateNoWindow = True
            }
            Using p As Process = Process.Start(psi)
                ' Reads standard output to the end before standard error, then waits for the
                ' process to exit before building the result.
                Dim o = p.StandardOutput.ReadToEnd()
                Dim e = p.StandardError.ReadToEnd()
                p.WaitForExit()
                ' Standard error is added only when it holds more than whitespace, tagged with
                ' "[stderr]" so the log shows which stream it came from.
                Return If(String.IsNullOrWhiteSpace(e), o, o & vbCrLf & "[stderr] " & e)
            End Using
        Catch ex As Exception
            ' A start failure is turned into text instead of an exception, so callers see it in
            ' the log and their keyword tests run on it like any other output.
            Return "[Error] " & ex.Message
        End Try
    End Function

    Private Function RunDiskPart(script As String) As String
        ' diskpart reads commands from a file given with /s, so the script is written to the temp
        ' folder first and deleted after the run.
        Dim tmp = Path.Combine(Path.GetTempPath(), "dp_script.txt")
        File.WriteAllText(tmp, script)
        ' The path is wrapped in quotes so a temp folder whose path contains spaces still reaches
        ' diskpart as one argument.
        Dim result = RunProcess("diskpart.exe", "/s """ & tmp & """")
        File.Delete(tmp)
        Return result
    End Function

    Private Function RunManageBde(args As String) As String
        Return RunProcess("manage-bde.exe", args)
    End Function

    Private Sub AppendLog(msg As String, c As Color)
        ' Moving the caret to the end with a zero-length selection makes SelectionColor apply to
        ' the text appended next, not to earlier lines.
        Txt_Log.SelectionStart = Txt_Log.TextLength
        Txt_Log.SelectionLength = 0
        Txt_Log.SelectionColor = c
        Txt_Log.AppendText(msg & vbCrLf)
        Txt_Log.ScrollToCaret()
    End Sub

    Private Sub Log(msg As String, Optional c As Color = Nothing)
        ' An omitted colour arrives as the default Color value, which equals Nothing, so Log("x")
        ' is written in the light green (180, 220, 180).
        If c = Nothing Then c = Color.FromArgb(180, 220, 180)
        AppendLog(msg, c)
    End Sub

    Private Sub SetStatus(msg As String, c As Color)
        Lbl_Status.ForeColor = c
        Lbl_Status.Text = msg
    End Sub

    ' ═══════════════════════════════════════════════════════════════
    '  BUTTON 1 — Check DiskPart Lock
    ' ═══════════════════════════════════════════════════════════════
    Private Sub btnCheckDiskpart_Click(sender As Object, e As EventArgs) _
        Handles Btn_CheckDiskpart.Click

        ' Each button handler starts this way, so no tool ever runs with an empty drive.
        Dim drive = GetDrive() : If drive = "" Then Exit Sub
        Log("── Button 1: Check DiskPart Lock ──────", Color.FromArgb(120, 180, 255))
        Log("Drive: " & drive)

        ' "exit" ends the diskpart script so the process returns and RunProcess can finish reading
        ' its output.
        Dim res = RunDiskPart("list volume" & vbCrLf & "exit")
        Log(res, Color.FromArgb(200, 200, 150))

        ' diskpart lists volumes by bare letter, so "E:" becomes "E" for matching.
        Dim dl = drive.TrimEnd(":"c)
        Dim found = False

        For Each ln In res.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' A row matches when the letter stands alone between spaces, as in "  Volume 3     E
            ' DATA ...", or ends the line; only the first matching row is judged because of the
            ' Exit For below.
            If ln.Contains(" " & dl & " ") OrElse ln.TrimEnd().EndsWith(" " & dl) Then
                found = True
                ' The row text is upper-cased, so "No Media" or "Offline" anywhere in it counts as
                ' locked.
                If ln.ToUpper().Contains("NO MEDIA") OrElse ln.ToUpper().Contains("OFFLINE") Then
                    Log("RESULT: Drive is OFFLINE / DiskPart-locked.", Color.FromArgb(255, 100, 100))
                    SetStatus("Drive " & drive & " is DiskPart-locked (offline).", Color.FromArgb(180, 30, 30))
                    MessageBox.Show("Drive " & drive & " is OFFLINE or has no media." & vbCrLf &
                                "Use Button 3 to bring it back online.",
                                "DiskPart Lock Detected", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    Log("RESULT: Drive is ONLINE — no DiskPart lock.", Color.FromArgb(100, 220, 120))
                    SetStatus("Drive " & drive & " is online (no DiskPart lock).", Color.FromArgb(20, 120, 20))
                    MessageBox.Show("Drive " & drive & " is online and accessible." & vbCrLf &
                                "DiskPart shows no lock.",
                                "No DiskPart Lock", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Exit For
            End If
        Next

        ' Reached when no row matched, which includes the case where diskpart could not run and
        ' only an "[Error]" line came back.
        If Not found Then
            Log("Drive not found in DiskPart list.", Color.Yellow)
            SetStatus("Drive not visible to DiskPart.", Color.DarkOrange)
            MessageBox.Show("Drive " & drive & " was not found in DiskPart's volume list." & vbCrLf &
                        "It may be offline or restricted.",
                        "Drive Not Visible", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ' ═══════════════════════════════════════════════════════════════
    '  BUTTON 2 — Check BitLocker Status
    ' ═══════════════════════════════════════════════════════════════
    Private Sub btnCheckBitLocker_Click(sender As Object, e As EventArgs) _
        Handles Btn_CheckBitLocker.Click

        Dim drive = GetDrive() : If drive = "" Then Exit Sub
        Log("── Button 2: Check BitLocker Status ───", Color.FromArgb(120, 180, 255))
        Log("Drive: " & drive)

        ' manage-bde accepts the drive in its "E:" form directly.
        Dim res = RunManageBde("-status " & drive)
        Log(res, Color.FromArgb(200, 200, 150))

        Dim u = res.ToUpper()
        ' Branch order matters: output with "Protection Off" and "Fully Decrypted" skips the
        ' second branch and is reported as not protected by the third.
        If u.Contains("PROTECTION ON") Then
            Log("RESULT: BitLocker ACTIVE — Protection ON.", Color.FromArgb(255, 140, 50))
            SetStatus("Drive " & drive & " is BitLocker protected (ON).", Color.FromArgb(180, 80, 10))
            MessageBox.Show("BitLocker is ACTIVE on drive " & drive & "." & vbCrLf &
                        "Use Button 4 to unlock, or Button 5 to remove.",
                        "BitLocker: ON", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        ElseIf u.Contains("PROTECTION OFF") AndAlso Not u.Contains("FULLY DECRYPTED") Then
            Log("RESULT: BitLocker present but suspended.", Color.Yellow)
            SetStatus("Drive " & drive & " — BitLocker suspended.", Color.FromArgb(150, 110, 0))
            MessageBox.Show("BitLocker exists on " & drive & " but is suspended." & vbCrLf &
                        "Drive should be accessible without a password.",
                        "BitLocker: OFF (Suspended)", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ElseIf u.Contains("FULLY DECRYPTED") Then
            Log("RESULT: Fully decrypted — no BitLocker.", Color.FromArgb(100, 220, 120))
            SetStatus("Drive " & drive & " — no BitLocker.", Color.FromArgb(20, 120, 20))
            MessageBox.Show("Drive " & drive & " is fully decrypted. No BitLocker.",
                        "Not Protected", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ElseIf u.Contains("LOCKED") Then
            Log("RESULT: Drive is LOCKED by BitLocker.", Color.FromArgb(255, 80, 80))
            SetStatus("Drive " & drive & " is BitLocker LOCKED.", Color.FromArgb(180, 30, 30))
            MessageBox.Show("Drive " & drive & " is locked by BitLocker." & vbCrLf &
                        "Use Button 4 to unlock with a password.",
                        "BitLocker Locked", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Any output without the phrases above lands here, including an "[Error]" from a
            ' failed start.
            Log("RESULT: Could not determine status.", Color.Yellow)
            SetStatus("Status unclear — run as Administrator.", Color.DarkOrange)
            MessageBox.Show("Could not determine BitLocker status." & vbCrLf &
                        "Ensure you are running as Administrator.",
                        "Unknown", MessageBoxButtons.OK, MessageBoxIcon.Question)
        End If
    End Sub

    ' ═══════════════════════════════════════════════════════════════
    '  BUTTON 3 — Unlock via DiskPart
    '  (brings disk online, clears read-only)
    ' ═══════════════════════════════════════════════════════════════
    Private Sub btnUnlockDiskpart_Click(sender As Object, e As EventArgs) _
        Handles Btn_UnlockDiskpart.Click

        Dim drive = GetDrive() : If drive = "" Then Exit Sub
        Dim r = MessageBox.Show("Bring drive " & drive & " ONLINE and clear read-only?" &
                            vbCrLf & "Proceed?",
                            "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        ' Anything other than Yes, including closing the box, aborts before diskpart runs.
        If r <> DialogResult.Yes Then Exit Sub

        Log("── Button 3: Unlock DiskPart ───────────", Color.FromArgb(120, 255, 160))

        ' The disk list is shown in the log so the user can pick the number asked for next.
        Dim devRes = RunDiskPart("list disk" & vbCrLf & "exit")
        Log(devRes, Color.FromArgb(200, 200, 150))

        ' InputBox returns an empty string on Cancel, and the field starts filled with "1".
        Dim disk = InputBox("See log for disk list." & vbCrLf &
                            "Enter the DISK NUMBER to bring online:", "Disk Number", "1")
        ' Only text that parses as a whole number gets through, so the select line of the script
        ' always holds a single number.
        If String.IsNullOrWhiteSpace(disk) OrElse Not Integer.TryParse(disk.Trim(), Nothing) Then
            Log("Cancelled.", Color.Yellow) : Exit Sub
        End If

        Dim script = "select disk " & disk.Trim() & vbCrLf &
                     "online disk" & vbCrLf &
                     "attributes disk clear readonly" & vbCrLf & "exit"
        Dim result = RunDiskPart(script)
        Log(result, Color.FromArgb(180, 255, 180))

        ' Success is judged only by whether SUCCESSFULLY appears anywhere in the output.
        If result.ToUpper().Contains("SUCCESSFULLY") Then
            SetStatus("Drive unlocked via DiskPart.", Color.FromArgb(20, 120, 20))
            MessageBox.Show("Disk " & disk & " brought online. Read-only cleared." & vbCrLf &
                        "Refresh File Explorer to verify.",
                        "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            SetStatus("DiskPart ran — check log.", Color.DarkOrange)
        End If
    End Sub

    ' ═══════════════════════════════════════════════════════════════
    '  BUTTON 4 — Unlock with Password
    ' ═══════════════════════════════════════════════════════════════
    Private Sub btnBitLockerPwd_Click(sender As Object, e As EventArgs) _
        Handles Btn_BitLockerPwd.Click

        Dim drive = GetDrive() : If drive = "" Then Exit Sub

        Log("── Button 4: Unlock BitLocker ─────────", Color.FromArgb(255, 180, 80))

        Dim secret = PromptPassword("Enter BitLocker password for drive " & drive & ":")
        ' PromptPassword returns "" both on Cancel and on an empty entry, so both are logged as
        ' cancelled.
        If String.IsNullOrEmpty(secret) Then Log("Cancelled.", Color.Yellow) : Exit Sub

        Dim res = UnlockWithPassword(drive, secret)
        ' Drops this method's reference to the password once it has been passed on; the log only
        ' ever receives the tool's output.
        secret = Nothing
        Log(res, Color.FromArgb(200, 200, 150))

        Dim ru = res.ToUpper()
        ' Success means none of these words appear, so empty output counts as success, while an
        ' "[Error]" result from a failed start counts as failure because it contains "ERROR".
        Dim success = Not ((ru.Contains("ERROR") OrElse ru.Contains("EXCEPTION") OrElse
                       ru.Contains("FAILED") OrElse ru.Contains("INCORRECT PASSWORD")) _
                   OrElse ru.Contains("ACCESS IS DENIED"))

        If success Then
            SetStatus("Drive " & drive & " unlocked successfully.", Color.FromArgb(20, 120, 20))
            Log("RESULT: Drive unlocked.", Color.FromArgb(100, 220, 120))
            MessageBox.Show("Drive " & drive & " unlocked successfully.",
                        "Unlocked", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            SetStatus("Unlock failed — check password.", Color.FromArgb(180, 30, 30))
            Log("RESULT: Unlock failed.", Color.FromArgb(255, 100, 100))
            MessageBox.Show("Could not unlock drive " & drive & "." & vbCrLf &
                        "Check the password and try again.",
                        "Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Unlocks through PowerShell's Unlock-BitLocker, which takes the password as a SecureString,
    ''' and returns the combined output the same way RunProcess does.
    ''' </summary>
    Private Function UnlockWithPassword(drive As String, password As String) As String
        Try
            ' The script reads the password from the BL_UNLOCK_PW environment variable, so the
            ' password text itself never appears in the PowerShell command line.
            Dim cmd = "$pw = ConvertTo-SecureString $env:BL_UNLOCK_PW" &
                      " -AsPlainText -Force;Unlock-BitLocker -MountPoint '" &
                      drive & "' -Password $pw"
            ' Bypass and NonInteractive keep the command from stopping on an execution-policy or
            ' input prompt with no window to show it.
            Dim psi As New ProcessStartInfo With {
                .FileName = "powershell.exe",
                .Arguments = "-NoProfile -NonInteractive -ExecutionPolicy Bypass -Command """ & cmd & """",
                .RedirectStandardOutput = True, .RedirectStandardError = True,
                .UseShellExecute = False, .CreateNoWindow = True
            }
            ' Setting the variable on the start info before Process.Start places it in the child's
            ' environment only; setting it after the start would have no effect.
            psi.Environment("BL_UNLOCK_PW") = password
            Using p As Process = Process.Start(psi)
                Dim o = p.StandardOutput.ReadToEnd()
                Dim e = p.StandardError.ReadToEnd()
                p.WaitForExit()
                Return If(String.IsNullOrWhiteSpace(e), o, o & vbCrLf & "[stderr] " & e)
            End Using
        Catch ex As Exception
            Return "[Error] " & ex.Message
        End Try
    End Function

    ' ═══════════════════════════════════════════════════════════════
    '  BUTTON 5 — Remove BitLocker Encryption
    '  Drive must be unlocked first.
    ' ═══════════════════════════════════════════════════════════════
    Private Sub btnRemoveBitLocker_Click(sender As Object, e As EventArgs) _
        Handles Btn_RemoveBitLocker.Click

        Dim drive = GetDrive() : If drive = "" Then Exit Sub
        Dim r = MessageBox.Show("WARNING: Fully DECRYPT and remove BitLocker from drive " & drive & "?" &
                            vbCrLf & "Drive must be unlocked first. This may take several minutes.",
                            "Are You Sure?", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If r <> DialogResult.Yes Then Exit Sub

        Log("── Button 5: Remove BitLocker ─────────-", Color.FromArgb(255, 100, 100))

        ' "-off" starts decryption, which continues after this call returns; Button 2 reports
        ' progress.
        Dim result = RunManageBde("-off " & drive)
        Log(result, Color.FromArgb(200, 200, 150))

        ' Output containing either word is taken as decryption having started; any other output,
        ' an "[Error]" included, leads to the unlock-first message.
        If result.ToUpper().Contains("DECRYPTION") OrElse result.ToUpper().Contains("SUCCESSFULLY") Then
            SetStatus("Decryption started on " & drive & ". Use Button 2 to monitor.",
                  Color.FromArgb(20, 120, 20))
            MessageBox.Show("BitLocker removal started for " & drive & "." & vbCrLf &
                        "Use Button 2 to monitor decryption progress.",
                        "Started", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            SetStatus("Check log — unlock drive first if needed.", Color.DarkOrange)
            MessageBox.Show("Unlock the drive with Button 4 before removing BitLocker.",
                        "Check Log", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ' ═══════════════════════════════════════════════════════════════
    '  PASSWORD PROMPT — simple masked-input dialog
    ' ═══════════════════════════════════════════════════════════════
    Private Function PromptPassword(prompt As String) As String
        ' Builds a small modal dialog in code rather than using InputBox, because InputBox cannot
        ' mask what is typed.
        Dim dlg As New Form With {
            .Text = "Enter Password", .Size = New Size(360, 160),
            .StartPosition = FormStartPosition.CenterParent,
            .FormBorderStyle = FormBorderStyle.FixedDialog,
            .MaximizeBox = False, .MinimizeBox = False
        }
        Dim lbl As New Label With {.Text = prompt, .Location = New Point(12, 15), .Size = New Size(320, 30)}
        Dim txt As New TextBox With {
            .Location = New Point(12, 50), .Size = New Size(320, 26),
            .PasswordChar = "*"c, .UseSystemPasswordChar = True
        }
        Dim ok As New Button With {
            .Text = "Unlock", .DialogResult = DialogResult.OK,
            .Location = New Point(170, 85), .Size = New Size(80, 28)
        }
        Dim cancel As New Button With {
            .Text = "Cancel", .DialogResult = DialogResult.Cancel,
            .Location = New Point(255, 85), .Size = New Size(80, 28)
        }
        dlg.Controls.AddRange({lbl, txt, ok, cancel})
        ' AcceptButton and CancelButton let Enter and Esc close the dialog with OK or Cancel.
        dlg.AcceptButton = ok : dlg.CancelButton = cancel
        ' The text is read before Dispose, which must come afterwards; closing or cancelling the
        ' dialog yields "".
        Dim answer = If(dlg.ShowDialog(Me) = DialogResult.OK, txt.Text, "")
        dlg.Dispose()
        Return answer
    End Function

    ' ═══════════════════════════════════════════════════════════════
    '  BUTTON 6 — Re-Lock BitLocker Drive
    '  Locks the drive so a password is required on next access.
    '  If files are open the lock may fail.
    ' ═══════════════════════════════════════════════════════════════
    Private Sub btnReLock_Click(sender As Object, e As EventArgs) _
        Handles Btn_ReLock.Click

        Dim drive = GetDrive() : If drive = "" Then Exit Sub

        Log("── Button 6: Re-Lock BitLocker Drive ──", Color.FromArgb(180, 100, 255))
        Log("Drive: " & drive)

        ' Disable auto-unlock so the drive stays locked
        Dim autoUnlockResult = RunManageBde("-autounlock -disable " & drive)
        Log("Auto-unlock disable: " & autoUnlockResult, Color.FromArgb(180, 180, 180))

        ' Lock the drive — requires re-entering password to access
        Dim lockResult = RunManageBde("-lock " & drive & " -ForceDismount")
        Log(lockResult, Color.FromArgb(200, 200, 150))

        ' Success is judged only by NOW LOCKED or SUCCESSFULLY appearing in the lock command's output.
        If lockResult.ToUpper().Contains("NOW LOCKED") OrElse
       lockResult.ToUpper().Contains("SUCCESSFULLY") Then
            Log("RESULT: Drive is RE-LOCKED. Password required to access again.",
            Color.FromArgb(100, 220, 120))
            SetStatus("Drive " & drive & " is re-locked. Password needed to access.",
                  Color.FromArgb(80, 30, 150))
            MessageBox.Show("Drive " & drive & " has been re-locked." & vbCrLf &
                        "A password will be required next time it is accessed.",
                        "Drive Re-Locked", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            Log("RESULT: Lock may have failed — check log.", Color.Yellow)
            SetStatus("Re-lock failed — close open files on drive and retry.", Color.DarkOrange)
            MessageBox.Show("Could not re-lock drive " & drive & "." & vbCrLf & vbCrLf &
                        "Common reasons:" & vbCrLf &
                        "  • Files on the drive are still open" & vbCrLf &
                        "  • Auto-unlock is enabled" & vbCrLf &
                        "  • Drive is the Windows OS drive (C:)" & vbCrLf & vbCrLf &
                        "Close all open files on the drive and try again.",
                        "Re-Lock Failed", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

End Class
