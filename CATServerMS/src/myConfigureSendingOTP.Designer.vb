<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myConfigureSendingOTP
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
        Me.grpCATSMSService = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSentOTPMessage = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSentOTPValidTime = New System.Windows.Forms.TextBox()
        Me.ckEnableSendOTP = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.rbUseASP = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rbUseEmail = New System.Windows.Forms.RadioButton()
        Me.rbUseSMS = New System.Windows.Forms.RadioButton()
        Me.pbSaveSMSSettings = New System.Windows.Forms.Button()
        Me.grpCATSMSService.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCATSMSService
        '
        Me.grpCATSMSService.Controls.Add(Me.Label5)
        Me.grpCATSMSService.Controls.Add(Me.Label4)
        Me.grpCATSMSService.Controls.Add(Me.Label2)
        Me.grpCATSMSService.Controls.Add(Me.txtSentOTPMessage)
        Me.grpCATSMSService.Controls.Add(Me.Label1)
        Me.grpCATSMSService.Controls.Add(Me.txtSentOTPValidTime)
        Me.grpCATSMSService.Location = New System.Drawing.Point(30, 164)
        Me.grpCATSMSService.Name = "grpCATSMSService"
        Me.grpCATSMSService.Size = New System.Drawing.Size(668, 103)
        Me.grpCATSMSService.TabIndex = 2
        Me.grpCATSMSService.TabStop = False
        Me.grpCATSMSService.Text = "Sent OTP Properties"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(491, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "(Use @@OTP for the place of the OTP. If not, the OTP will be added to the end of t" & _
            "he Message Text.)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(196, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "minutes."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Message Text:"
        '
        'txtSentOTPMessage
        '
        Me.txtSentOTPMessage.Location = New System.Drawing.Point(126, 45)
        Me.txtSentOTPMessage.Name = "txtSentOTPMessage"
        Me.txtSentOTPMessage.Size = New System.Drawing.Size(503, 20)
        Me.txtSentOTPMessage.TabIndex = 6
        Me.txtSentOTPMessage.Text = "This is your CAT OTP:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Sent OTP is valid for:"
        '
        'txtSentOTPValidTime
        '
        Me.txtSentOTPValidTime.Location = New System.Drawing.Point(126, 19)
        Me.txtSentOTPValidTime.Name = "txtSentOTPValidTime"
        Me.txtSentOTPValidTime.Size = New System.Drawing.Size(54, 20)
        Me.txtSentOTPValidTime.TabIndex = 5
        Me.txtSentOTPValidTime.Text = "30"
        '
        'ckEnableSendOTP
        '
        Me.ckEnableSendOTP.AutoSize = True
        Me.ckEnableSendOTP.Location = New System.Drawing.Point(30, 23)
        Me.ckEnableSendOTP.Name = "ckEnableSendOTP"
        Me.ckEnableSendOTP.Size = New System.Drawing.Size(175, 17)
        Me.ckEnableSendOTP.TabIndex = 3
        Me.ckEnableSendOTP.Text = "Enable the Send OTP Service. "
        Me.ckEnableSendOTP.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.rbUseASP)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.rbUseEmail)
        Me.GroupBox1.Controls.Add(Me.rbUseSMS)
        Me.GroupBox1.Location = New System.Drawing.Point(30, 58)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(668, 100)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Radius settins for sending OTP:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(474, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(183, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "(Requires Configure Sending by ASP)"
        '
        'rbUseASP
        '
        Me.rbUseASP.AutoSize = True
        Me.rbUseASP.Location = New System.Drawing.Point(457, 19)
        Me.rbUseASP.Name = "rbUseASP"
        Me.rbUseASP.Size = New System.Drawing.Size(157, 17)
        Me.rbUseASP.TabIndex = 5
        Me.rbUseASP.TabStop = True
        Me.rbUseASP.Text = "Use ASP to deliver the OTP"
        Me.rbUseASP.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 73)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(320, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Notice - The OTP is sent to the identity SMS Number or Email data"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(257, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(173, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "(Requires Configure Sending Email)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(29, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(171, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "(Requires Configure Sending SMS)"
        '
        'rbUseEmail
        '
        Me.rbUseEmail.AutoSize = True
        Me.rbUseEmail.Location = New System.Drawing.Point(240, 20)
        Me.rbUseEmail.Name = "rbUseEmail"
        Me.rbUseEmail.Size = New System.Drawing.Size(161, 17)
        Me.rbUseEmail.TabIndex = 1
        Me.rbUseEmail.TabStop = True
        Me.rbUseEmail.Text = "Use Email to deliver the OTP"
        Me.rbUseEmail.UseVisualStyleBackColor = True
        '
        'rbUseSMS
        '
        Me.rbUseSMS.AutoSize = True
        Me.rbUseSMS.Location = New System.Drawing.Point(15, 20)
        Me.rbUseSMS.Name = "rbUseSMS"
        Me.rbUseSMS.Size = New System.Drawing.Size(162, 17)
        Me.rbUseSMS.TabIndex = 0
        Me.rbUseSMS.TabStop = True
        Me.rbUseSMS.Text = "Use SMS to deliver the OTP "
        Me.rbUseSMS.UseVisualStyleBackColor = True
        '
        'pbSaveSMSSettings
        '
        Me.pbSaveSMSSettings.Location = New System.Drawing.Point(30, 294)
        Me.pbSaveSMSSettings.Name = "pbSaveSMSSettings"
        Me.pbSaveSMSSettings.Size = New System.Drawing.Size(180, 23)
        Me.pbSaveSMSSettings.TabIndex = 15
        Me.pbSaveSMSSettings.Text = "Save Send OTP Settings"
        Me.pbSaveSMSSettings.UseVisualStyleBackColor = True
        '
        'myConfigureSendingOTP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pbSaveSMSSettings)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ckEnableSendOTP)
        Me.Controls.Add(Me.grpCATSMSService)
        Me.Name = "myConfigureSendingOTP"
        Me.Size = New System.Drawing.Size(713, 351)
        Me.grpCATSMSService.ResumeLayout(False)
        Me.grpCATSMSService.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpCATSMSService As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSentOTPMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSentOTPValidTime As System.Windows.Forms.TextBox
    Friend WithEvents ckEnableSendOTP As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rbUseEmail As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseSMS As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents rbUseASP As System.Windows.Forms.RadioButton
    Friend WithEvents pbSaveSMSSettings As System.Windows.Forms.Button

End Class
