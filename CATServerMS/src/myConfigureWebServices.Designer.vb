<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myConfigureWebServices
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
        Me.grpCATASAPIService = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtSyvaVexServicePasswordRetype = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtSyvaVexServicePassword = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCATAPIIP = New System.Windows.Forms.TextBox()
        Me.ckExtendedLog = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ckCreatLog = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtWebServiceDSN = New System.Windows.Forms.TextBox()
        Me.txtRetypePW = New System.Windows.Forms.TextBox()
        Me.pdWebServiceDBType = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCATASAPIServicesURL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAdminPW = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAdminID = New System.Windows.Forms.TextBox()
        Me.pbTestService = New System.Windows.Forms.Button()
        Me.pbSaveSettings = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblADSync = New System.Windows.Forms.Label()
        Me.ckEnableExternalRegistration = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ckEnableCATASAPISevice = New System.Windows.Forms.CheckBox()
        Me.ckEnableAdminServices = New System.Windows.Forms.CheckBox()
        Me.grpCATASAPIService.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCATASAPIService
        '
        Me.grpCATASAPIService.Controls.Add(Me.Label7)
        Me.grpCATASAPIService.Controls.Add(Me.txtSyvaVexServicePasswordRetype)
        Me.grpCATASAPIService.Controls.Add(Me.Label13)
        Me.grpCATASAPIService.Controls.Add(Me.txtSyvaVexServicePassword)
        Me.grpCATASAPIService.Controls.Add(Me.Label10)
        Me.grpCATASAPIService.Controls.Add(Me.txtCATAPIIP)
        Me.grpCATASAPIService.Controls.Add(Me.ckExtendedLog)
        Me.grpCATASAPIService.Controls.Add(Me.Label5)
        Me.grpCATASAPIService.Controls.Add(Me.ckCreatLog)
        Me.grpCATASAPIService.Controls.Add(Me.Label4)
        Me.grpCATASAPIService.Controls.Add(Me.txtWebServiceDSN)
        Me.grpCATASAPIService.Controls.Add(Me.txtRetypePW)
        Me.grpCATASAPIService.Controls.Add(Me.pdWebServiceDBType)
        Me.grpCATASAPIService.Controls.Add(Me.Label6)
        Me.grpCATASAPIService.Controls.Add(Me.Label3)
        Me.grpCATASAPIService.Controls.Add(Me.txtCATASAPIServicesURL)
        Me.grpCATASAPIService.Controls.Add(Me.Label2)
        Me.grpCATASAPIService.Controls.Add(Me.txtAdminPW)
        Me.grpCATASAPIService.Controls.Add(Me.Label1)
        Me.grpCATASAPIService.Controls.Add(Me.txtAdminID)
        Me.grpCATASAPIService.Location = New System.Drawing.Point(13, 95)
        Me.grpCATASAPIService.Name = "grpCATASAPIService"
        Me.grpCATASAPIService.Size = New System.Drawing.Size(500, 224)
        Me.grpCATASAPIService.TabIndex = 0
        Me.grpCATASAPIService.TabStop = False
        Me.grpCATASAPIService.Text = "CAT AS API Service"
        Me.ToolTip1.SetToolTip(Me.grpCATASAPIService, "The CAT Service at the local server")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(267, 99)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 13)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Retype:"
        '
        'txtSyvaVexServicePasswordRetype
        '
        Me.txtSyvaVexServicePasswordRetype.Location = New System.Drawing.Point(363, 96)
        Me.txtSyvaVexServicePasswordRetype.MaxLength = 20
        Me.txtSyvaVexServicePasswordRetype.Name = "txtSyvaVexServicePasswordRetype"
        Me.txtSyvaVexServicePasswordRetype.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSyvaVexServicePasswordRetype.Size = New System.Drawing.Size(111, 20)
        Me.txtSyvaVexServicePasswordRetype.TabIndex = 45
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 99)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(126, 13)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "Web Services Password:"
        '
        'txtSyvaVexServicePassword
        '
        Me.txtSyvaVexServicePassword.Location = New System.Drawing.Point(144, 96)
        Me.txtSyvaVexServicePassword.MaxLength = 20
        Me.txtSyvaVexServicePassword.Name = "txtSyvaVexServicePassword"
        Me.txtSyvaVexServicePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSyvaVexServicePassword.Size = New System.Drawing.Size(111, 20)
        Me.txtSyvaVexServicePassword.TabIndex = 43
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(267, 31)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(95, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "CAT AS Server IP:"
        '
        'txtCATAPIIP
        '
        Me.txtCATAPIIP.Location = New System.Drawing.Point(363, 28)
        Me.txtCATAPIIP.Name = "txtCATAPIIP"
        Me.txtCATAPIIP.Size = New System.Drawing.Size(111, 20)
        Me.txtCATAPIIP.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtCATAPIIP, "It is recomended to deffine a specific Admin ID for the Web Services")
        '
        'ckExtendedLog
        '
        Me.ckExtendedLog.AutoSize = True
        Me.ckExtendedLog.Location = New System.Drawing.Point(128, 152)
        Me.ckExtendedLog.Name = "ckExtendedLog"
        Me.ckExtendedLog.Size = New System.Drawing.Size(106, 17)
        Me.ckExtendedLog.TabIndex = 8
        Me.ckExtendedLog.Text = "Extended Loging"
        Me.ckExtendedLog.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 177)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "DB Type:"
        '
        'ckCreatLog
        '
        Me.ckCreatLog.AutoSize = True
        Me.ckCreatLog.Checked = True
        Me.ckCreatLog.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckCreatLog.Location = New System.Drawing.Point(15, 152)
        Me.ckCreatLog.Name = "ckCreatLog"
        Me.ckCreatLog.Size = New System.Drawing.Size(78, 17)
        Me.ckCreatLog.TabIndex = 7
        Me.ckCreatLog.Text = "Create Log"
        Me.ckCreatLog.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(267, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Retype PW:"
        '
        'txtWebServiceDSN
        '
        Me.txtWebServiceDSN.Enabled = False
        Me.txtWebServiceDSN.Location = New System.Drawing.Point(326, 175)
        Me.txtWebServiceDSN.Name = "txtWebServiceDSN"
        Me.txtWebServiceDSN.Size = New System.Drawing.Size(148, 20)
        Me.txtWebServiceDSN.TabIndex = 10
        Me.txtWebServiceDSN.Text = "CATAPIServices"
        '
        'txtRetypePW
        '
        Me.txtRetypePW.Location = New System.Drawing.Point(363, 54)
        Me.txtRetypePW.Name = "txtRetypePW"
        Me.txtRetypePW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtRetypePW.Size = New System.Drawing.Size(111, 20)
        Me.txtRetypePW.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtRetypePW, "It is recomended to deffine a specific Admin ID for the Web Services")
        '
        'pdWebServiceDBType
        '
        Me.pdWebServiceDBType.Enabled = False
        Me.pdWebServiceDBType.FormattingEnabled = True
        Me.pdWebServiceDBType.Items.AddRange(New Object() {"MS SQL Server", "MySQL"})
        Me.pdWebServiceDBType.Location = New System.Drawing.Point(92, 175)
        Me.pdWebServiceDBType.Name = "pdWebServiceDBType"
        Me.pdWebServiceDBType.Size = New System.Drawing.Size(163, 21)
        Me.pdWebServiceDBType.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(287, 178)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "DSN:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(126, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "CATASAPI Service URL:"
        '
        'txtCATASAPIServicesURL
        '
        Me.txtCATASAPIServicesURL.Location = New System.Drawing.Point(144, 124)
        Me.txtCATASAPIServicesURL.Name = "txtCATASAPIServicesURL"
        Me.txtCATASAPIServicesURL.Size = New System.Drawing.Size(330, 20)
        Me.txtCATASAPIServicesURL.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Admin PW:"
        '
        'txtAdminPW
        '
        Me.txtAdminPW.Location = New System.Drawing.Point(92, 54)
        Me.txtAdminPW.Name = "txtAdminPW"
        Me.txtAdminPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAdminPW.Size = New System.Drawing.Size(100, 20)
        Me.txtAdminPW.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtAdminPW, "It is recomended to deffine a specific Admin ID for the Web Services")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Admin ID:"
        '
        'txtAdminID
        '
        Me.txtAdminID.Location = New System.Drawing.Point(92, 28)
        Me.txtAdminID.Name = "txtAdminID"
        Me.txtAdminID.Size = New System.Drawing.Size(100, 20)
        Me.txtAdminID.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtAdminID, "It is recomended to deffine a specific Admin ID for the Web Services")
        '
        'pbTestService
        '
        Me.pbTestService.Location = New System.Drawing.Point(138, 340)
        Me.pbTestService.Name = "pbTestService"
        Me.pbTestService.Size = New System.Drawing.Size(130, 23)
        Me.pbTestService.TabIndex = 12
        Me.pbTestService.Text = "Save && Test Service"
        Me.pbTestService.UseVisualStyleBackColor = True
        '
        'pbSaveSettings
        '
        Me.pbSaveSettings.Location = New System.Drawing.Point(13, 340)
        Me.pbSaveSettings.Name = "pbSaveSettings"
        Me.pbSaveSettings.Size = New System.Drawing.Size(119, 23)
        Me.pbSaveSettings.TabIndex = 11
        Me.pbSaveSettings.Text = "Save all Settings"
        Me.pbSaveSettings.UseVisualStyleBackColor = True
        '
        'lblADSync
        '
        Me.lblADSync.AutoSize = True
        Me.lblADSync.Location = New System.Drawing.Point(193, 39)
        Me.lblADSync.Name = "lblADSync"
        Me.lblADSync.Size = New System.Drawing.Size(156, 13)
        Me.lblADSync.TabIndex = 30
        Me.lblADSync.Text = "(Disabled when using AD Sync)"
        '
        'ckEnableExternalRegistration
        '
        Me.ckEnableExternalRegistration.AutoSize = True
        Me.ckEnableExternalRegistration.Location = New System.Drawing.Point(28, 38)
        Me.ckEnableExternalRegistration.Name = "ckEnableExternalRegistration"
        Me.ckEnableExternalRegistration.Size = New System.Drawing.Size(159, 17)
        Me.ckEnableExternalRegistration.TabIndex = 1
        Me.ckEnableExternalRegistration.Text = "Enable External Registration"
        Me.ckEnableExternalRegistration.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ckEnableCATASAPISevice
        '
        Me.ckEnableCATASAPISevice.AutoSize = True
        Me.ckEnableCATASAPISevice.Location = New System.Drawing.Point(13, 15)
        Me.ckEnableCATASAPISevice.Name = "ckEnableCATASAPISevice"
        Me.ckEnableCATASAPISevice.Size = New System.Drawing.Size(347, 17)
        Me.ckEnableCATASAPISevice.TabIndex = 0
        Me.ckEnableCATASAPISevice.Text = "Enable CAT AS API Web Sevice. Make sure the service is installed."
        Me.ckEnableCATASAPISevice.UseVisualStyleBackColor = True
        '
        'ckEnableAdminServices
        '
        Me.ckEnableAdminServices.AutoSize = True
        Me.ckEnableAdminServices.Location = New System.Drawing.Point(28, 62)
        Me.ckEnableAdminServices.Name = "ckEnableAdminServices"
        Me.ckEnableAdminServices.Size = New System.Drawing.Size(453, 17)
        Me.ckEnableAdminServices.TabIndex = 31
        Me.ckEnableAdminServices.Text = "Enable Admin Services - AdminDeleteIdentity / AdminDisableIdentity / AdminGetIden" & _
    "titySD"
        Me.ckEnableAdminServices.UseVisualStyleBackColor = True
        '
        'myConfigureWebServices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ckEnableAdminServices)
        Me.Controls.Add(Me.lblADSync)
        Me.Controls.Add(Me.ckEnableCATASAPISevice)
        Me.Controls.Add(Me.grpCATASAPIService)
        Me.Controls.Add(Me.ckEnableExternalRegistration)
        Me.Controls.Add(Me.pbSaveSettings)
        Me.Controls.Add(Me.pbTestService)
        Me.Name = "myConfigureWebServices"
        Me.Size = New System.Drawing.Size(557, 380)
        Me.grpCATASAPIService.ResumeLayout(False)
        Me.grpCATASAPIService.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpCATASAPIService As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAdminID As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAdminPW As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCATASAPIServicesURL As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRetypePW As System.Windows.Forms.TextBox
    Friend WithEvents pbSaveSettings As System.Windows.Forms.Button
    Friend WithEvents ckExtendedLog As System.Windows.Forms.CheckBox
    Friend WithEvents ckCreatLog As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pbTestService As System.Windows.Forms.Button
    Friend WithEvents ckEnableCATASAPISevice As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pdWebServiceDBType As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtWebServiceDSN As System.Windows.Forms.TextBox
    Friend WithEvents ckEnableExternalRegistration As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCATAPIIP As System.Windows.Forms.TextBox
    Friend WithEvents lblADSync As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSyvaVexServicePassword As System.Windows.Forms.TextBox
    Friend WithEvents ckEnableAdminServices As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSyvaVexServicePasswordRetype As System.Windows.Forms.TextBox

End Class
