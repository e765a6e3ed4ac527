<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myConfigureADAutoSync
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(myConfigureADAutoSync))
        Me.Activate_PB = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NextSyncAt_Txt = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.UseOtherID_RB = New System.Windows.Forms.RadioButton()
        Me.UseCurrent_RB = New System.Windows.Forms.RadioButton()
        Me.Path_PB = New System.Windows.Forms.Button()
        Me.DisableMissing_Chk = New System.Windows.Forms.CheckBox()
        Me.NumOfRegUsers_Txt = New System.Windows.Forms.TextBox()
        Me.MaxUsers_Txt = New System.Windows.Forms.TextBox()
        Me.ClearLastSel_PB = New System.Windows.Forms.Button()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Import_PB = New System.Windows.Forms.Button()
        Me.Show_PB = New System.Windows.Forms.Button()
        Me.pbClearAdvancedFilter = New System.Windows.Forms.Button()
        Me.SaveSettings_PB = New System.Windows.Forms.Button()
        Me.RemoveMissingIDs_Chk = New System.Windows.Forms.CheckBox()
        Me.pbExpandTree = New System.Windows.Forms.Button()
        Me.pbExecuteSelection = New System.Windows.Forms.Button()
        Me.pbLocateSelection = New System.Windows.Forms.Button()
        Me.pbResetTree = New System.Windows.Forms.Button()
        Me.ckUseExactNames = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Retype_Txt = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ADPassword_Txt = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ADUserID_Txt = New System.Windows.Forms.TextBox()
        Me.ImportType_PD = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ADPath_Txt = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ExtendedLog_Chk = New System.Windows.Forms.CheckBox()
        Me.UnLockedOnly_Chk = New System.Windows.Forms.CheckBox()
        Me.EnabledOnly_Chk = New System.Windows.Forms.CheckBox()
        Me.LogPath_Txt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CreatLog_Chk = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.CalcProposed_PB = New System.Windows.Forms.Button()
        Me.ProposedNS_Txt = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.MinutesEvery_PD = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Minutes_RB = New System.Windows.Forms.RadioButton()
        Me.HourlyEvery_PD = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DayHour_PD = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Hourly_RB = New System.Windows.Forms.RadioButton()
        Me.Daily_RB = New System.Windows.Forms.RadioButton()
        Me.WeekDays_PD = New System.Windows.Forms.ComboBox()
        Me.Weekly_RB = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.txtOUsFilterScript = New System.Windows.Forms.TextBox()
        Me.Statuslbl = New System.Windows.Forms.Label()
        Me.ProgBar = New System.Windows.Forms.ProgressBar()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtLocate = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ckEnableManualUpdate = New System.Windows.Forms.CheckBox()
        Me.txtGroupsFilterScript = New System.Windows.Forms.TextBox()
        Me.AdTreeView1 = New CATServerMS.ADTreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.NumOfSelectedIds_Txt = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ADIdsNum_Txt = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CanAdd_Txt = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.ADUsersView = New System.Windows.Forms.DataGridView()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ShowRows_Txt = New System.Windows.Forms.TextBox()
        Me.PBar = New System.Windows.Forms.ProgressBar()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.ADUsersView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Activate_PB
        '
        Me.Activate_PB.Location = New System.Drawing.Point(6, 210)
        Me.Activate_PB.Name = "Activate_PB"
        Me.Activate_PB.Size = New System.Drawing.Size(125, 24)
        Me.Activate_PB.TabIndex = 15
        Me.Activate_PB.Text = "Save && Activate Sync"
        Me.ToolTip1.SetToolTip(Me.Activate_PB, "Change the Automatic Sync status")
        Me.Activate_PB.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(169, 217)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Sync at:"
        '
        'NextSyncAt_Txt
        '
        Me.NextSyncAt_Txt.Location = New System.Drawing.Point(222, 213)
        Me.NextSyncAt_Txt.Name = "NextSyncAt_Txt"
        Me.NextSyncAt_Txt.ReadOnly = True
        Me.NextSyncAt_Txt.Size = New System.Drawing.Size(167, 20)
        Me.NextSyncAt_Txt.TabIndex = 17
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'UseOtherID_RB
        '
        Me.UseOtherID_RB.AutoSize = True
        Me.UseOtherID_RB.Location = New System.Drawing.Point(178, 51)
        Me.UseOtherID_RB.Name = "UseOtherID_RB"
        Me.UseOtherID_RB.Size = New System.Drawing.Size(95, 17)
        Me.UseOtherID_RB.TabIndex = 26
        Me.UseOtherID_RB.TabStop = True
        Me.UseOtherID_RB.Text = "User - User ID:"
        Me.ToolTip1.SetToolTip(Me.UseOtherID_RB, "Use a different user's credentials for the AD Server")
        Me.UseOtherID_RB.UseVisualStyleBackColor = True
        '
        'UseCurrent_RB
        '
        Me.UseCurrent_RB.AutoSize = True
        Me.UseCurrent_RB.Checked = True
        Me.UseCurrent_RB.Location = New System.Drawing.Point(69, 51)
        Me.UseCurrent_RB.Name = "UseCurrent_RB"
        Me.UseCurrent_RB.Size = New System.Drawing.Size(103, 17)
        Me.UseCurrent_RB.TabIndex = 25
        Me.UseCurrent_RB.TabStop = True
        Me.UseCurrent_RB.Text = "Use current user"
        Me.ToolTip1.SetToolTip(Me.UseCurrent_RB, "Use current user credentials at for the AD Server")
        Me.UseCurrent_RB.UseVisualStyleBackColor = True
        '
        'Path_PB
        '
        Me.Path_PB.Location = New System.Drawing.Point(413, 130)
        Me.Path_PB.Name = "Path_PB"
        Me.Path_PB.Size = New System.Drawing.Size(40, 20)
        Me.Path_PB.TabIndex = 3
        Me.Path_PB.Text = "..."
        Me.ToolTip1.SetToolTip(Me.Path_PB, "Find existing Log file")
        Me.Path_PB.UseVisualStyleBackColor = True
        '
        'DisableMissing_Chk
        '
        Me.DisableMissing_Chk.AutoSize = True
        Me.DisableMissing_Chk.Checked = True
        Me.DisableMissing_Chk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DisableMissing_Chk.Enabled = False
        Me.DisableMissing_Chk.Location = New System.Drawing.Point(6, 63)
        Me.DisableMissing_Chk.Name = "DisableMissing_Chk"
        Me.DisableMissing_Chk.Size = New System.Drawing.Size(116, 17)
        Me.DisableMissing_Chk.TabIndex = 34
        Me.DisableMissing_Chk.Text = "Disable Missing Ids"
        Me.ToolTip1.SetToolTip(Me.DisableMissing_Chk, "Disable Identities that were not matched in the import")
        Me.DisableMissing_Chk.UseVisualStyleBackColor = True
        '
        'NumOfRegUsers_Txt
        '
        Me.NumOfRegUsers_Txt.Location = New System.Drawing.Point(240, 19)
        Me.NumOfRegUsers_Txt.Name = "NumOfRegUsers_Txt"
        Me.NumOfRegUsers_Txt.ReadOnly = True
        Me.NumOfRegUsers_Txt.Size = New System.Drawing.Size(97, 20)
        Me.NumOfRegUsers_Txt.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.NumOfRegUsers_Txt, "Number of users allready registered")
        '
        'MaxUsers_Txt
        '
        Me.MaxUsers_Txt.Location = New System.Drawing.Point(72, 19)
        Me.MaxUsers_Txt.Name = "MaxUsers_Txt"
        Me.MaxUsers_Txt.ReadOnly = True
        Me.MaxUsers_Txt.Size = New System.Drawing.Size(90, 20)
        Me.MaxUsers_Txt.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.MaxUsers_Txt, "The number of allowed users is derived from the CAT Key")
        '
        'ClearLastSel_PB
        '
        Me.ClearLastSel_PB.Location = New System.Drawing.Point(12, 204)
        Me.ClearLastSel_PB.Name = "ClearLastSel_PB"
        Me.ClearLastSel_PB.Size = New System.Drawing.Size(120, 26)
        Me.ClearLastSel_PB.TabIndex = 32
        Me.ClearLastSel_PB.Text = "Clear Advanced Filter"
        Me.ToolTip1.SetToolTip(Me.ClearLastSel_PB, "Clear the saved Advanced Selection values")
        Me.ClearLastSel_PB.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(176, 49)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(95, 17)
        Me.RadioButton2.TabIndex = 21
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "User - User ID:"
        Me.ToolTip1.SetToolTip(Me.RadioButton2, "Use a different user's credentials to access AD")
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Checked = True
        Me.RadioButton3.Location = New System.Drawing.Point(67, 49)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(103, 17)
        Me.RadioButton3.TabIndex = 20
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "Use current user"
        Me.ToolTip1.SetToolTip(Me.RadioButton3, "Use the Windows credentials of the user to access AD")
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'Import_PB
        '
        Me.Import_PB.Location = New System.Drawing.Point(445, 204)
        Me.Import_PB.Name = "Import_PB"
        Me.Import_PB.Size = New System.Drawing.Size(96, 26)
        Me.Import_PB.TabIndex = 27
        Me.Import_PB.Text = "Import Identities"
        Me.ToolTip1.SetToolTip(Me.Import_PB, "Import the selected AD Identities")
        Me.Import_PB.UseVisualStyleBackColor = True
        '
        'Show_PB
        '
        Me.Show_PB.Location = New System.Drawing.Point(138, 204)
        Me.Show_PB.Name = "Show_PB"
        Me.Show_PB.Size = New System.Drawing.Size(120, 26)
        Me.Show_PB.TabIndex = 26
        Me.Show_PB.Text = "Show AD Identities"
        Me.ToolTip1.SetToolTip(Me.Show_PB, "Show the selected AD Identities in the table below")
        Me.Show_PB.UseVisualStyleBackColor = True
        '
        'pbClearAdvancedFilter
        '
        Me.pbClearAdvancedFilter.Location = New System.Drawing.Point(6, 150)
        Me.pbClearAdvancedFilter.Name = "pbClearAdvancedFilter"
        Me.pbClearAdvancedFilter.Size = New System.Drawing.Size(125, 24)
        Me.pbClearAdvancedFilter.TabIndex = 33
        Me.pbClearAdvancedFilter.Text = "Clear Advanced Filter"
        Me.ToolTip1.SetToolTip(Me.pbClearAdvancedFilter, "Clear the saved Advanced Selection values")
        Me.pbClearAdvancedFilter.UseVisualStyleBackColor = True
        '
        'SaveSettings_PB
        '
        Me.SaveSettings_PB.Location = New System.Drawing.Point(6, 180)
        Me.SaveSettings_PB.Name = "SaveSettings_PB"
        Me.SaveSettings_PB.Size = New System.Drawing.Size(125, 24)
        Me.SaveSettings_PB.TabIndex = 34
        Me.SaveSettings_PB.Text = "Save Settings"
        Me.ToolTip1.SetToolTip(Me.SaveSettings_PB, "Save the current settings.")
        Me.SaveSettings_PB.UseVisualStyleBackColor = True
        '
        'RemoveMissingIDs_Chk
        '
        Me.RemoveMissingIDs_Chk.AutoSize = True
        Me.RemoveMissingIDs_Chk.Location = New System.Drawing.Point(6, 84)
        Me.RemoveMissingIDs_Chk.Name = "RemoveMissingIDs_Chk"
        Me.RemoveMissingIDs_Chk.Size = New System.Drawing.Size(140, 17)
        Me.RemoveMissingIDs_Chk.TabIndex = 36
        Me.RemoveMissingIDs_Chk.Text = "Delete Missing Identities"
        Me.ToolTip1.SetToolTip(Me.RemoveMissingIDs_Chk, "Choose to Delete Identities that were not found in the Import")
        Me.RemoveMissingIDs_Chk.UseVisualStyleBackColor = True
        '
        'pbExpandTree
        '
        Me.pbExpandTree.Location = New System.Drawing.Point(249, 11)
        Me.pbExpandTree.Name = "pbExpandTree"
        Me.pbExpandTree.Size = New System.Drawing.Size(132, 23)
        Me.pbExpandTree.TabIndex = 65
        Me.pbExpandTree.Text = "Expand Tree"
        Me.ToolTip1.SetToolTip(Me.pbExpandTree, "Expandall the tree nodes")
        Me.pbExpandTree.UseVisualStyleBackColor = True
        '
        'pbExecuteSelection
        '
        Me.pbExecuteSelection.Location = New System.Drawing.Point(18, 11)
        Me.pbExecuteSelection.Name = "pbExecuteSelection"
        Me.pbExecuteSelection.Size = New System.Drawing.Size(104, 23)
        Me.pbExecuteSelection.TabIndex = 64
        Me.pbExecuteSelection.Text = "Load AD Tree"
        Me.ToolTip1.SetToolTip(Me.pbExecuteSelection, "Load the tree from Active Directory")
        Me.pbExecuteSelection.UseVisualStyleBackColor = True
        '
        'pbLocateSelection
        '
        Me.pbLocateSelection.Location = New System.Drawing.Point(384, 50)
        Me.pbLocateSelection.Name = "pbLocateSelection"
        Me.pbLocateSelection.Size = New System.Drawing.Size(134, 23)
        Me.pbLocateSelection.TabIndex = 54
        Me.pbLocateSelection.Text = "Locate selection"
        Me.ToolTip1.SetToolTip(Me.pbLocateSelection, "Execute the Filters selection ")
        Me.pbLocateSelection.UseVisualStyleBackColor = True
        '
        'pbResetTree
        '
        Me.pbResetTree.Location = New System.Drawing.Point(398, 360)
        Me.pbResetTree.Name = "pbResetTree"
        Me.pbResetTree.Size = New System.Drawing.Size(140, 23)
        Me.pbResetTree.TabIndex = 59
        Me.pbResetTree.Text = "Reset Selection"
        Me.ToolTip1.SetToolTip(Me.pbResetTree, "Reset the tree selections")
        Me.pbResetTree.UseVisualStyleBackColor = True
        '
        'ckUseExactNames
        '
        Me.ckUseExactNames.AutoSize = True
        Me.ckUseExactNames.Checked = True
        Me.ckUseExactNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckUseExactNames.Location = New System.Drawing.Point(384, 27)
        Me.ckUseExactNames.Name = "ckUseExactNames"
        Me.ckUseExactNames.Size = New System.Drawing.Size(110, 17)
        Me.ckUseExactNames.TabIndex = 56
        Me.ckUseExactNames.Text = "Use exact Names"
        Me.ToolTip1.SetToolTip(Me.ckUseExactNames, "The deafult is to find even partial matching names")
        Me.ckUseExactNames.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(16, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(559, 552)
        Me.TabControl1.TabIndex = 18
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SaveSettings_PB)
        Me.TabPage1.Controls.Add(Me.pbClearAdvancedFilter)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.NextSyncAt_Txt)
        Me.TabPage1.Controls.Add(Me.Activate_PB)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(551, 526)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Retype_Txt)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.ADPassword_Txt)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.ADUserID_Txt)
        Me.GroupBox1.Controls.Add(Me.UseOtherID_RB)
        Me.GroupBox1.Controls.Add(Me.UseCurrent_RB)
        Me.GroupBox1.Controls.Add(Me.ImportType_PD)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ADPath_Txt)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(532, 118)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Active Directory Path"
        '
        'Retype_Txt
        '
        Me.Retype_Txt.Location = New System.Drawing.Point(425, 79)
        Me.Retype_Txt.Name = "Retype_Txt"
        Me.Retype_Txt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Retype_Txt.Size = New System.Drawing.Size(80, 20)
        Me.Retype_Txt.TabIndex = 31
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(375, 82)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(44, 13)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "Retype:"
        '
        'ADPassword_Txt
        '
        Me.ADPassword_Txt.Location = New System.Drawing.Point(279, 79)
        Me.ADPassword_Txt.Name = "ADPassword_Txt"
        Me.ADPassword_Txt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ADPassword_Txt.Size = New System.Drawing.Size(80, 20)
        Me.ADPassword_Txt.TabIndex = 29
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(214, 79)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 13)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Password:"
        '
        'ADUserID_Txt
        '
        Me.ADUserID_Txt.Location = New System.Drawing.Point(279, 52)
        Me.ADUserID_Txt.Name = "ADUserID_Txt"
        Me.ADUserID_Txt.Size = New System.Drawing.Size(80, 20)
        Me.ADUserID_Txt.TabIndex = 27
        '
        'ImportType_PD
        '
        Me.ImportType_PD.DisplayMember = "0"
        Me.ImportType_PD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ImportType_PD.FormattingEnabled = True
        Me.ImportType_PD.Items.AddRange(New Object() {"Import only New Identities", "Update Exisitng Identities", "Import New and Update exising"})
        Me.ImportType_PD.Location = New System.Drawing.Point(301, 22)
        Me.ImportType_PD.Name = "ImportType_PD"
        Me.ImportType_PD.Size = New System.Drawing.Size(204, 21)
        Me.ImportType_PD.TabIndex = 17
        Me.ImportType_PD.ValueMember = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "AD Path:"
        '
        'ADPath_Txt
        '
        Me.ADPath_Txt.Location = New System.Drawing.Point(69, 22)
        Me.ADPath_Txt.Name = "ADPath_Txt"
        Me.ADPath_Txt.Size = New System.Drawing.Size(226, 20)
        Me.ADPath_Txt.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(551, 526)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Advanced Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RemoveMissingIDs_Chk)
        Me.GroupBox2.Controls.Add(Me.ExtendedLog_Chk)
        Me.GroupBox2.Controls.Add(Me.DisableMissing_Chk)
        Me.GroupBox2.Controls.Add(Me.UnLockedOnly_Chk)
        Me.GroupBox2.Controls.Add(Me.EnabledOnly_Chk)
        Me.GroupBox2.Controls.Add(Me.Path_PB)
        Me.GroupBox2.Controls.Add(Me.LogPath_Txt)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.CreatLog_Chk)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 15)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(532, 206)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        '
        'ExtendedLog_Chk
        '
        Me.ExtendedLog_Chk.AutoSize = True
        Me.ExtendedLog_Chk.Location = New System.Drawing.Point(48, 155)
        Me.ExtendedLog_Chk.Name = "ExtendedLog_Chk"
        Me.ExtendedLog_Chk.Size = New System.Drawing.Size(106, 17)
        Me.ExtendedLog_Chk.TabIndex = 35
        Me.ExtendedLog_Chk.Text = "Extended Loging"
        Me.ExtendedLog_Chk.UseVisualStyleBackColor = True
        '
        'UnLockedOnly_Chk
        '
        Me.UnLockedOnly_Chk.AutoSize = True
        Me.UnLockedOnly_Chk.Location = New System.Drawing.Point(6, 42)
        Me.UnLockedOnly_Chk.Name = "UnLockedOnly_Chk"
        Me.UnLockedOnly_Chk.Size = New System.Drawing.Size(126, 17)
        Me.UnLockedOnly_Chk.TabIndex = 32
        Me.UnLockedOnly_Chk.Text = "Import Unlocked only"
        Me.UnLockedOnly_Chk.UseVisualStyleBackColor = True
        '
        'EnabledOnly_Chk
        '
        Me.EnabledOnly_Chk.AutoSize = True
        Me.EnabledOnly_Chk.Location = New System.Drawing.Point(6, 19)
        Me.EnabledOnly_Chk.Name = "EnabledOnly_Chk"
        Me.EnabledOnly_Chk.Size = New System.Drawing.Size(119, 17)
        Me.EnabledOnly_Chk.TabIndex = 31
        Me.EnabledOnly_Chk.Text = "Import Enabled only"
        Me.EnabledOnly_Chk.UseVisualStyleBackColor = True
        '
        'LogPath_Txt
        '
        Me.LogPath_Txt.Location = New System.Drawing.Point(104, 130)
        Me.LogPath_Txt.Name = "LogPath_Txt"
        Me.LogPath_Txt.Size = New System.Drawing.Size(295, 20)
        Me.LogPath_Txt.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 133)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Log Path:"
        '
        'CreatLog_Chk
        '
        Me.CreatLog_Chk.AutoSize = True
        Me.CreatLog_Chk.Location = New System.Drawing.Point(6, 106)
        Me.CreatLog_Chk.Name = "CreatLog_Chk"
        Me.CreatLog_Chk.Size = New System.Drawing.Size(99, 17)
        Me.CreatLog_Chk.TabIndex = 0
        Me.CreatLog_Chk.Text = "Creat Sync Log"
        Me.CreatLog_Chk.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(551, 526)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Sync Schdule"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblTime)
        Me.GroupBox3.Controls.Add(Me.CalcProposed_PB)
        Me.GroupBox3.Controls.Add(Me.ProposedNS_Txt)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.MinutesEvery_PD)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Minutes_RB)
        Me.GroupBox3.Controls.Add(Me.HourlyEvery_PD)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.DayHour_PD)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Hourly_RB)
        Me.GroupBox3.Controls.Add(Me.Daily_RB)
        Me.GroupBox3.Controls.Add(Me.WeekDays_PD)
        Me.GroupBox3.Controls.Add(Me.Weekly_RB)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 10)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(531, 211)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Sync Schedule"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(281, 62)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(39, 13)
        Me.lblTime.TabIndex = 21
        Me.lblTime.Text = "Label7"
        '
        'CalcProposed_PB
        '
        Me.CalcProposed_PB.Location = New System.Drawing.Point(326, 173)
        Me.CalcProposed_PB.Name = "CalcProposed_PB"
        Me.CalcProposed_PB.Size = New System.Drawing.Size(167, 21)
        Me.CalcProposed_PB.TabIndex = 20
        Me.CalcProposed_PB.Text = "Calculate Proposed next Sync"
        Me.CalcProposed_PB.UseVisualStyleBackColor = True
        '
        'ProposedNS_Txt
        '
        Me.ProposedNS_Txt.Location = New System.Drawing.Point(140, 173)
        Me.ProposedNS_Txt.Name = "ProposedNS_Txt"
        Me.ProposedNS_Txt.ReadOnly = True
        Me.ProposedNS_Txt.Size = New System.Drawing.Size(180, 20)
        Me.ProposedNS_Txt.TabIndex = 19
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(15, 176)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(119, 13)
        Me.Label27.TabIndex = 18
        Me.Label27.Text = "Proposed Next Sync at:"
        '
        'MinutesEvery_PD
        '
        Me.MinutesEvery_PD.FormattingEnabled = True
        Me.MinutesEvery_PD.Location = New System.Drawing.Point(125, 124)
        Me.MinutesEvery_PD.Name = "MinutesEvery_PD"
        Me.MinutesEvery_PD.Size = New System.Drawing.Size(147, 21)
        Me.MinutesEvery_PD.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(86, 127)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "every"
        '
        'Minutes_RB
        '
        Me.Minutes_RB.AutoSize = True
        Me.Minutes_RB.Location = New System.Drawing.Point(19, 125)
        Me.Minutes_RB.Name = "Minutes_RB"
        Me.Minutes_RB.Size = New System.Drawing.Size(62, 17)
        Me.Minutes_RB.TabIndex = 13
        Me.Minutes_RB.Text = "Minutes"
        Me.Minutes_RB.UseVisualStyleBackColor = True
        '
        'HourlyEvery_PD
        '
        Me.HourlyEvery_PD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HourlyEvery_PD.FormattingEnabled = True
        Me.HourlyEvery_PD.Location = New System.Drawing.Point(125, 92)
        Me.HourlyEvery_PD.Name = "HourlyEvery_PD"
        Me.HourlyEvery_PD.Size = New System.Drawing.Size(147, 21)
        Me.HourlyEvery_PD.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(86, 95)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "every"
        '
        'DayHour_PD
        '
        Me.DayHour_PD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DayHour_PD.FormattingEnabled = True
        Me.DayHour_PD.Location = New System.Drawing.Point(125, 59)
        Me.DayHour_PD.Name = "DayHour_PD"
        Me.DayHour_PD.Size = New System.Drawing.Size(147, 21)
        Me.DayHour_PD.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(86, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "at"
        '
        'Hourly_RB
        '
        Me.Hourly_RB.AutoSize = True
        Me.Hourly_RB.Location = New System.Drawing.Point(19, 93)
        Me.Hourly_RB.Name = "Hourly_RB"
        Me.Hourly_RB.Size = New System.Drawing.Size(58, 17)
        Me.Hourly_RB.TabIndex = 6
        Me.Hourly_RB.Text = "Hourly "
        Me.Hourly_RB.UseVisualStyleBackColor = True
        '
        'Daily_RB
        '
        Me.Daily_RB.AutoSize = True
        Me.Daily_RB.Location = New System.Drawing.Point(19, 60)
        Me.Daily_RB.Name = "Daily_RB"
        Me.Daily_RB.Size = New System.Drawing.Size(48, 17)
        Me.Daily_RB.TabIndex = 5
        Me.Daily_RB.Text = "Daily"
        Me.Daily_RB.UseVisualStyleBackColor = True
        '
        'WeekDays_PD
        '
        Me.WeekDays_PD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WeekDays_PD.FormattingEnabled = True
        Me.WeekDays_PD.Location = New System.Drawing.Point(125, 25)
        Me.WeekDays_PD.Name = "WeekDays_PD"
        Me.WeekDays_PD.Size = New System.Drawing.Size(147, 21)
        Me.WeekDays_PD.TabIndex = 2
        '
        'Weekly_RB
        '
        Me.Weekly_RB.AutoSize = True
        Me.Weekly_RB.Checked = True
        Me.Weekly_RB.Location = New System.Drawing.Point(19, 26)
        Me.Weekly_RB.Name = "Weekly_RB"
        Me.Weekly_RB.Size = New System.Drawing.Size(61, 17)
        Me.Weekly_RB.TabIndex = 1
        Me.Weekly_RB.TabStop = True
        Me.Weekly_RB.Text = "Weekly"
        Me.Weekly_RB.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(86, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "every"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.txtOUsFilterScript)
        Me.TabPage4.Controls.Add(Me.pbExpandTree)
        Me.TabPage4.Controls.Add(Me.pbExecuteSelection)
        Me.TabPage4.Controls.Add(Me.Statuslbl)
        Me.TabPage4.Controls.Add(Me.ProgBar)
        Me.TabPage4.Controls.Add(Me.GroupBox6)
        Me.TabPage4.Controls.Add(Me.pbResetTree)
        Me.TabPage4.Controls.Add(Me.ckEnableManualUpdate)
        Me.TabPage4.Controls.Add(Me.txtGroupsFilterScript)
        Me.TabPage4.Controls.Add(Me.AdTreeView1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(551, 526)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Advanced Filtering"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'txtOUsFilterScript
        '
        Me.txtOUsFilterScript.Location = New System.Drawing.Point(12, 462)
        Me.txtOUsFilterScript.Multiline = True
        Me.txtOUsFilterScript.Name = "txtOUsFilterScript"
        Me.txtOUsFilterScript.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOUsFilterScript.Size = New System.Drawing.Size(526, 45)
        Me.txtOUsFilterScript.TabIndex = 66
        '
        'Statuslbl
        '
        Me.Statuslbl.AutoSize = True
        Me.Statuslbl.Location = New System.Drawing.Point(12, 308)
        Me.Statuslbl.Name = "Statuslbl"
        Me.Statuslbl.Size = New System.Drawing.Size(57, 13)
        Me.Statuslbl.TabIndex = 63
        Me.Statuslbl.Text = "Loading...."
        '
        'ProgBar
        '
        Me.ProgBar.Location = New System.Drawing.Point(13, 328)
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Size = New System.Drawing.Size(525, 23)
        Me.ProgBar.TabIndex = 61
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.ckUseExactNames)
        Me.GroupBox6.Controls.Add(Me.pbLocateSelection)
        Me.GroupBox6.Controls.Add(Me.txtLocate)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Location = New System.Drawing.Point(12, 40)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(526, 97)
        Me.GroupBox6.TabIndex = 60
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Locate"
        '
        'txtLocate
        '
        Me.txtLocate.Location = New System.Drawing.Point(6, 52)
        Me.txtLocate.Name = "txtLocate"
        Me.txtLocate.Size = New System.Drawing.Size(363, 20)
        Me.txtLocate.TabIndex = 50
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(239, 13)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "Enter the Group and OUs names separated with ;"
        '
        'ckEnableManualUpdate
        '
        Me.ckEnableManualUpdate.AutoSize = True
        Me.ckEnableManualUpdate.Location = New System.Drawing.Point(12, 364)
        Me.ckEnableManualUpdate.Name = "ckEnableManualUpdate"
        Me.ckEnableManualUpdate.Size = New System.Drawing.Size(150, 17)
        Me.ckEnableManualUpdate.TabIndex = 57
        Me.ckEnableManualUpdate.Text = "Enable manual script entry"
        Me.ckEnableManualUpdate.UseVisualStyleBackColor = True
        '
        'txtGroupsFilterScript
        '
        Me.txtGroupsFilterScript.Enabled = False
        Me.txtGroupsFilterScript.Location = New System.Drawing.Point(12, 388)
        Me.txtGroupsFilterScript.Multiline = True
        Me.txtGroupsFilterScript.Name = "txtGroupsFilterScript"
        Me.txtGroupsFilterScript.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtGroupsFilterScript.Size = New System.Drawing.Size(526, 68)
        Me.txtGroupsFilterScript.TabIndex = 56
        '
        'AdTreeView1
        '
        Me.AdTreeView1.CheckBoxes = True
        Me.AdTreeView1.HotTracking = True
        Me.AdTreeView1.ImageIndex = 0
        Me.AdTreeView1.ImageList = Me.ImageList1
        Me.AdTreeView1.Location = New System.Drawing.Point(13, 143)
        Me.AdTreeView1.Name = "AdTreeView1"
        Me.AdTreeView1.SelectedImageIndex = 0
        Me.AdTreeView1.ShowNodeToolTips = True
        Me.AdTreeView1.Size = New System.Drawing.Size(525, 162)
        Me.AdTreeView1.TabIndex = 62
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "UserImage")
        Me.ImageList1.Images.SetKeyName(1, "GroupImage")
        Me.ImageList1.Images.SetKeyName(2, "RootImage")
        Me.ImageList1.Images.SetKeyName(3, "ContainerImage")
        Me.ImageList1.Images.SetKeyName(4, "OrgImage")
        Me.ImageList1.Images.SetKeyName(5, "LoopError")
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.NumOfRegUsers_Txt)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.NumOfSelectedIds_Txt)
        Me.GroupBox4.Controls.Add(Me.MaxUsers_Txt)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.ADIdsNum_Txt)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.CanAdd_Txt)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 117)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(532, 78)
        Me.GroupBox4.TabIndex = 38
        Me.GroupBox4.TabStop = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Max Users:"
        '
        'NumOfSelectedIds_Txt
        '
        Me.NumOfSelectedIds_Txt.BackColor = System.Drawing.SystemColors.Control
        Me.NumOfSelectedIds_Txt.Location = New System.Drawing.Point(414, 45)
        Me.NumOfSelectedIds_Txt.Name = "NumOfSelectedIds_Txt"
        Me.NumOfSelectedIds_Txt.ReadOnly = True
        Me.NumOfSelectedIds_Txt.Size = New System.Drawing.Size(110, 20)
        Me.NumOfSelectedIds_Txt.TabIndex = 37
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(266, 50)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(132, 13)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "Num of selected Identities:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(174, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(61, 13)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Registered:"
        '
        'ADIdsNum_Txt
        '
        Me.ADIdsNum_Txt.BackColor = System.Drawing.SystemColors.Control
        Me.ADIdsNum_Txt.Location = New System.Drawing.Point(124, 45)
        Me.ADIdsNum_Txt.Name = "ADIdsNum_Txt"
        Me.ADIdsNum_Txt.ReadOnly = True
        Me.ADIdsNum_Txt.Size = New System.Drawing.Size(111, 20)
        Me.ADIdsNum_Txt.TabIndex = 35
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(11, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(107, 13)
        Me.Label16.TabIndex = 34
        Me.Label16.Text = "Num of AD Identities:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(347, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 13)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "Can Import:"
        '
        'CanAdd_Txt
        '
        Me.CanAdd_Txt.AcceptsReturn = True
        Me.CanAdd_Txt.Location = New System.Drawing.Point(414, 19)
        Me.CanAdd_Txt.Name = "CanAdd_Txt"
        Me.CanAdd_Txt.ReadOnly = True
        Me.CanAdd_Txt.Size = New System.Drawing.Size(110, 20)
        Me.CanAdd_Txt.TabIndex = 16
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(281, 243)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(226, 13)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "If you don't select all Identities will be imported."
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TextBox1)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.TextBox2)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.TextBox3)
        Me.GroupBox5.Controls.Add(Me.RadioButton2)
        Me.GroupBox5.Controls.Add(Me.RadioButton3)
        Me.GroupBox5.Controls.Add(Me.ComboBox3)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.TextBox4)
        Me.GroupBox5.Location = New System.Drawing.Point(9, 2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(532, 109)
        Me.GroupBox5.TabIndex = 24
        Me.GroupBox5.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(423, 76)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox1.Size = New System.Drawing.Size(80, 20)
        Me.TextBox1.TabIndex = 26
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(373, 79)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 13)
        Me.Label19.TabIndex = 25
        Me.Label19.Text = "Retype:"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(275, 76)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox2.Size = New System.Drawing.Size(80, 20)
        Me.TextBox2.TabIndex = 24
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(213, 79)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(56, 13)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "Password:"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(275, 50)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(80, 20)
        Me.TextBox3.TabIndex = 22
        '
        'ComboBox3
        '
        Me.ComboBox3.DisplayMember = "0"
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"Import only New Identities", "Update Exisitng Identities", "Import New and Update exising"})
        Me.ComboBox3.Location = New System.Drawing.Point(299, 19)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(204, 21)
        Me.ComboBox3.TabIndex = 17
        Me.ComboBox3.ValueMember = "0"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(5, 22)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(50, 13)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "AD Path:"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(67, 19)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(226, 20)
        Me.TextBox4.TabIndex = 0
        '
        'ADUsersView
        '
        Me.ADUsersView.AllowUserToAddRows = False
        Me.ADUsersView.AllowUserToDeleteRows = False
        Me.ADUsersView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ADUsersView.Location = New System.Drawing.Point(9, 271)
        Me.ADUsersView.Name = "ADUsersView"
        Me.ADUsersView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ADUsersView.Size = New System.Drawing.Size(532, 191)
        Me.ADUsersView.TabIndex = 30
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(375, 211)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(53, 13)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "AD users."
        '
        'ShowRows_Txt
        '
        Me.ShowRows_Txt.Location = New System.Drawing.Point(326, 207)
        Me.ShowRows_Txt.Name = "ShowRows_Txt"
        Me.ShowRows_Txt.Size = New System.Drawing.Size(43, 20)
        Me.ShowRows_Txt.TabIndex = 7
        Me.ShowRows_Txt.Text = "100"
        '
        'PBar
        '
        Me.PBar.Location = New System.Drawing.Point(9, 468)
        Me.PBar.Name = "PBar"
        Me.PBar.Size = New System.Drawing.Size(532, 17)
        Me.PBar.TabIndex = 29
        Me.PBar.Visible = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(264, 211)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(56, 13)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "Show first:"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(9, 243)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(258, 13)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "Use the Mouse to select the Identities to be imported."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(358, 13)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "Notice - The result of selecting OUs and Groups is the Intersection Subset "
        '
        'myConfigureADAutoSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "myADConfigureAutoSync"
        Me.Size = New System.Drawing.Size(583, 576)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.ADUsersView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Activate_PB As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents NextSyncAt_Txt As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ADPassword_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ADUserID_Txt As System.Windows.Forms.TextBox
    Friend WithEvents UseOtherID_RB As System.Windows.Forms.RadioButton
    Friend WithEvents UseCurrent_RB As System.Windows.Forms.RadioButton
    Friend WithEvents ImportType_PD As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ADPath_Txt As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Path_PB As System.Windows.Forms.Button
    Friend WithEvents LogPath_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CreatLog_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents HourlyEvery_PD As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DayHour_PD As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Hourly_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Daily_RB As System.Windows.Forms.RadioButton
    Friend WithEvents WeekDays_PD As System.Windows.Forms.ComboBox
    Friend WithEvents Weekly_RB As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DisableMissing_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents UnLockedOnly_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents EnabledOnly_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents Retype_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents MinutesEvery_PD As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Minutes_RB As System.Windows.Forms.RadioButton
    Friend WithEvents ExtendedLog_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents NumOfRegUsers_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents NumOfSelectedIds_Txt As System.Windows.Forms.TextBox
    Friend WithEvents MaxUsers_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ADIdsNum_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CanAdd_Txt As System.Windows.Forms.TextBox
    Friend WithEvents ClearLastSel_PB As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Import_PB As System.Windows.Forms.Button
    Friend WithEvents ADUsersView As System.Windows.Forms.DataGridView
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Show_PB As System.Windows.Forms.Button
    Friend WithEvents ShowRows_Txt As System.Windows.Forms.TextBox
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ProposedNS_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents pbClearAdvancedFilter As System.Windows.Forms.Button
    Friend WithEvents CalcProposed_PB As System.Windows.Forms.Button
    Friend WithEvents SaveSettings_PB As System.Windows.Forms.Button
    Friend WithEvents RemoveMissingIDs_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents pbExpandTree As System.Windows.Forms.Button
    Friend WithEvents pbExecuteSelection As System.Windows.Forms.Button
    Friend WithEvents Statuslbl As System.Windows.Forms.Label
    Friend WithEvents ProgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents pbLocateSelection As System.Windows.Forms.Button
    Friend WithEvents txtLocate As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pbResetTree As System.Windows.Forms.Button
    Friend WithEvents ckEnableManualUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents txtGroupsFilterScript As System.Windows.Forms.TextBox
    Friend WithEvents AdTreeView1 As CATServerMS.ADTreeView
    Friend WithEvents ckUseExactNames As System.Windows.Forms.CheckBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents txtOUsFilterScript As System.Windows.Forms.TextBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label7 As System.Windows.Forms.Label

End Class
