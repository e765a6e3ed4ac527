<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myConfigureSendingUsingASP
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
        Me.ckSendingUsingASP = New System.Windows.Forms.CheckBox
        Me.gbAnotherSMSProvider = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ckShowParameters = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtASPParameters = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtASPURL = New System.Windows.Forms.TextBox
        Me.pbSaveSettings = New System.Windows.Forms.Button
        Me.pbTryOpenASP = New System.Windows.Forms.Button
        Me.gbAnotherSMSProvider.SuspendLayout()
        Me.SuspendLayout()
        '
        'ckSendingUsingASP
        '
        Me.ckSendingUsingASP.AutoSize = True
        Me.ckSendingUsingASP.Location = New System.Drawing.Point(28, 10)
        Me.ckSendingUsingASP.Name = "ckSendingUsingASP"
        Me.ckSendingUsingASP.Size = New System.Drawing.Size(221, 17)
        Me.ckSendingUsingASP.TabIndex = 53
        Me.ckSendingUsingASP.Text = "Enable Using ASP (Active Page) to send "
        Me.ckSendingUsingASP.UseVisualStyleBackColor = True
        '
        'gbAnotherSMSProvider
        '
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label4)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label2)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label1)
        Me.gbAnotherSMSProvider.Controls.Add(Me.ckShowParameters)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label11)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label10)
        Me.gbAnotherSMSProvider.Controls.Add(Me.txtASPParameters)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label6)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label3)
        Me.gbAnotherSMSProvider.Controls.Add(Me.txtASPURL)
        Me.gbAnotherSMSProvider.Location = New System.Drawing.Point(28, 48)
        Me.gbAnotherSMSProvider.Name = "gbAnotherSMSProvider"
        Me.gbAnotherSMSProvider.Size = New System.Drawing.Size(650, 275)
        Me.gbAnotherSMSProvider.TabIndex = 52
        Me.gbAnotherSMSProvider.TabStop = False
        Me.gbAnotherSMSProvider.Text = "Send Service details"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(174, 65)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "&Content=OTP or content type" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "&cellularno=  User SMSNumber " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "&email= User E" & _
            "mail" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "&smsmessage= the message to send" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "&username= User LoginName" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(541, 13)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "The CAT Service  passes  The Parameters above and the following identity informat" & _
            "ion as parameters to the ASP:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 192)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(580, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "The Parameters field is used to pass fixed information to the ASP in addition to " & _
            "the information passed by the CAT Service."
        '
        'ckShowParameters
        '
        Me.ckShowParameters.AutoSize = True
        Me.ckShowParameters.Location = New System.Drawing.Point(87, 50)
        Me.ckShowParameters.Name = "ckShowParameters"
        Me.ckShowParameters.Size = New System.Drawing.Size(53, 17)
        Me.ckShowParameters.TabIndex = 40
        Me.ckShowParameters.Text = "Show"
        Me.ckShowParameters.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(17, 212)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(370, 13)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = "Parameters to be entered in the format: &&parameter1=xxxx&&parameter2=yyy...."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(17, 50)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Parameters:"
        '
        'txtASPParameters
        '
        Me.txtASPParameters.Location = New System.Drawing.Point(179, 47)
        Me.txtASPParameters.Name = "txtASPParameters"
        Me.txtASPParameters.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtASPParameters.Size = New System.Drawing.Size(450, 20)
        Me.txtASPParameters.TabIndex = 8
        Me.txtASPParameters.Text = "&serviceuser=aaaaa&servicepassword=bbbbb&servicesmtpid=cccccc"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 231)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(556, 13)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "(URL to an ASP. The Service will try to open:  url?cellularno=xxxx&&message=xxxx&" & _
            "&parameter1=yyyy&&parameter2=.... )"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Active Page URL:"
        '
        'txtASPURL
        '
        Me.txtASPURL.Location = New System.Drawing.Point(179, 21)
        Me.txtASPURL.Name = "txtASPURL"
        Me.txtASPURL.Size = New System.Drawing.Size(450, 20)
        Me.txtASPURL.TabIndex = 7
        '
        'pbSaveSettings
        '
        Me.pbSaveSettings.Location = New System.Drawing.Point(28, 344)
        Me.pbSaveSettings.Name = "pbSaveSettings"
        Me.pbSaveSettings.Size = New System.Drawing.Size(120, 23)
        Me.pbSaveSettings.TabIndex = 54
        Me.pbSaveSettings.Text = "Save Settings"
        Me.pbSaveSettings.UseVisualStyleBackColor = True
        '
        'pbTryOpenASP
        '
        Me.pbTryOpenASP.Location = New System.Drawing.Point(207, 344)
        Me.pbTryOpenASP.Name = "pbTryOpenASP"
        Me.pbTryOpenASP.Size = New System.Drawing.Size(120, 23)
        Me.pbTryOpenASP.TabIndex = 55
        Me.pbTryOpenASP.Text = "Try Opening the ASP"
        Me.pbTryOpenASP.UseVisualStyleBackColor = True
        '
        'myConfigureSendingUsingASP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pbTryOpenASP)
        Me.Controls.Add(Me.pbSaveSettings)
        Me.Controls.Add(Me.ckSendingUsingASP)
        Me.Controls.Add(Me.gbAnotherSMSProvider)
        Me.Name = "myConfigureSendingUsingASP"
        Me.Size = New System.Drawing.Size(713, 404)
        Me.gbAnotherSMSProvider.ResumeLayout(False)
        Me.gbAnotherSMSProvider.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ckSendingUsingASP As System.Windows.Forms.CheckBox
    Friend WithEvents gbAnotherSMSProvider As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ckShowParameters As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtASPParameters As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtASPURL As System.Windows.Forms.TextBox
    Friend WithEvents pbSaveSettings As System.Windows.Forms.Button
    Friend WithEvents pbTryOpenASP As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
