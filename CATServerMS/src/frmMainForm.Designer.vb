<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainForm))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configure Additional Password (AD / Fixed)")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configure AD Auto Sync")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configure Web Services")
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configure Using SMS")
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configure Using Emails")
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configure Using ASP")
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configure Sending OTP")
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configure CAT Deployment")
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Company Details")
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Select DSN for your DB")
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Initiate CAT")
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Set Admin Password")
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Initiation Process", New System.Windows.Forms.TreeNode() {TreeNode9, TreeNode10, TreeNode11, TreeNode12})
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reset Installation")
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("System Settings")
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("System Configuration", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2, TreeNode3, TreeNode4, TreeNode5, TreeNode6, TreeNode7, TreeNode8, TreeNode13, TreeNode14, TreeNode15})
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Import Users CSV File")
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Import AD Users")
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Import Data", New System.Windows.Forms.TreeNode() {TreeNode17, TreeNode18})
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Export Users")
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Export Logons")
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Export Events")
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Export Data", New System.Windows.Forms.TreeNode() {TreeNode20, TreeNode21, TreeNode22})
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Define DSN to Database")
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Start CAT Monitor")
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("System Tools", New System.Windows.Forms.TreeNode() {TreeNode19, TreeNode23, TreeNode24, TreeNode25})
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Add/Change Identity details")
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Identity OTP Details")
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Identity Manager", New System.Windows.Forms.TreeNode() {TreeNode27, TreeNode28})
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Events Management")
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("General Events Log")
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Authentication Log")
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Event Viewer", New System.Windows.Forms.TreeNode() {TreeNode30, TreeNode31, TreeNode32})
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Configure Radius")
        Dim TreeNode35 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Start\Stop Radius")
        Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Open Radius Txt LogFile")
        Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Test Radius")
        Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Radius Management", New System.Windows.Forms.TreeNode() {TreeNode34, TreeNode35, TreeNode36, TreeNode37})
        Dim TreeNode39 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Events List")
        Dim TreeNode40 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Users List")
        Dim TreeNode41 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Logons  By Hours")
        Dim TreeNode42 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Events By Date")
        Dim TreeNode43 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Reports", New System.Windows.Forms.TreeNode() {TreeNode39, TreeNode40, TreeNode41, TreeNode42})
        Dim TreeNode44 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("About")
        Dim TreeNode45 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Application Tree", New System.Windows.Forms.TreeNode() {TreeNode16, TreeNode26, TreeNode29, TreeNode33, TreeNode38, TreeNode43, TreeNode44})
        Me.AppTree = New System.Windows.Forms.TreeView
        Me.SmallImages = New System.Windows.Forms.ImageList(Me.components)
        Me.MyPanel = New System.Windows.Forms.Panel
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.backNode = New System.Windows.Forms.ToolStripButton
        Me.forwardNode = New System.Windows.Forms.ToolStripButton
        Me.expandAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.Locate = New System.Windows.Forms.ToolStripButton
        Me.ResetSelection = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.Clear = New System.Windows.Forms.ToolStripButton
        Me.AddUser = New System.Windows.Forms.ToolStripButton
        Me.IdentityActions = New System.Windows.Forms.ToolStripDropDownButton
        Me.UpdateIdentityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeSeedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearDataEntryFieldsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.RemoveIdentityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisableIdentityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeploySelectedIdentitiesBySMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeploySelectedIdentitiesByEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnableQuickLocate = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.DisableUser = New System.Windows.Forms.ToolStripButton
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.SupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.SetPasswordTypeToSelectedIdsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'AppTree
        '
        Me.AppTree.FullRowSelect = True
        Me.AppTree.HideSelection = False
        Me.AppTree.HotTracking = True
        Me.AppTree.ImageIndex = 0
        Me.AppTree.ImageList = Me.SmallImages
        Me.AppTree.Location = New System.Drawing.Point(12, 61)
        Me.AppTree.Name = "AppTree"
        TreeNode1.ImageKey = "user.ico"
        TreeNode1.Name = "ADAuthentication"
        TreeNode1.Text = "Configure Additional Password (AD / Fixed)"
        TreeNode2.ImageKey = "inifile.ico"
        TreeNode2.Name = "ADConfigureAutoSync"
        TreeNode2.Text = "Configure AD Auto Sync"
        TreeNode3.ImageKey = "Workgroup.ico"
        TreeNode3.Name = "ConfigureWebServices"
        TreeNode3.Text = "Configure Web Services"
        TreeNode4.ImageKey = "cellphone.ico"
        TreeNode4.Name = "ConfigureSendingSMS"
        TreeNode4.Text = "Configure Using SMS"
        TreeNode5.ImageKey = "MessageQueuing.ico"
        TreeNode5.Name = "ConfigureSendingEmails"
        TreeNode5.Text = "Configure Using Emails"
        TreeNode6.Name = "ConfigureUsingASP"
        TreeNode6.Text = "Configure Using ASP"
        TreeNode7.Name = "ConfigureSendingOTP"
        TreeNode7.Text = "Configure Sending OTP"
        TreeNode8.Name = "ConfigureCATDeployment"
        TreeNode8.Text = "Configure CAT Deployment"
        TreeNode9.ImageKey = "MAN2.ICO"
        TreeNode9.Name = "CompanyDetails"
        TreeNode9.Text = "Company Details"
        TreeNode10.ImageKey = "fonfile.ico"
        TreeNode10.Name = "SelectDSN"
        TreeNode10.Text = "Select DSN for your DB"
        TreeNode11.ImageKey = "KEY.ICO"
        TreeNode11.Name = "initCAT"
        TreeNode11.Text = "Initiate CAT"
        TreeNode12.ImageKey = "KEYS2.ICO"
        TreeNode12.Name = "adminPW"
        TreeNode12.Text = "Set Admin Password"
        TreeNode13.ImageKey = "install.ico"
        TreeNode13.Name = "InstProcess"
        TreeNode13.Text = "Initiation Process"
        TreeNode13.ToolTipText = "Initiation Process to complete the installation"
        TreeNode14.ImageKey = "install.ico"
        TreeNode14.Name = "ResetInst"
        TreeNode14.Text = "Reset Installation"
        TreeNode14.ToolTipText = "Reset all system settings and data"
        TreeNode15.ImageKey = "Setup.ico"
        TreeNode15.Name = "currentSetUp"
        TreeNode15.Text = "System Settings"
        TreeNode15.ToolTipText = "View && Change System configuration settings"
        TreeNode16.ImageKey = "inifile.ico"
        TreeNode16.Name = "SysConfiguration"
        TreeNode16.Text = "System Configuration"
        TreeNode17.ImageKey = "SON.ICO"
        TreeNode17.Name = "UsersImportCSV"
        TreeNode17.Text = "Import Users CSV File"
        TreeNode18.ImageKey = "user.ico"
        TreeNode18.Name = "UsersImportAD"
        TreeNode18.Text = "Import AD Users"
        TreeNode19.ImageKey = "DATA.ICO"
        TreeNode19.Name = "ImpData"
        TreeNode19.Text = "Import Data"
        TreeNode20.ImageKey = "COMUNITY.ICO"
        TreeNode20.Name = "ExpUsers"
        TreeNode20.Text = "Export Users"
        TreeNode21.ImageKey = "KEYBOARD.ICO"
        TreeNode21.Name = "ExpLogons"
        TreeNode21.Text = "Export Logons"
        TreeNode22.ImageKey = "CRACKER.ICO"
        TreeNode22.Name = "ExpEvents"
        TreeNode22.Text = "Export Events"
        TreeNode23.ImageKey = "DATA2.ICO"
        TreeNode23.Name = "ExpData"
        TreeNode23.Text = "Export Data"
        TreeNode24.ImageKey = "fonfile.ico"
        TreeNode24.Name = "DefDSN"
        TreeNode24.Text = "Define DSN to Database"
        TreeNode25.ImageKey = "CATNew.ico"
        TreeNode25.Name = "StartMonitor"
        TreeNode25.Text = "Start CAT Monitor"
        TreeNode26.ImageKey = "TOOLS1.ICO"
        TreeNode26.Name = "SysTools"
        TreeNode26.Text = "System Tools"
        TreeNode27.ImageKey = "user.ico"
        TreeNode27.Name = "ListUsers"
        TreeNode27.Text = "Add/Change Identity details"
        TreeNode28.ImageKey = "KEY.ICO"
        TreeNode28.Name = "UserOTPDetails"
        TreeNode28.Text = "Identity OTP Details"
        TreeNode29.Checked = True
        TreeNode29.ImageKey = "users.ico"
        TreeNode29.Name = "UsersMan"
        TreeNode29.Text = "Identity Manager"
        TreeNode30.ImageKey = "FILES3.ICO"
        TreeNode30.Name = "EventsManagement"
        TreeNode30.Text = "Events Management"
        TreeNode31.ImageKey = "inifile.ico"
        TreeNode31.Name = "eventsLog"
        TreeNode31.Text = "General Events Log"
        TreeNode32.ImageKey = "SON.ICO"
        TreeNode32.Name = "logonsLog"
        TreeNode32.Text = "Authentication Log"
        TreeNode33.ImageKey = "Workgroup.ico"
        TreeNode33.Name = "EventsMan"
        TreeNode33.Text = "Event Viewer"
        TreeNode34.ImageIndex = 4
        TreeNode34.Name = "RadiusConf"
        TreeNode34.Text = "Configure Radius"
        TreeNode35.ImageKey = "TRAFFIC.ICO"
        TreeNode35.Name = "StartStopRadius"
        TreeNode35.Text = "Start\Stop Radius"
        TreeNode36.Name = "OpenRadiusTxtLogFile"
        TreeNode36.Text = "Open Radius Txt LogFile"
        TreeNode37.ImageKey = "KEYBRD.ICO"
        TreeNode37.Name = "TestRadius"
        TreeNode37.Text = "Test Radius"
        TreeNode38.ImageKey = "otheroptions.ico"
        TreeNode38.Name = "RadiusMan"
        TreeNode38.Text = "Radius Management"
        TreeNode39.ImageKey = "UtilityText.ico"
        TreeNode39.Name = "rptEventsList"
        TreeNode39.Text = "Events List"
        TreeNode40.ImageKey = "UtilityText.ico"
        TreeNode40.Name = "rptUsersList"
        TreeNode40.Text = "Users List"
        TreeNode41.ImageKey = "GRAPH09.ICO"
        TreeNode41.Name = "rptLogonsDistByHoursHist"
        TreeNode41.Text = "Logons  By Hours"
        TreeNode42.ImageKey = "GRAPH01.ICO"
        TreeNode42.Name = "rptEventsByDate"
        TreeNode42.Text = "Events By Date"
        TreeNode43.ImageKey = "NOTE12.ICO"
        TreeNode43.Name = "Reports"
        TreeNode43.Text = "Reports"
        TreeNode44.Name = "About"
        TreeNode44.Text = "About"
        TreeNode45.ImageKey = "TREE.ICO"
        TreeNode45.Name = "AppTree"
        TreeNode45.SelectedImageKey = "CAT1.ico"
        TreeNode45.Text = "Application Tree"
        Me.AppTree.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode45})
        Me.AppTree.SelectedImageIndex = 0
        Me.AppTree.ShowNodeToolTips = True
        Me.AppTree.Size = New System.Drawing.Size(204, 310)
        Me.AppTree.TabIndex = 1
        '
        'SmallImages
        '
        Me.SmallImages.ImageStream = CType(resources.GetObject("SmallImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SmallImages.TransparentColor = System.Drawing.Color.Transparent
        Me.SmallImages.Images.SetKeyName(0, "CAT1.ico")
        Me.SmallImages.Images.SetKeyName(1, "inifile.ico")
        Me.SmallImages.Images.SetKeyName(2, "user.ico")
        Me.SmallImages.Images.SetKeyName(3, "users.ico")
        Me.SmallImages.Images.SetKeyName(4, "otheroptions.ico")
        Me.SmallImages.Images.SetKeyName(5, "TOOLS1.ICO")
        Me.SmallImages.Images.SetKeyName(6, "Workgroup.ico")
        Me.SmallImages.Images.SetKeyName(7, "install.ico")
        Me.SmallImages.Images.SetKeyName(8, "TREE.ICO")
        Me.SmallImages.Images.SetKeyName(9, "COMUNITY.ICO")
        Me.SmallImages.Images.SetKeyName(10, "CRACKER.ICO")
        Me.SmallImages.Images.SetKeyName(11, "DATA2.ICO")
        Me.SmallImages.Images.SetKeyName(12, "DATA.ICO")
        Me.SmallImages.Images.SetKeyName(13, "INFO4.ICO")
        Me.SmallImages.Images.SetKeyName(14, "INSTALL.ICO")
        Me.SmallImages.Images.SetKeyName(15, "KEY.ICO")
        Me.SmallImages.Images.SetKeyName(16, "KEYBOARD.ICO")
        Me.SmallImages.Images.SetKeyName(17, "KEYS2.ICO")
        Me.SmallImages.Images.SetKeyName(18, "Setup.ico")
        Me.SmallImages.Images.SetKeyName(19, "SON.ICO")
        Me.SmallImages.Images.SetKeyName(20, "fonfont.ico")
        Me.SmallImages.Images.SetKeyName(21, "fonfile.ico")
        Me.SmallImages.Images.SetKeyName(22, "inifile.ico")
        Me.SmallImages.Images.SetKeyName(23, "internetconnection.ico")
        Me.SmallImages.Images.SetKeyName(24, "NOTE12.ICO")
        Me.SmallImages.Images.SetKeyName(25, "GRAPH01.ICO")
        Me.SmallImages.Images.SetKeyName(26, "GRAPH09.ICO")
        Me.SmallImages.Images.SetKeyName(27, "GRAPH11.ICO")
        Me.SmallImages.Images.SetKeyName(28, "UtilityText.ico")
        Me.SmallImages.Images.SetKeyName(29, "MAN2.ICO")
        Me.SmallImages.Images.SetKeyName(30, "KEYBRD.ICO")
        Me.SmallImages.Images.SetKeyName(31, "TRAFFIC.ICO")
        Me.SmallImages.Images.SetKeyName(32, "FILES3.ICO")
        Me.SmallImages.Images.SetKeyName(33, "CATNew.ico")
        Me.SmallImages.Images.SetKeyName(34, "PublishToWebHS.png")
        Me.SmallImages.Images.SetKeyName(35, "MessageQueuing.ico")
        Me.SmallImages.Images.SetKeyName(36, "cellphone.ico")
        '
        'MyPanel
        '
        Me.MyPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MyPanel.Location = New System.Drawing.Point(234, 61)
        Me.MyPanel.Name = "MyPanel"
        Me.MyPanel.Size = New System.Drawing.Size(332, 309)
        Me.MyPanel.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.backNode, Me.forwardNode, Me.expandAll, Me.ToolStripSeparator3, Me.Locate, Me.ResetSelection, Me.ToolStripSeparator4, Me.Clear, Me.AddUser, Me.IdentityActions, Me.EnableQuickLocate})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(580, 25)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'backNode
        '
        Me.backNode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.backNode.Image = CType(resources.GetObject("backNode.Image"), System.Drawing.Image)
        Me.backNode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.backNode.Name = "backNode"
        Me.backNode.Size = New System.Drawing.Size(23, 22)
        Me.backNode.Tag = "A"
        Me.backNode.Text = "ToolStripButton1"
        Me.backNode.ToolTipText = "Move up"
        '
        'forwardNode
        '
        Me.forwardNode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.forwardNode.Image = CType(resources.GetObject("forwardNode.Image"), System.Drawing.Image)
        Me.forwardNode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.forwardNode.Name = "forwardNode"
        Me.forwardNode.Size = New System.Drawing.Size(23, 22)
        Me.forwardNode.Tag = "A"
        Me.forwardNode.Text = "ToolStripButton1"
        Me.forwardNode.ToolTipText = "Move down"
        '
        'expandAll
        '
        Me.expandAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.expandAll.Image = CType(resources.GetObject("expandAll.Image"), System.Drawing.Image)
        Me.expandAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.expandAll.Name = "expandAll"
        Me.expandAll.Size = New System.Drawing.Size(23, 22)
        Me.expandAll.Tag = "A"
        Me.expandAll.Text = "ToolStripButton1"
        Me.expandAll.ToolTipText = "Expand all tree nodes"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator3.Tag = "A"
        '
        'Locate
        '
        Me.Locate.Image = CType(resources.GetObject("Locate.Image"), System.Drawing.Image)
        Me.Locate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Locate.Name = "Locate"
        Me.Locate.Size = New System.Drawing.Size(51, 22)
        Me.Locate.Text = "Filter"
        Me.Locate.ToolTipText = "Open the Filter form"
        Me.Locate.Visible = False
        '
        'ResetSelection
        '
        Me.ResetSelection.Image = CType(resources.GetObject("ResetSelection.Image"), System.Drawing.Image)
        Me.ResetSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ResetSelection.Name = "ResetSelection"
        Me.ResetSelection.Size = New System.Drawing.Size(101, 22)
        Me.ResetSelection.Text = "Reset Selection"
        Me.ResetSelection.ToolTipText = "Reset Selection and show all records"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'Clear
        '
        Me.Clear.Image = CType(resources.GetObject("Clear.Image"), System.Drawing.Image)
        Me.Clear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Clear.Name = "Clear"
        Me.Clear.Size = New System.Drawing.Size(52, 22)
        Me.Clear.Text = "Clear"
        Me.Clear.ToolTipText = "Clear"
        '
        'AddUser
        '
        Me.AddUser.Image = CType(resources.GetObject("AddUser.Image"), System.Drawing.Image)
        Me.AddUser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddUser.Name = "AddUser"
        Me.AddUser.Size = New System.Drawing.Size(87, 22)
        Me.AddUser.Text = "Add Identity"
        Me.AddUser.ToolTipText = "Add new Identity"
        '
        'IdentityActions
        '
        Me.IdentityActions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateIdentityToolStripMenuItem, Me.ChangeSeedToolStripMenuItem, Me.ClearDataEntryFieldsToolStripMenuItem, Me.ToolStripSeparator2, Me.RemoveIdentityToolStripMenuItem, Me.DisableIdentityToolStripMenuItem, Me.EnableToolStripMenuItem, Me.DeploySelectedIdentitiesBySMSToolStripMenuItem, Me.DeploySelectedIdentitiesByEmailToolStripMenuItem, Me.SetPasswordTypeToSelectedIdsToolStripMenuItem})
        Me.IdentityActions.Image = CType(resources.GetObject("IdentityActions.Image"), System.Drawing.Image)
        Me.IdentityActions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IdentityActions.Name = "IdentityActions"
        Me.IdentityActions.Size = New System.Drawing.Size(112, 22)
        Me.IdentityActions.Text = "Identity Actions"
        Me.IdentityActions.ToolTipText = "Identity Actions"
        '
        'UpdateIdentityToolStripMenuItem
        '
        Me.UpdateIdentityToolStripMenuItem.Image = CType(resources.GetObject("UpdateIdentityToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UpdateIdentityToolStripMenuItem.Name = "UpdateIdentityToolStripMenuItem"
        Me.UpdateIdentityToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.UpdateIdentityToolStripMenuItem.Text = "Update"
        '
        'ChangeSeedToolStripMenuItem
        '
        Me.ChangeSeedToolStripMenuItem.Image = CType(resources.GetObject("ChangeSeedToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ChangeSeedToolStripMenuItem.Name = "ChangeSeedToolStripMenuItem"
        Me.ChangeSeedToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.ChangeSeedToolStripMenuItem.Text = "Change seed"
        '
        'ClearDataEntryFieldsToolStripMenuItem
        '
        Me.ClearDataEntryFieldsToolStripMenuItem.Image = CType(resources.GetObject("ClearDataEntryFieldsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ClearDataEntryFieldsToolStripMenuItem.Name = "ClearDataEntryFieldsToolStripMenuItem"
        Me.ClearDataEntryFieldsToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.ClearDataEntryFieldsToolStripMenuItem.Text = "Clear data entry fields"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(238, 6)
        '
        'RemoveIdentityToolStripMenuItem
        '
        Me.RemoveIdentityToolStripMenuItem.Image = CType(resources.GetObject("RemoveIdentityToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveIdentityToolStripMenuItem.Name = "RemoveIdentityToolStripMenuItem"
        Me.RemoveIdentityToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.RemoveIdentityToolStripMenuItem.Text = "Remove Selected Identities"
        '
        'DisableIdentityToolStripMenuItem
        '
        Me.DisableIdentityToolStripMenuItem.Image = CType(resources.GetObject("DisableIdentityToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DisableIdentityToolStripMenuItem.Name = "DisableIdentityToolStripMenuItem"
        Me.DisableIdentityToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.DisableIdentityToolStripMenuItem.Text = "Disable Selected Identities"
        '
        'EnableToolStripMenuItem
        '
        Me.EnableToolStripMenuItem.Image = CType(resources.GetObject("EnableToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EnableToolStripMenuItem.Name = "EnableToolStripMenuItem"
        Me.EnableToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.EnableToolStripMenuItem.Text = "Enable Selected Identities"
        '
        'DeploySelectedIdentitiesBySMSToolStripMenuItem
        '
        Me.DeploySelectedIdentitiesBySMSToolStripMenuItem.Image = CType(resources.GetObject("DeploySelectedIdentitiesBySMSToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeploySelectedIdentitiesBySMSToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.DeploySelectedIdentitiesBySMSToolStripMenuItem.Name = "DeploySelectedIdentitiesBySMSToolStripMenuItem"
        Me.DeploySelectedIdentitiesBySMSToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.DeploySelectedIdentitiesBySMSToolStripMenuItem.Text = "Deploy Selected Identities by SMS"
        '
        'DeploySelectedIdentitiesByEmailToolStripMenuItem
        '
        Me.DeploySelectedIdentitiesByEmailToolStripMenuItem.Image = CType(resources.GetObject("DeploySelectedIdentitiesByEmailToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeploySelectedIdentitiesByEmailToolStripMenuItem.Name = "DeploySelectedIdentitiesByEmailToolStripMenuItem"
        Me.DeploySelectedIdentitiesByEmailToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.DeploySelectedIdentitiesByEmailToolStripMenuItem.Text = "Deploy Selected Identities by Email"
        '
        'EnableQuickLocate
        '
        Me.EnableQuickLocate.Image = CType(resources.GetObject("EnableQuickLocate.Image"), System.Drawing.Image)
        Me.EnableQuickLocate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EnableQuickLocate.Name = "EnableQuickLocate"
        Me.EnableQuickLocate.Size = New System.Drawing.Size(123, 20)
        Me.EnableQuickLocate.Text = "Enable Quick Locate"
        Me.EnableQuickLocate.ToolTipText = "Enable Quick Locate in LoginName and FullName columns"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'DisableUser
        '
        Me.DisableUser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DisableUser.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DisableUser.Name = "DisableUser"
        Me.DisableUser.Size = New System.Drawing.Size(23, 22)
        Me.DisableUser.Text = "ToolStripButton1"
        Me.DisableUser.ToolTipText = "Disable existing user"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem1, Me.SupportToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        Me.HelpToolStripMenuItem1.Size = New System.Drawing.Size(112, 22)
        Me.HelpToolStripMenuItem1.Text = "Help"
        '
        'SupportToolStripMenuItem
        '
        Me.SupportToolStripMenuItem.Name = "SupportToolStripMenuItem"
        Me.SupportToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.SupportToolStripMenuItem.Text = "Support"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(112, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(580, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SetPasswordTypeToSelectedIdsToolStripMenuItem
        '
        Me.SetPasswordTypeToSelectedIdsToolStripMenuItem.Name = "SetPasswordTypeToSelectedIdsToolStripMenuItem"
        Me.SetPasswordTypeToSelectedIdsToolStripMenuItem.Size = New System.Drawing.Size(241, 22)
        Me.SetPasswordTypeToSelectedIdsToolStripMenuItem.Text = "Set Password Type to Selected Ids"
        '
        'frmMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 389)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MyPanel)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.AppTree)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMainForm"
        Me.Text = "CAT Server Management System"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AppTree As System.Windows.Forms.TreeView
    Friend WithEvents MyPanel As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents SmallImages As System.Windows.Forms.ImageList
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Locate As System.Windows.Forms.ToolStripButton
    Friend WithEvents Clear As System.Windows.Forms.ToolStripButton
    Friend WithEvents AddUser As System.Windows.Forms.ToolStripButton
    Friend WithEvents DisableUser As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents backNode As System.Windows.Forms.ToolStripButton
    Friend WithEvents forwardNode As System.Windows.Forms.ToolStripButton
    Friend WithEvents expandAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ResetSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents SupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IdentityActions As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents RemoveIdentityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateIdentityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableIdentityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeSeedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeploySelectedIdentitiesBySMSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableQuickLocate As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeploySelectedIdentitiesByEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearDataEntryFieldsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetPasswordTypeToSelectedIdsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
