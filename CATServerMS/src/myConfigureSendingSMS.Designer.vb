<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myConfigureSendingSMS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(myConfigureSendingSMS))
        Me.gbAnotherSMSProvider = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ckShowParameters = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtSMSEmailParameters = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.pbTestSMSSend = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtTestMsg = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtTestCellNum = New System.Windows.Forms.TextBox
        Me.ckEnableSMSServices = New System.Windows.Forms.CheckBox
        Me.pbSaveSMSSettings = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.rbUseASP = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.rbUseEmail = New System.Windows.Forms.RadioButton
        Me.gbAnotherSMSProvider.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbAnotherSMSProvider
        '
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label9)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label12)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label6)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label5)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label3)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label2)
        Me.gbAnotherSMSProvider.Controls.Add(Me.ckShowParameters)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label11)
        Me.gbAnotherSMSProvider.Controls.Add(Me.Label10)
        Me.gbAnotherSMSProvider.Controls.Add(Me.txtSMSEmailParameters)
        Me.gbAnotherSMSProvider.Location = New System.Drawing.Point(23, 123)
        Me.gbAnotherSMSProvider.Name = "gbAnotherSMSProvider"
        Me.gbAnotherSMSProvider.Size = New System.Drawing.Size(650, 269)
        Me.gbAnotherSMSProvider.TabIndex = 33
        Me.gbAnotherSMSProvider.TabStop = False
        Me.gbAnotherSMSProvider.Text = "SMS Send by Email settings"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 210)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(470, 13)
        Me.Label9.TabIndex = 47
        Me.Label9.Text = "subject - the Subject for the Email that generates SMS. The defult is the Deploym" & _
            "ent Email Subject"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(20, 231)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(579, 26)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = resources.GetString("Label12.Text")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(20, 189)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "bcc - default is none"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 167)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 13)
        Me.Label5.TabIndex = 43
        Me.Label5.Text = "cc - default is none"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 147)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(318, 13)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "fromemail  - default is the From Email from Configure Sending Email"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 13)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Use the following parameters:"
        '
        'ckShowParameters
        '
        Me.ckShowParameters.AutoSize = True
        Me.ckShowParameters.Location = New System.Drawing.Point(87, 22)
        Me.ckShowParameters.Name = "ckShowParameters"
        Me.ckShowParameters.Size = New System.Drawing.Size(53, 17)
        Me.ckShowParameters.TabIndex = 40
        Me.ckShowParameters.Text = "Show"
        Me.ckShowParameters.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(17, 45)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(616, 65)
        Me.Label11.TabIndex = 37
        Me.Label11.Text = resources.GetString("Label11.Text")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(17, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Parameters:"
        '
        'txtSMSEmailParameters
        '
        Me.txtSMSEmailParameters.Location = New System.Drawing.Point(179, 19)
        Me.txtSMSEmailParameters.Name = "txtSMSEmailParameters"
        Me.txtSMSEmailParameters.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMSEmailParameters.Size = New System.Drawing.Size(450, 20)
        Me.txtSMSEmailParameters.TabIndex = 8
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pbTestSMSSend)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtTestMsg)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtTestCellNum)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 398)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(650, 92)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Test the SMS Send Service URL"
        '
        'pbTestSMSSend
        '
        Me.pbTestSMSSend.Location = New System.Drawing.Point(509, 54)
        Me.pbTestSMSSend.Name = "pbTestSMSSend"
        Me.pbTestSMSSend.Size = New System.Drawing.Size(120, 23)
        Me.pbTestSMSSend.TabIndex = 13
        Me.pbTestSMSSend.Text = "Try to send message"
        Me.pbTestSMSSend.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 59)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(81, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Send Message:"
        '
        'txtTestMsg
        '
        Me.txtTestMsg.Location = New System.Drawing.Point(126, 56)
        Me.txtTestMsg.MaxLength = 100
        Me.txtTestMsg.Name = "txtTestMsg"
        Me.txtTestMsg.Size = New System.Drawing.Size(356, 20)
        Me.txtTestMsg.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "To Cellular Number:"
        '
        'txtTestCellNum
        '
        Me.txtTestCellNum.Location = New System.Drawing.Point(126, 27)
        Me.txtTestCellNum.Name = "txtTestCellNum"
        Me.txtTestCellNum.Size = New System.Drawing.Size(144, 20)
        Me.txtTestCellNum.TabIndex = 10
        '
        'ckEnableSMSServices
        '
        Me.ckEnableSMSServices.AutoSize = True
        Me.ckEnableSMSServices.Location = New System.Drawing.Point(23, 16)
        Me.ckEnableSMSServices.Name = "ckEnableSMSServices"
        Me.ckEnableSMSServices.Size = New System.Drawing.Size(129, 17)
        Me.ckEnableSMSServices.TabIndex = 34
        Me.ckEnableSMSServices.Text = "Enable SMS Services"
        Me.ckEnableSMSServices.UseVisualStyleBackColor = True
        '
        'pbSaveSMSSettings
        '
        Me.pbSaveSMSSettings.Location = New System.Drawing.Point(23, 507)
        Me.pbSaveSMSSettings.Name = "pbSaveSMSSettings"
        Me.pbSaveSMSSettings.Size = New System.Drawing.Size(120, 23)
        Me.pbSaveSMSSettings.TabIndex = 35
        Me.pbSaveSMSSettings.Text = "Save SMS Settings"
        Me.pbSaveSMSSettings.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.rbUseASP)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.rbUseEmail)
        Me.GroupBox2.Location = New System.Drawing.Point(23, 44)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(650, 73)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Settings for sending SMS"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(214, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(183, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "(Requires Configure Sending by ASP)"
        '
        'rbUseASP
        '
        Me.rbUseASP.AutoSize = True
        Me.rbUseASP.Location = New System.Drawing.Point(20, 46)
        Me.rbUseASP.Name = "rbUseASP"
        Me.rbUseASP.Size = New System.Drawing.Size(158, 17)
        Me.rbUseASP.TabIndex = 5
        Me.rbUseASP.Text = "Use ASP to deliver the SMS"
        Me.rbUseASP.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(214, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(173, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "(Requires Configure Sending Email)"
        '
        'rbUseEmail
        '
        Me.rbUseEmail.AutoSize = True
        Me.rbUseEmail.Checked = True
        Me.rbUseEmail.Location = New System.Drawing.Point(20, 23)
        Me.rbUseEmail.Name = "rbUseEmail"
        Me.rbUseEmail.Size = New System.Drawing.Size(162, 17)
        Me.rbUseEmail.TabIndex = 1
        Me.rbUseEmail.TabStop = True
        Me.rbUseEmail.Text = "Use Email to deliver the SMS"
        Me.rbUseEmail.UseVisualStyleBackColor = True
        '
        'myConfigureSendingSMS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.pbSaveSMSSettings)
        Me.Controls.Add(Me.ckEnableSMSServices)
        Me.Controls.Add(Me.gbAnotherSMSProvider)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "myConfigureSendingSMS"
        Me.Size = New System.Drawing.Size(705, 541)
        Me.gbAnotherSMSProvider.ResumeLayout(False)
        Me.gbAnotherSMSProvider.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbAnotherSMSProvider As System.Windows.Forms.GroupBox
    Friend WithEvents ckShowParameters As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSMSEmailParameters As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents pbTestSMSSend As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtTestMsg As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTestCellNum As System.Windows.Forms.TextBox
    Friend WithEvents ckEnableSMSServices As System.Windows.Forms.CheckBox
    Friend WithEvents pbSaveSMSSettings As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbUseASP As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rbUseEmail As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label

End Class
