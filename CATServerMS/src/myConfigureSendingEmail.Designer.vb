<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myConfigureSendingEmail
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtSMTPPasswordRetype = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtSMTPPassword = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSMTPUserID = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSMTPHost = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtFromEmail = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAdminCopyEmail = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ckEnableEmailServices = New System.Windows.Forms.CheckBox()
        Me.pbTryToSendEmail = New System.Windows.Forms.Button()
        Me.pbSaveEmailSettings = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtSMTPPasswordRetype)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtSMTPPassword)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtSMTPUserID)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txtSMTPHost)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtFromEmail)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtAdminCopyEmail)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(449, 177)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "SMTP Configuration"
        '
        'txtSMTPPasswordRetype
        '
        Me.txtSMTPPasswordRetype.Location = New System.Drawing.Point(314, 133)
        Me.txtSMTPPasswordRetype.MaxLength = 50
        Me.txtSMTPPasswordRetype.Name = "txtSMTPPasswordRetype"
        Me.txtSMTPPasswordRetype.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMTPPasswordRetype.Size = New System.Drawing.Size(116, 20)
        Me.txtSMTPPasswordRetype.TabIndex = 19
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(266, 136)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(44, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "Retype:"
        '
        'txtSMTPPassword
        '
        Me.txtSMTPPassword.Location = New System.Drawing.Point(156, 133)
        Me.txtSMTPPassword.MaxLength = 50
        Me.txtSMTPPassword.Name = "txtSMTPPassword"
        Me.txtSMTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMTPPassword.Size = New System.Drawing.Size(100, 20)
        Me.txtSMTPPassword.TabIndex = 15
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "SMTP Password:"
        '
        'txtSMTPUserID
        '
        Me.txtSMTPUserID.Location = New System.Drawing.Point(156, 107)
        Me.txtSMTPUserID.MaxLength = 100
        Me.txtSMTPUserID.Name = "txtSMTPUserID"
        Me.txtSMTPUserID.Size = New System.Drawing.Size(274, 20)
        Me.txtSMTPUserID.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 110)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "SMTP User ID:"
        '
        'txtSMTPHost
        '
        Me.txtSMTPHost.Location = New System.Drawing.Point(156, 81)
        Me.txtSMTPHost.MaxLength = 100
        Me.txtSMTPHost.Name = "txtSMTPHost"
        Me.txtSMTPHost.Size = New System.Drawing.Size(274, 20)
        Me.txtSMTPHost.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "SMTP Host:"
        '
        'txtFromEmail
        '
        Me.txtFromEmail.Location = New System.Drawing.Point(156, 55)
        Me.txtFromEmail.MaxLength = 100
        Me.txtFromEmail.Name = "txtFromEmail"
        Me.txtFromEmail.Size = New System.Drawing.Size(274, 20)
        Me.txtFromEmail.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "From Email:"
        '
        'txtAdminCopyEmail
        '
        Me.txtAdminCopyEmail.Location = New System.Drawing.Point(156, 29)
        Me.txtAdminCopyEmail.MaxLength = 100
        Me.txtAdminCopyEmail.Name = "txtAdminCopyEmail"
        Me.txtAdminCopyEmail.Size = New System.Drawing.Size(274, 20)
        Me.txtAdminCopyEmail.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Admin copy Email:"
        '
        'ckEnableEmailServices
        '
        Me.ckEnableEmailServices.AutoSize = True
        Me.ckEnableEmailServices.Location = New System.Drawing.Point(16, 17)
        Me.ckEnableEmailServices.Name = "ckEnableEmailServices"
        Me.ckEnableEmailServices.Size = New System.Drawing.Size(432, 17)
        Me.ckEnableEmailServices.TabIndex = 3
        Me.ckEnableEmailServices.Text = "Enable Email Services. Check to Enable Email deployment and sending OTP by Email." & _
    ""
        Me.ckEnableEmailServices.UseVisualStyleBackColor = True
        '
        'pbTryToSendEmail
        '
        Me.pbTryToSendEmail.Location = New System.Drawing.Point(152, 246)
        Me.pbTryToSendEmail.Name = "pbTryToSendEmail"
        Me.pbTryToSendEmail.Size = New System.Drawing.Size(120, 23)
        Me.pbTryToSendEmail.TabIndex = 18
        Me.pbTryToSendEmail.Text = "Try Sending Email"
        Me.pbTryToSendEmail.UseVisualStyleBackColor = True
        '
        'pbSaveEmailSettings
        '
        Me.pbSaveEmailSettings.Location = New System.Drawing.Point(16, 246)
        Me.pbSaveEmailSettings.Name = "pbSaveEmailSettings"
        Me.pbSaveEmailSettings.Size = New System.Drawing.Size(120, 23)
        Me.pbSaveEmailSettings.TabIndex = 17
        Me.pbSaveEmailSettings.Text = "Save Settings"
        Me.pbSaveEmailSettings.UseVisualStyleBackColor = True
        '
        'myConfigureSendingEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pbTryToSendEmail)
        Me.Controls.Add(Me.pbSaveEmailSettings)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ckEnableEmailServices)
        Me.Name = "myConfigureSendingEmail"
        Me.Size = New System.Drawing.Size(489, 293)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSMTPPasswordRetype As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPUserID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPHost As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFromEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAdminCopyEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ckEnableEmailServices As System.Windows.Forms.CheckBox
    Friend WithEvents pbTryToSendEmail As System.Windows.Forms.Button
    Friend WithEvents pbSaveEmailSettings As System.Windows.Forms.Button

End Class
