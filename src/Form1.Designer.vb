<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Lbl_Title As System.Windows.Forms.Label
    Friend WithEvents Lbl_Drive As System.Windows.Forms.Label
    Friend WithEvents Cmb_Drive As System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Status As System.Windows.Forms.Label
    Friend WithEvents Btn_CheckDiskpart As System.Windows.Forms.Button
    Friend WithEvents Btn_CheckBitLocker As System.Windows.Forms.Button
    Friend WithEvents Btn_UnlockDiskpart As System.Windows.Forms.Button
    Friend WithEvents Btn_BitLockerPwd As System.Windows.Forms.Button
    Friend WithEvents Btn_RemoveBitLocker As System.Windows.Forms.Button
    Friend WithEvents Txt_Log As System.Windows.Forms.RichTextBox
    Friend WithEvents Btn_ReLock As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Lbl_Title = New System.Windows.Forms.Label()
        Me.Lbl_Drive = New System.Windows.Forms.Label()
        Me.Cmb_Drive = New System.Windows.Forms.ComboBox()
        Me.Lbl_Status = New System.Windows.Forms.Label()
        Me.Btn_CheckDiskpart = New System.Windows.Forms.Button()
        Me.Btn_CheckBitLocker = New System.Windows.Forms.Button()
        Me.Btn_UnlockDiskpart = New System.Windows.Forms.Button()
        Me.Btn_BitLockerPwd = New System.Windows.Forms.Button()
        Me.Btn_RemoveBitLocker = New System.Windows.Forms.Button()
        Me.Txt_Log = New System.Windows.Forms.RichTextBox()
        Me.Btn_ReLock = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Lbl_Title
        '
        Me.Lbl_Title.AutoSize = True
        Me.Lbl_Title.Location = New System.Drawing.Point(20, 15)
        Me.Lbl_Title.Name = "Lbl_Title"
        Me.Lbl_Title.Size = New System.Drawing.Size(214, 25)
        Me.Lbl_Title.TabIndex = 0
        Me.Lbl_Title.Text = "Drive Protection Manager"
        '
        'Lbl_Drive
        '
        Me.Lbl_Drive.AutoSize = True
        Me.Lbl_Drive.Location = New System.Drawing.Point(20, 60)
        Me.Lbl_Drive.Name = "Lbl_Drive"
        Me.Lbl_Drive.Size = New System.Drawing.Size(108, 25)
        Me.Lbl_Drive.TabIndex = 1
        Me.Lbl_Drive.Text = "Select Drive:"
        '
        'Cmb_Drive
        '
        Me.Cmb_Drive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Drive.FormattingEnabled = True
        Me.Cmb_Drive.Location = New System.Drawing.Point(123, 57)
        Me.Cmb_Drive.Name = "Cmb_Drive"
        Me.Cmb_Drive.Size = New System.Drawing.Size(180, 33)
        Me.Cmb_Drive.TabIndex = 2
        '
        'Lbl_Status
        '
        Me.Lbl_Status.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.Lbl_Status.Location = New System.Drawing.Point(20, 95)
        Me.Lbl_Status.Name = "Lbl_Status"
        Me.Lbl_Status.Size = New System.Drawing.Size(630, 36)
        Me.Lbl_Status.TabIndex = 3
        Me.Lbl_Status.Text = "Ready — select a drive and use the buttons below."
        Me.Lbl_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Btn_CheckDiskpart
        '
        Me.Btn_CheckDiskpart.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(114, Byte), Integer))
        Me.Btn_CheckDiskpart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_CheckDiskpart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_CheckDiskpart.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_CheckDiskpart.ForeColor = System.Drawing.Color.White
        Me.Btn_CheckDiskpart.Location = New System.Drawing.Point(20, 145)
        Me.Btn_CheckDiskpart.Name = "Btn_CheckDiskpart"
        Me.Btn_CheckDiskpart.Size = New System.Drawing.Size(300, 42)
        Me.Btn_CheckDiskpart.TabIndex = 4
        Me.Btn_CheckDiskpart.Text = "1  Check DiskPart Lock"
        Me.Btn_CheckDiskpart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_CheckDiskpart.UseVisualStyleBackColor = False
        '
        'Btn_CheckBitLocker
        '
        Me.Btn_CheckBitLocker.BackColor = System.Drawing.SystemColors.Highlight
        Me.Btn_CheckBitLocker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_CheckBitLocker.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_CheckBitLocker.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_CheckBitLocker.ForeColor = System.Drawing.Color.White
        Me.Btn_CheckBitLocker.Location = New System.Drawing.Point(20, 197)
        Me.Btn_CheckBitLocker.Name = "Btn_CheckBitLocker"
        Me.Btn_CheckBitLocker.Size = New System.Drawing.Size(300, 42)
        Me.Btn_CheckBitLocker.TabIndex = 5
        Me.Btn_CheckBitLocker.Text = "2  Check BitLocker Status"
        Me.Btn_CheckBitLocker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_CheckBitLocker.UseVisualStyleBackColor = False
        '
        'Btn_UnlockDiskpart
        '
        Me.Btn_UnlockDiskpart.BackColor = System.Drawing.Color.FromArgb(CType(CType(16, Byte), Integer), CType(CType(124, Byte), Integer), CType(CType(16, Byte), Integer))
        Me.Btn_UnlockDiskpart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_UnlockDiskpart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_UnlockDiskpart.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_UnlockDiskpart.ForeColor = System.Drawing.Color.White
        Me.Btn_UnlockDiskpart.Location = New System.Drawing.Point(20, 249)
        Me.Btn_UnlockDiskpart.Name = "Btn_UnlockDiskpart"
        Me.Btn_UnlockDiskpart.Size = New System.Drawing.Size(300, 37)
        Me.Btn_UnlockDiskpart.TabIndex = 6
        Me.Btn_UnlockDiskpart.Text = "3  Unlock via DiskPart"
        Me.Btn_UnlockDiskpart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_UnlockDiskpart.UseVisualStyleBackColor = False
        '
        'Btn_BitLockerPwd
        '
        Me.Btn_BitLockerPwd.BackColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(80, Byte), Integer), CType(CType(16, Byte), Integer))
        Me.Btn_BitLockerPwd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_BitLockerPwd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_BitLockerPwd.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_BitLockerPwd.ForeColor = System.Drawing.Color.White
        Me.Btn_BitLockerPwd.Location = New System.Drawing.Point(20, 301)
        Me.Btn_BitLockerPwd.Name = "Btn_BitLockerPwd"
        Me.Btn_BitLockerPwd.Size = New System.Drawing.Size(300, 34)
        Me.Btn_BitLockerPwd.TabIndex = 7
        Me.Btn_BitLockerPwd.Text = "4  Unlock with Password"
        Me.Btn_BitLockerPwd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_BitLockerPwd.UseVisualStyleBackColor = False
        '
        'Btn_RemoveBitLocker
        '
        Me.Btn_RemoveBitLocker.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.Btn_RemoveBitLocker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Btn_RemoveBitLocker.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_RemoveBitLocker.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_RemoveBitLocker.ForeColor = System.Drawing.Color.White
        Me.Btn_RemoveBitLocker.Location = New System.Drawing.Point(20, 352)
        Me.Btn_RemoveBitLocker.Name = "Btn_RemoveBitLocker"
        Me.Btn_RemoveBitLocker.Size = New System.Drawing.Size(300, 34)
        Me.Btn_RemoveBitLocker.TabIndex = 8
        Me.Btn_RemoveBitLocker.Text = "5  Remove BitLocker Encryption"
        Me.Btn_RemoveBitLocker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_RemoveBitLocker.UseVisualStyleBackColor = False
        '
        'Txt_Log
        '
        Me.Txt_Log.BackColor = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(35, Byte), Integer))
        Me.Txt_Log.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Log.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Txt_Log.ForeColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.Txt_Log.Location = New System.Drawing.Point(335, 145)
        Me.Txt_Log.Name = "Txt_Log"
        Me.Txt_Log.ReadOnly = True
        Me.Txt_Log.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.Txt_Log.Size = New System.Drawing.Size(315, 385)
        Me.Txt_Log.TabIndex = 9
        Me.Txt_Log.Text = ""
        '
        'Btn_ReLock
        '
        Me.Btn_ReLock.BackColor = System.Drawing.Color.FromArgb(CType(CType(80, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Btn_ReLock.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_ReLock.ForeColor = System.Drawing.Color.White
        Me.Btn_ReLock.Location = New System.Drawing.Point(20, 405)
        Me.Btn_ReLock.Name = "Btn_ReLock"
        Me.Btn_ReLock.Size = New System.Drawing.Size(300, 34)
        Me.Btn_ReLock.TabIndex = 10
        Me.Btn_ReLock.Text = "6  Re-Lock Drive"
        Me.Btn_ReLock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_ReLock.UseVisualStyleBackColor = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(658, 538)
        Me.Controls.Add(Me.Btn_ReLock)
        Me.Controls.Add(Me.Txt_Log)
        Me.Controls.Add(Me.Btn_RemoveBitLocker)
        Me.Controls.Add(Me.Btn_BitLockerPwd)
        Me.Controls.Add(Me.Btn_UnlockDiskpart)
        Me.Controls.Add(Me.Btn_CheckBitLocker)
        Me.Controls.Add(Me.Btn_CheckDiskpart)
        Me.Controls.Add(Me.Lbl_Status)
        Me.Controls.Add(Me.Cmb_Drive)
        Me.Controls.Add(Me.Lbl_Drive)
        Me.Controls.Add(Me.Lbl_Title)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Drive Protection Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
