<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myConfigureCATDeployment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(myConfigureCATDeployment))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtDefaultDeploymentSMSMessage = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtDefaultDeploymentEmailSubject = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.ckDefaultDeploymentEmailTextIsHTML = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.pbLocateFile1 = New System.Windows.Forms.Button
        Me.txtDefaultDeploymentEmailFileLocation = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtSiteName = New System.Windows.Forms.TextBox
        Me.txtDefaultJadName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtDownloadCATURL = New System.Windows.Forms.TextBox
        Me.txtDeployedTokenIsValidFor = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.pbSaveSettings = New System.Windows.Forms.Button
        Me.ckEnableCATDeployment = New System.Windows.Forms.CheckBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.pbLocateFile = New System.Windows.Forms.Button
        Me.txtDefaultDeploymentLocation = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDefaultDeploymentBody = New System.Windows.Forms.RichTextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Label22 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(692, 468)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.pbSaveSettings)
        Me.TabPage1.Controls.Add(Me.ckEnableCATDeployment)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(684, 442)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Settings"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.txtDefaultDeploymentSMSMessage)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 293)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(655, 86)
        Me.GroupBox4.TabIndex = 64
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "SMS Deployment default message"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(32, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(344, 13)
        Me.Label6.TabIndex = 78
        Me.Label6.Text = "The deployement URL will be concatenated at the end of the message."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(32, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 13)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = "Deployment message:"
        '
        'txtDefaultDeploymentSMSMessage
        '
        Me.txtDefaultDeploymentSMSMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultDeploymentSMSMessage.Location = New System.Drawing.Point(151, 32)
        Me.txtDefaultDeploymentSMSMessage.MaxLength = 250
        Me.txtDefaultDeploymentSMSMessage.Name = "txtDefaultDeploymentSMSMessage"
        Me.txtDefaultDeploymentSMSMessage.Size = New System.Drawing.Size(441, 20)
        Me.txtDefaultDeploymentSMSMessage.TabIndex = 75
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.txtDefaultDeploymentEmailSubject)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.ckDefaultDeploymentEmailTextIsHTML)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.pbLocateFile1)
        Me.GroupBox3.Controls.Add(Me.txtDefaultDeploymentEmailFileLocation)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 155)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(655, 132)
        Me.GroupBox3.TabIndex = 63
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Email Deployment default message"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(32, 105)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(546, 13)
        Me.Label12.TabIndex = 81
        Me.Label12.Text = "(If you are using Web Services, Make sure that the file is in the Web Service roo" & _
            "t and has the proper authorization)"
        '
        'txtDefaultDeploymentEmailSubject
        '
        Me.txtDefaultDeploymentEmailSubject.Location = New System.Drawing.Point(173, 25)
        Me.txtDefaultDeploymentEmailSubject.MaxLength = 100
        Me.txtDefaultDeploymentEmailSubject.Name = "txtDefaultDeploymentEmailSubject"
        Me.txtDefaultDeploymentEmailSubject.Size = New System.Drawing.Size(274, 20)
        Me.txtDefaultDeploymentEmailSubject.TabIndex = 80
        Me.txtDefaultDeploymentEmailSubject.Text = "Your CAT Token"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(32, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(133, 13)
        Me.Label11.TabIndex = 79
        Me.Label11.Text = "Deployment Email Subject:"
        '
        'ckDefaultDeploymentEmailTextIsHTML
        '
        Me.ckDefaultDeploymentEmailTextIsHTML.AutoSize = True
        Me.ckDefaultDeploymentEmailTextIsHTML.Location = New System.Drawing.Point(35, 79)
        Me.ckDefaultDeploymentEmailTextIsHTML.Name = "ckDefaultDeploymentEmailTextIsHTML"
        Me.ckDefaultDeploymentEmailTextIsHTML.Size = New System.Drawing.Size(155, 17)
        Me.ckDefaultDeploymentEmailTextIsHTML.TabIndex = 78
        Me.ckDefaultDeploymentEmailTextIsHTML.Text = "The body text is HTML.      "
        Me.ckDefaultDeploymentEmailTextIsHTML.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 77
        Me.Label4.Text = "Text file location:"
        '
        'pbLocateFile1
        '
        Me.pbLocateFile1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbLocateFile1.Location = New System.Drawing.Point(598, 50)
        Me.pbLocateFile1.Name = "pbLocateFile1"
        Me.pbLocateFile1.Size = New System.Drawing.Size(25, 24)
        Me.pbLocateFile1.TabIndex = 76
        Me.pbLocateFile1.Text = "..."
        Me.pbLocateFile1.UseVisualStyleBackColor = True
        '
        'txtDefaultDeploymentEmailFileLocation
        '
        Me.txtDefaultDeploymentEmailFileLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultDeploymentEmailFileLocation.Location = New System.Drawing.Point(173, 53)
        Me.txtDefaultDeploymentEmailFileLocation.MaxLength = 250
        Me.txtDefaultDeploymentEmailFileLocation.Name = "txtDefaultDeploymentEmailFileLocation"
        Me.txtDefaultDeploymentEmailFileLocation.Size = New System.Drawing.Size(419, 20)
        Me.txtDefaultDeploymentEmailFileLocation.TabIndex = 75
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.txtSiteName)
        Me.GroupBox2.Controls.Add(Me.txtDefaultJadName)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.txtDownloadCATURL)
        Me.GroupBox2.Controls.Add(Me.txtDeployedTokenIsValidFor)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 53)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(655, 96)
        Me.GroupBox2.TabIndex = 62
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Deloyment details"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(17, 31)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(59, 13)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "Site Name:"
        '
        'txtSiteName
        '
        Me.txtSiteName.Location = New System.Drawing.Point(91, 28)
        Me.txtSiteName.MaxLength = 20
        Me.txtSiteName.Name = "txtSiteName"
        Me.txtSiteName.Size = New System.Drawing.Size(100, 20)
        Me.txtSiteName.TabIndex = 44
        '
        'txtDefaultJadName
        '
        Me.txtDefaultJadName.Location = New System.Drawing.Point(318, 28)
        Me.txtDefaultJadName.MaxLength = 20
        Me.txtDefaultJadName.Name = "txtDefaultJadName"
        Me.txtDefaultJadName.Size = New System.Drawing.Size(100, 20)
        Me.txtDefaultJadName.TabIndex = 45
        Me.txtDefaultJadName.Text = "CATM1V2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 13)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Download CAT Service URL:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(209, 31)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(102, 13)
        Me.Label15.TabIndex = 47
        Me.Label15.Text = "Default CAT Token:"
        '
        'txtDownloadCATURL
        '
        Me.txtDownloadCATURL.Location = New System.Drawing.Point(177, 56)
        Me.txtDownloadCATURL.Name = "txtDownloadCATURL"
        Me.txtDownloadCATURL.Size = New System.Drawing.Size(465, 20)
        Me.txtDownloadCATURL.TabIndex = 52
        Me.txtDownloadCATURL.Text = "http://localhost/asps/getcatbykey.asp"
        '
        'txtDeployedTokenIsValidFor
        '
        Me.txtDeployedTokenIsValidFor.Location = New System.Drawing.Point(574, 28)
        Me.txtDeployedTokenIsValidFor.MaxLength = 20
        Me.txtDeployedTokenIsValidFor.Name = "txtDeployedTokenIsValidFor"
        Me.txtDeployedTokenIsValidFor.Size = New System.Drawing.Size(26, 20)
        Me.txtDeployedTokenIsValidFor.TabIndex = 48
        Me.txtDeployedTokenIsValidFor.Text = "24"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(433, 31)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(135, 13)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "Deployed token is valid for:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(606, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(36, 13)
        Me.Label16.TabIndex = 50
        Me.Label16.Text = "hours."
        '
        'pbSaveSettings
        '
        Me.pbSaveSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSaveSettings.Location = New System.Drawing.Point(16, 403)
        Me.pbSaveSettings.Name = "pbSaveSettings"
        Me.pbSaveSettings.Size = New System.Drawing.Size(120, 23)
        Me.pbSaveSettings.TabIndex = 60
        Me.pbSaveSettings.Text = "Save Settings"
        Me.pbSaveSettings.UseVisualStyleBackColor = True
        '
        'ckEnableCATDeployment
        '
        Me.ckEnableCATDeployment.AutoSize = True
        Me.ckEnableCATDeployment.Location = New System.Drawing.Point(16, 21)
        Me.ckEnableCATDeployment.Name = "ckEnableCATDeployment"
        Me.ckEnableCATDeployment.Size = New System.Drawing.Size(142, 17)
        Me.ckEnableCATDeployment.TabIndex = 59
        Me.ckEnableCATDeployment.Text = "Enable CAT Deployment"
        Me.ckEnableCATDeployment.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(684, 442)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Deployment Message"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.pbLocateFile)
        Me.GroupBox1.Controls.Add(Me.txtDefaultDeploymentLocation)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtDefaultDeploymentBody)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(625, 412)
        Me.GroupBox1.TabIndex = 62
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Default deployment text"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(485, 32)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(128, 13)
        Me.Label21.TabIndex = 79
        Me.Label21.Text = "@@PT = Password Type"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(260, 200)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(105, 13)
        Me.Label20.TabIndex = 78
        Me.Label20.Text = "@@SN = Site Name"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(357, 66)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(105, 13)
        Me.Label19.TabIndex = 77
        Me.Label19.Text = "@@SN = Site Name"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(151, 66)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(189, 13)
        Me.Label17.TabIndex = 76
        Me.Label17.Text = "@@ENC = True if the SD is encrypted"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(18, 66)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(131, 13)
        Me.Label18.TabIndex = 75
        Me.Label18.Text = "@@VT = Verification Text"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 103)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 13)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "Show text file location:"
        '
        'pbLocateFile
        '
        Me.pbLocateFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbLocateFile.Location = New System.Drawing.Point(583, 97)
        Me.pbLocateFile.Name = "pbLocateFile"
        Me.pbLocateFile.Size = New System.Drawing.Size(25, 24)
        Me.pbLocateFile.TabIndex = 73
        Me.pbLocateFile.Text = "..."
        Me.pbLocateFile.UseVisualStyleBackColor = True
        '
        'txtDefaultDeploymentLocation
        '
        Me.txtDefaultDeploymentLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultDeploymentLocation.Location = New System.Drawing.Point(136, 100)
        Me.txtDefaultDeploymentLocation.MaxLength = 250
        Me.txtDefaultDeploymentLocation.Name = "txtDefaultDeploymentLocation"
        Me.txtDefaultDeploymentLocation.Size = New System.Drawing.Size(441, 20)
        Me.txtDefaultDeploymentLocation.TabIndex = 72
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(357, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(129, 13)
        Me.Label10.TabIndex = 70
        Me.Label10.Text = "@@UN = User Full Name"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(17, 49)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(337, 13)
        Me.Label9.TabIndex = 69
        Me.Label9.Text = "@@URL = CAT Download URL for J2ME / MIDP supporting Cellulars"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(150, 32)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(113, 13)
        Me.Label8.TabIndex = 68
        Me.Label8.Text = "@@SD = Secret Data"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(17, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 13)
        Me.Label7.TabIndex = 67
        Me.Label7.Text = "@@LN = Login Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(350, 13)
        Me.Label2.TabIndex = 66
        Me.Label2.Text = "CAT Deployment Email body. Use the following replaceable parametters: "
        '
        'txtDefaultDeploymentBody
        '
        Me.txtDefaultDeploymentBody.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDefaultDeploymentBody.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.txtDefaultDeploymentBody.Location = New System.Drawing.Point(20, 136)
        Me.txtDefaultDeploymentBody.Name = "txtDefaultDeploymentBody"
        Me.txtDefaultDeploymentBody.ReadOnly = True
        Me.txtDefaultDeploymentBody.Size = New System.Drawing.Size(588, 267)
        Me.txtDefaultDeploymentBody.TabIndex = 65
        Me.txtDefaultDeploymentBody.Text = resources.GetString("txtDefaultDeploymentBody.Text")
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(485, 66)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(112, 13)
        Me.Label22.TabIndex = 80
        Me.Label22.Text = "@@PL = OTP Length"
        '
        'myConfigureCATDeployment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "myConfigureCATDeployment"
        Me.Size = New System.Drawing.Size(698, 497)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSiteName As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultJadName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtDownloadCATURL As System.Windows.Forms.TextBox
    Friend WithEvents txtDeployedTokenIsValidFor As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents pbSaveSettings As System.Windows.Forms.Button
    Friend WithEvents ckEnableCATDeployment As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pbLocateFile As System.Windows.Forms.Button
    Friend WithEvents txtDefaultDeploymentLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultDeploymentBody As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pbLocateFile1 As System.Windows.Forms.Button
    Friend WithEvents txtDefaultDeploymentEmailFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents ckDefaultDeploymentEmailTextIsHTML As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultDeploymentSMSMessage As System.Windows.Forms.TextBox
    Friend WithEvents txtDefaultDeploymentEmailSubject As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label

End Class
