<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myUserOTPDetails
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SecretData_Txt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.OTP_Txt = New System.Windows.Forms.TextBox()
        Me.UserDetailsGroupBox = New System.Windows.Forms.GroupBox()
        Me.ckSDResponse = New System.Windows.Forms.Button()
        Me.pbShowOTP = New System.Windows.Forms.Button()
        Me.pbShowSD = New System.Windows.Forms.Button()
        Me.cbOnFixedPassword = New System.Windows.Forms.CheckBox()
        Me.FullName_Txt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LoginName_Txt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UserID_Txt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UsersView1 = New System.Windows.Forms.DataGridView()
        Me.testOTPGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.UserPW_Txt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.VerifyOTP_Txt = New System.Windows.Forms.TextBox()
        Me.Verify_PB = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ckSendOTP = New System.Windows.Forms.CheckBox()
        Me.UserDetailsGroupBox.SuspendLayout()
        CType(Me.UsersView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.testOTPGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SecretData_Txt
        '
        Me.SecretData_Txt.Location = New System.Drawing.Point(364, 32)
        Me.SecretData_Txt.Name = "SecretData_Txt"
        Me.SecretData_Txt.ReadOnly = True
        Me.SecretData_Txt.Size = New System.Drawing.Size(107, 20)
        Me.SecretData_Txt.TabIndex = 1
        Me.SecretData_Txt.Tag = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(361, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Secret Data (SD)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(279, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "OTP"
        '
        'OTP_Txt
        '
        Me.OTP_Txt.Location = New System.Drawing.Point(282, 32)
        Me.OTP_Txt.Name = "OTP_Txt"
        Me.OTP_Txt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.OTP_Txt.ReadOnly = True
        Me.OTP_Txt.Size = New System.Drawing.Size(76, 20)
        Me.OTP_Txt.TabIndex = 0
        Me.OTP_Txt.Tag = ""
        '
        'UserDetailsGroupBox
        '
        Me.UserDetailsGroupBox.Controls.Add(Me.ckSendOTP)
        Me.UserDetailsGroupBox.Controls.Add(Me.ckSDResponse)
        Me.UserDetailsGroupBox.Controls.Add(Me.pbShowOTP)
        Me.UserDetailsGroupBox.Controls.Add(Me.pbShowSD)
        Me.UserDetailsGroupBox.Controls.Add(Me.cbOnFixedPassword)
        Me.UserDetailsGroupBox.Controls.Add(Me.SecretData_Txt)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label4)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label13)
        Me.UserDetailsGroupBox.Controls.Add(Me.OTP_Txt)
        Me.UserDetailsGroupBox.Controls.Add(Me.FullName_Txt)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label3)
        Me.UserDetailsGroupBox.Controls.Add(Me.LoginName_Txt)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label2)
        Me.UserDetailsGroupBox.Controls.Add(Me.UserID_Txt)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label1)
        Me.UserDetailsGroupBox.Location = New System.Drawing.Point(15, 16)
        Me.UserDetailsGroupBox.Name = "UserDetailsGroupBox"
        Me.UserDetailsGroupBox.Size = New System.Drawing.Size(663, 100)
        Me.UserDetailsGroupBox.TabIndex = 3
        Me.UserDetailsGroupBox.TabStop = False
        Me.UserDetailsGroupBox.Text = "User Details"
        '
        'ckSDResponse
        '
        Me.ckSDResponse.Location = New System.Drawing.Point(477, 64)
        Me.ckSDResponse.Name = "ckSDResponse"
        Me.ckSDResponse.Size = New System.Drawing.Size(172, 23)
        Me.ckSDResponse.TabIndex = 24
        Me.ckSDResponse.Text = "Reset SD && Generate Response"
        Me.ToolTip1.SetToolTip(Me.ckSDResponse, "Open the Challenge/Response form for the selected Identity's Secret Data. This a" & _
        "ction CHANGES the value of the Secret Data.")
        Me.ckSDResponse.UseVisualStyleBackColor = True
        '
        'pbShowOTP
        '
        Me.pbShowOTP.Location = New System.Drawing.Point(282, 64)
        Me.pbShowOTP.Name = "pbShowOTP"
        Me.pbShowOTP.Size = New System.Drawing.Size(76, 23)
        Me.pbShowOTP.TabIndex = 23
        Me.pbShowOTP.Text = "Show OTP"
        Me.ToolTip1.SetToolTip(Me.pbShowOTP, "Show the selected Identity's OTP")
        Me.pbShowOTP.UseVisualStyleBackColor = True
        '
        'pbShowSD
        '
        Me.pbShowSD.Location = New System.Drawing.Point(364, 64)
        Me.pbShowSD.Name = "pbShowSD"
        Me.pbShowSD.Size = New System.Drawing.Size(107, 23)
        Me.pbShowSD.TabIndex = 22
        Me.pbShowSD.Text = "Reset && Show SD"
        Me.ToolTip1.SetToolTip(Me.pbShowSD, "Reset the Secret Data then Show selected Identity's Secret Data. This action CHA" & _
        "NGES the value of the Secret Data.")
        Me.pbShowSD.UseVisualStyleBackColor = True
        '
        'cbOnFixedPassword
        '
        Me.cbOnFixedPassword.AutoSize = True
        Me.cbOnFixedPassword.Enabled = False
        Me.cbOnFixedPassword.Location = New System.Drawing.Point(13, 64)
        Me.cbOnFixedPassword.Name = "cbOnFixedPassword"
        Me.cbOnFixedPassword.Size = New System.Drawing.Size(100, 17)
        Me.cbOnFixedPassword.TabIndex = 20
        Me.cbOnFixedPassword.Tag = "OnFixedPassword"
        Me.cbOnFixedPassword.Text = "Fixed Password"
        Me.cbOnFixedPassword.UseVisualStyleBackColor = True
        '
        'FullName_Txt
        '
        Me.FullName_Txt.Location = New System.Drawing.Point(159, 32)
        Me.FullName_Txt.Name = "FullName_Txt"
        Me.FullName_Txt.Size = New System.Drawing.Size(114, 20)
        Me.FullName_Txt.TabIndex = 5
        Me.FullName_Txt.Tag = "FullName"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(156, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Full Name"
        '
        'LoginName_Txt
        '
        Me.LoginName_Txt.Location = New System.Drawing.Point(55, 32)
        Me.LoginName_Txt.Name = "LoginName_Txt"
        Me.LoginName_Txt.Size = New System.Drawing.Size(98, 20)
        Me.LoginName_Txt.TabIndex = 4
        Me.LoginName_Txt.Tag = "LoginName"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(52, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Login Name"
        '
        'UserID_Txt
        '
        Me.UserID_Txt.Location = New System.Drawing.Point(13, 32)
        Me.UserID_Txt.Name = "UserID_Txt"
        Me.UserID_Txt.ReadOnly = True
        Me.UserID_Txt.Size = New System.Drawing.Size(36, 20)
        Me.UserID_Txt.TabIndex = 3
        Me.UserID_Txt.Tag = "UserID"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "#"
        '
        'UsersView1
        '
        Me.UsersView1.AllowUserToAddRows = False
        Me.UsersView1.AllowUserToDeleteRows = False
        Me.UsersView1.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.UsersView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.UsersView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.UsersView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.UsersView1.Location = New System.Drawing.Point(15, 191)
        Me.UsersView1.MultiSelect = False
        Me.UsersView1.Name = "UsersView1"
        Me.UsersView1.ReadOnly = True
        Me.UsersView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.UsersView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.UsersView1.Size = New System.Drawing.Size(663, 182)
        Me.UsersView1.TabIndex = 2
        '
        'testOTPGroupBox
        '
        Me.testOTPGroupBox.Controls.Add(Me.Label8)
        Me.testOTPGroupBox.Controls.Add(Me.UserPW_Txt)
        Me.testOTPGroupBox.Controls.Add(Me.Label7)
        Me.testOTPGroupBox.Controls.Add(Me.Label6)
        Me.testOTPGroupBox.Controls.Add(Me.VerifyOTP_Txt)
        Me.testOTPGroupBox.Controls.Add(Me.Verify_PB)
        Me.testOTPGroupBox.Location = New System.Drawing.Point(15, 122)
        Me.testOTPGroupBox.Name = "testOTPGroupBox"
        Me.testOTPGroupBox.Size = New System.Drawing.Size(663, 55)
        Me.testOTPGroupBox.TabIndex = 4
        Me.testOTPGroupBox.TabStop = False
        Me.testOTPGroupBox.Text = "Test an OTP"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(295, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "User PW"
        '
        'UserPW_Txt
        '
        Me.UserPW_Txt.Location = New System.Drawing.Point(282, 26)
        Me.UserPW_Txt.Name = "UserPW_Txt"
        Me.UserPW_Txt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.UserPW_Txt.Size = New System.Drawing.Size(74, 20)
        Me.UserPW_Txt.TabIndex = 21
        Me.UserPW_Txt.Tag = ""
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(165, 13)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Enter the selected Identity's OTP:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(196, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Verify OTP"
        '
        'VerifyOTP_Txt
        '
        Me.VerifyOTP_Txt.Location = New System.Drawing.Point(186, 26)
        Me.VerifyOTP_Txt.Name = "VerifyOTP_Txt"
        Me.VerifyOTP_Txt.Size = New System.Drawing.Size(87, 20)
        Me.VerifyOTP_Txt.TabIndex = 20
        Me.VerifyOTP_Txt.Tag = ""
        '
        'Verify_PB
        '
        Me.Verify_PB.Location = New System.Drawing.Point(364, 26)
        Me.Verify_PB.Name = "Verify_PB"
        Me.Verify_PB.Size = New System.Drawing.Size(107, 22)
        Me.Verify_PB.TabIndex = 22
        Me.Verify_PB.Text = "Verify"
        Me.ToolTip1.SetToolTip(Me.Verify_PB, "Test and verify an OTP for the selected Identity")
        Me.Verify_PB.UseVisualStyleBackColor = True
        '
        'ckSendOTP
        '
        Me.ckSendOTP.AutoSize = True
        Me.ckSendOTP.Enabled = False
        Me.ckSendOTP.Location = New System.Drawing.Point(119, 64)
        Me.ckSendOTP.Name = "ckSendOTP"
        Me.ckSendOTP.Size = New System.Drawing.Size(76, 17)
        Me.ckSendOTP.TabIndex = 25
        Me.ckSendOTP.Tag = "SMSEnabled"
        Me.ckSendOTP.Text = "Send OTP"
        Me.ckSendOTP.UseVisualStyleBackColor = True
        '
        'myUserOTPDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.testOTPGroupBox)
        Me.Controls.Add(Me.UserDetailsGroupBox)
        Me.Controls.Add(Me.UsersView1)
        Me.Name = "myUserOTPDetails"
        Me.Size = New System.Drawing.Size(705, 397)
        Me.UserDetailsGroupBox.ResumeLayout(False)
        Me.UserDetailsGroupBox.PerformLayout()
        CType(Me.UsersView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.testOTPGroupBox.ResumeLayout(False)
        Me.testOTPGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SecretData_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents OTP_Txt As System.Windows.Forms.TextBox
    Friend WithEvents UserDetailsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents FullName_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LoginName_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UserID_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UsersView1 As System.Windows.Forms.DataGridView
    Friend WithEvents cbOnFixedPassword As System.Windows.Forms.CheckBox
    Friend WithEvents pbShowOTP As System.Windows.Forms.Button
    Friend WithEvents pbShowSD As System.Windows.Forms.Button
    Friend WithEvents testOTPGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents UserPW_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents VerifyOTP_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Verify_PB As System.Windows.Forms.Button
    Friend WithEvents ckSDResponse As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ckSendOTP As System.Windows.Forms.CheckBox
End Class
