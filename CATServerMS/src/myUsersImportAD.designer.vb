<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myUsersImportAD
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(myUsersImportAD))
        Me.FullNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpirationDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoginNameToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.myPopupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LoginNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CellularNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CellularTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrganizationUnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ClearLastSel_PB = New System.Windows.Forms.Button()
        Me.UseOtherID_RB = New System.Windows.Forms.RadioButton()
        Me.UseCurrent_RB = New System.Windows.Forms.RadioButton()
        Me.NumOfRegUsers_Txt = New System.Windows.Forms.TextBox()
        Me.MaxUsers_Txt = New System.Windows.Forms.TextBox()
        Me.Import_PB = New System.Windows.Forms.Button()
        Me.Show_PB = New System.Windows.Forms.Button()
        Me.DisableMissing_Chk = New System.Windows.Forms.CheckBox()
        Me.RemoveMissingIDs_Chk = New System.Windows.Forms.CheckBox()
        Me.pbResetTree = New System.Windows.Forms.Button()
        Me.pbExecuteSelection = New System.Windows.Forms.Button()
        Me.pbExpandTree = New System.Windows.Forms.Button()
        Me.pbLocateSelection = New System.Windows.Forms.Button()
        Me.ShowUsers_PB = New System.Windows.Forms.Button()
        Me.ckEnableManualUpdate = New System.Windows.Forms.CheckBox()
        Me.ckUseExactNames = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ckUseADSyncFilter1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumOfSelectedIds_Txt = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ADIdsNum_Txt = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CanAdd_Txt = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Retype_Txt = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ADPassword_Txt = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ADUserID_Txt = New System.Windows.Forms.TextBox()
        Me.ImportType_PD = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ADPath_Txt = New System.Windows.Forms.TextBox()
        Me.ADUsersView = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ShowRows_Txt = New System.Windows.Forms.TextBox()
        Me.PBar = New System.Windows.Forms.ProgressBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ExtendedLog_Chk = New System.Windows.Forms.CheckBox()
        Me.ImportFromDate_dt = New System.Windows.Forms.DateTimePicker()
        Me.ImportFromDateFlag_Chk = New System.Windows.Forms.CheckBox()
        Me.UnLockedOnly_Chk = New System.Windows.Forms.CheckBox()
        Me.EnabledOnly_Chk = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ImportLog_Lst = New System.Windows.Forms.ListBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.txtOUsFilterScript = New System.Windows.Forms.TextBox()
        Me.ckUseADSyncFilter = New System.Windows.Forms.CheckBox()
        Me.Statuslbl = New System.Windows.Forms.Label()
        Me.ProgBar = New System.Windows.Forms.ProgressBar()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtLocate = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtGroupsFilterScript = New System.Windows.Forms.TextBox()
        Me.AdTreeView1 = New ADTreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.myPopupMenu.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ADUsersView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'FullNameToolStripMenuItem
        '
        Me.FullNameToolStripMenuItem.Name = "FullNameToolStripMenuItem"
        Me.FullNameToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.FullNameToolStripMenuItem.Text = "FullName"
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        Me.EmailToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.EmailToolStripMenuItem.Text = "Email"
        '
        'ExpirationDateToolStripMenuItem
        '
        Me.ExpirationDateToolStripMenuItem.Name = "ExpirationDateToolStripMenuItem"
        Me.ExpirationDateToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ExpirationDateToolStripMenuItem.Text = "ExpirationDate"
        '
        'LoginNameToolStripMenuItem1
        '
        Me.LoginNameToolStripMenuItem1.Name = "LoginNameToolStripMenuItem1"
        Me.LoginNameToolStripMenuItem1.Size = New System.Drawing.Size(157, 22)
        Me.LoginNameToolStripMenuItem1.Text = "LoginName"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'myPopupMenu
        '
        Me.myPopupMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoginNameToolStripMenuItem, Me.RemoveColumnToolStripMenuItem})
        Me.myPopupMenu.Name = "myPopupMenu"
        Me.myPopupMenu.Size = New System.Drawing.Size(172, 48)
        '
        'LoginNameToolStripMenuItem
        '
        Me.LoginNameToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoginNameToolStripMenuItem1, Me.FullNameToolStripMenuItem, Me.EmailToolStripMenuItem, Me.ExpirationDateToolStripMenuItem, Me.EnabledToolStripMenuItem, Me.CellularNumberToolStripMenuItem, Me.CellularTypeToolStripMenuItem, Me.OrganizationUnitToolStripMenuItem, Me.CommentToolStripMenuItem})
        Me.LoginNameToolStripMenuItem.Name = "LoginNameToolStripMenuItem"
        Me.LoginNameToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.LoginNameToolStripMenuItem.Text = "Select Column Name"
        '
        'EnabledToolStripMenuItem
        '
        Me.EnabledToolStripMenuItem.Name = "EnabledToolStripMenuItem"
        Me.EnabledToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.EnabledToolStripMenuItem.Text = "Enabled"
        '
        'CellularNumberToolStripMenuItem
        '
        Me.CellularNumberToolStripMenuItem.Name = "CellularNumberToolStripMenuItem"
        Me.CellularNumberToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.CellularNumberToolStripMenuItem.Text = "CellularNo"
        '
        'CellularTypeToolStripMenuItem
        '
        Me.CellularTypeToolStripMenuItem.Name = "CellularTypeToolStripMenuItem"
        Me.CellularTypeToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.CellularTypeToolStripMenuItem.Text = "CellularType"
        '
        'OrganizationUnitToolStripMenuItem
        '
        Me.OrganizationUnitToolStripMenuItem.Name = "OrganizationUnitToolStripMenuItem"
        Me.OrganizationUnitToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.OrganizationUnitToolStripMenuItem.Text = "Organization Unit"
        '
        'CommentToolStripMenuItem
        '
        Me.CommentToolStripMenuItem.Name = "CommentToolStripMenuItem"
        Me.CommentToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.CommentToolStripMenuItem.Text = "Comment"
        '
        'RemoveColumnToolStripMenuItem
        '
        Me.RemoveColumnToolStripMenuItem.Name = "RemoveColumnToolStripMenuItem"
        Me.RemoveColumnToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.RemoveColumnToolStripMenuItem.Text = "Remove Column"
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
        'UseOtherID_RB
        '
        Me.UseOtherID_RB.AutoSize = True
        Me.UseOtherID_RB.Location = New System.Drawing.Point(116, 61)
        Me.UseOtherID_RB.Name = "UseOtherID_RB"
        Me.UseOtherID_RB.Size = New System.Drawing.Size(95, 17)
        Me.UseOtherID_RB.TabIndex = 21
        Me.UseOtherID_RB.TabStop = True
        Me.UseOtherID_RB.Text = "User - User ID:"
        Me.ToolTip1.SetToolTip(Me.UseOtherID_RB, "Use a different user's credentials to access AD")
        Me.UseOtherID_RB.UseVisualStyleBackColor = True
        '
        'UseCurrent_RB
        '
        Me.UseCurrent_RB.AutoSize = True
        Me.UseCurrent_RB.Checked = True
        Me.UseCurrent_RB.Location = New System.Drawing.Point(8, 60)
        Me.UseCurrent_RB.Name = "UseCurrent_RB"
        Me.UseCurrent_RB.Size = New System.Drawing.Size(103, 17)
        Me.UseCurrent_RB.TabIndex = 20
        Me.UseCurrent_RB.TabStop = True
        Me.UseCurrent_RB.Text = "Use current user"
        Me.ToolTip1.SetToolTip(Me.UseCurrent_RB, "Use the Windows credentials of the user to access AD")
        Me.UseCurrent_RB.UseVisualStyleBackColor = True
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
        'DisableMissing_Chk
        '
        Me.DisableMissing_Chk.AutoSize = True
        Me.DisableMissing_Chk.Location = New System.Drawing.Point(17, 19)
        Me.DisableMissing_Chk.Name = "DisableMissing_Chk"
        Me.DisableMissing_Chk.Size = New System.Drawing.Size(116, 17)
        Me.DisableMissing_Chk.TabIndex = 30
        Me.DisableMissing_Chk.Text = "Disable Missing Ids"
        Me.ToolTip1.SetToolTip(Me.DisableMissing_Chk, "Disable Identities that were not matched in the import")
        Me.DisableMissing_Chk.UseVisualStyleBackColor = True
        '
        'RemoveMissingIDs_Chk
        '
        Me.RemoveMissingIDs_Chk.AutoSize = True
        Me.RemoveMissingIDs_Chk.Location = New System.Drawing.Point(17, 43)
        Me.RemoveMissingIDs_Chk.Name = "RemoveMissingIDs_Chk"
        Me.RemoveMissingIDs_Chk.Size = New System.Drawing.Size(140, 17)
        Me.RemoveMissingIDs_Chk.TabIndex = 32
        Me.RemoveMissingIDs_Chk.Text = "Delete Missing Identities"
        Me.ToolTip1.SetToolTip(Me.RemoveMissingIDs_Chk, "Choose to Delete Identities that were not found in the Import")
        Me.RemoveMissingIDs_Chk.UseVisualStyleBackColor = True
        '
        'pbResetTree
        '
        Me.pbResetTree.Location = New System.Drawing.Point(392, 365)
        Me.pbResetTree.Name = "pbResetTree"
        Me.pbResetTree.Size = New System.Drawing.Size(140, 23)
        Me.pbResetTree.TabIndex = 47
        Me.pbResetTree.Text = "Reset Selection"
        Me.ToolTip1.SetToolTip(Me.pbResetTree, "Reset the tree selections")
        Me.pbResetTree.UseVisualStyleBackColor = True
        '
        'pbExecuteSelection
        '
        Me.pbExecuteSelection.Location = New System.Drawing.Point(12, 16)
        Me.pbExecuteSelection.Name = "pbExecuteSelection"
        Me.pbExecuteSelection.Size = New System.Drawing.Size(104, 23)
        Me.pbExecuteSelection.TabIndex = 53
        Me.pbExecuteSelection.Text = "Load AD Tree"
        Me.ToolTip1.SetToolTip(Me.pbExecuteSelection, "Load the tree from Active Directory")
        Me.pbExecuteSelection.UseVisualStyleBackColor = True
        '
        'pbExpandTree
        '
        Me.pbExpandTree.Location = New System.Drawing.Point(295, 16)
        Me.pbExpandTree.Name = "pbExpandTree"
        Me.pbExpandTree.Size = New System.Drawing.Size(80, 23)
        Me.pbExpandTree.TabIndex = 54
        Me.pbExpandTree.Text = "Expand Tree"
        Me.ToolTip1.SetToolTip(Me.pbExpandTree, "Expandall the tree nodes")
        Me.pbExpandTree.UseVisualStyleBackColor = True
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
        'ShowUsers_PB
        '
        Me.ShowUsers_PB.Location = New System.Drawing.Point(390, 17)
        Me.ShowUsers_PB.Name = "ShowUsers_PB"
        Me.ShowUsers_PB.Size = New System.Drawing.Size(134, 23)
        Me.ShowUsers_PB.TabIndex = 36
        Me.ShowUsers_PB.Text = "Show Users"
        Me.ToolTip1.SetToolTip(Me.ShowUsers_PB, "Show the selected identities in the General tab")
        Me.ShowUsers_PB.UseVisualStyleBackColor = True
        '
        'ckEnableManualUpdate
        '
        Me.ckEnableManualUpdate.AutoSize = True
        Me.ckEnableManualUpdate.Location = New System.Drawing.Point(6, 369)
        Me.ckEnableManualUpdate.Name = "ckEnableManualUpdate"
        Me.ckEnableManualUpdate.Size = New System.Drawing.Size(150, 17)
        Me.ckEnableManualUpdate.TabIndex = 30
        Me.ckEnableManualUpdate.Text = "Enable manual script entry"
        Me.ToolTip1.SetToolTip(Me.ckEnableManualUpdate, "Show the generated Filter string and allow manual entry")
        Me.ckEnableManualUpdate.UseVisualStyleBackColor = True
        '
        'ckUseExactNames
        '
        Me.ckUseExactNames.AutoSize = True
        Me.ckUseExactNames.Checked = True
        Me.ckUseExactNames.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckUseExactNames.Location = New System.Drawing.Point(384, 27)
        Me.ckUseExactNames.Name = "ckUseExactNames"
        Me.ckUseExactNames.Size = New System.Drawing.Size(110, 17)
        Me.ckUseExactNames.TabIndex = 55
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
        Me.TabControl1.Location = New System.Drawing.Point(16, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(562, 544)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ckUseADSyncFilter1)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.ClearLastSel_PB)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.Import_PB)
        Me.TabPage1.Controls.Add(Me.ADUsersView)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Show_PB)
        Me.TabPage1.Controls.Add(Me.ShowRows_Txt)
        Me.TabPage1.Controls.Add(Me.PBar)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(554, 518)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ckUseADSyncFilter1
        '
        Me.ckUseADSyncFilter1.AutoSize = True
        Me.ckUseADSyncFilter1.Checked = True
        Me.ckUseADSyncFilter1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckUseADSyncFilter1.Location = New System.Drawing.Point(138, 181)
        Me.ckUseADSyncFilter1.Name = "ckUseADSyncFilter1"
        Me.ckUseADSyncFilter1.Size = New System.Drawing.Size(112, 17)
        Me.ckUseADSyncFilter1.TabIndex = 56
        Me.ckUseADSyncFilter1.Text = "Use AD Sync filter"
        Me.ckUseADSyncFilter1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.NumOfRegUsers_Txt)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.NumOfSelectedIds_Txt)
        Me.GroupBox3.Controls.Add(Me.MaxUsers_Txt)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.ADIdsNum_Txt)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.CanAdd_Txt)
        Me.GroupBox3.Location = New System.Drawing.Point(9, 100)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(532, 78)
        Me.GroupBox3.TabIndex = 38
        Me.GroupBox3.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Max Users:"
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
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(266, 50)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(132, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Num of selected Identities:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(174, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Registered:"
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
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 13)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Num of AD Identities:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(347, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Can Import:"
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
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(281, 243)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(226, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "If you don't select all Identities will be imported."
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
        Me.GroupBox1.Location = New System.Drawing.Point(9, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(532, 95)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        '
        'Retype_Txt
        '
        Me.Retype_Txt.Location = New System.Drawing.Point(414, 60)
        Me.Retype_Txt.Name = "Retype_Txt"
        Me.Retype_Txt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Retype_Txt.Size = New System.Drawing.Size(110, 20)
        Me.Retype_Txt.TabIndex = 26
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(411, 43)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(44, 13)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "Retype:"
        '
        'ADPassword_Txt
        '
        Me.ADPassword_Txt.Location = New System.Drawing.Point(299, 60)
        Me.ADPassword_Txt.Name = "ADPassword_Txt"
        Me.ADPassword_Txt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.ADPassword_Txt.Size = New System.Drawing.Size(109, 20)
        Me.ADPassword_Txt.TabIndex = 24
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(298, 43)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Password:"
        '
        'ADUserID_Txt
        '
        Me.ADUserID_Txt.Location = New System.Drawing.Point(213, 60)
        Me.ADUserID_Txt.Name = "ADUserID_Txt"
        Me.ADUserID_Txt.Size = New System.Drawing.Size(80, 20)
        Me.ADUserID_Txt.TabIndex = 22
        '
        'ImportType_PD
        '
        Me.ImportType_PD.DisplayMember = "0"
        Me.ImportType_PD.FormattingEnabled = True
        Me.ImportType_PD.Items.AddRange(New Object() {"Import only New Identities", "Update Exisitng Identities", "Import New and Update exising"})
        Me.ImportType_PD.Location = New System.Drawing.Point(299, 19)
        Me.ImportType_PD.Name = "ImportType_PD"
        Me.ImportType_PD.Size = New System.Drawing.Size(225, 21)
        Me.ImportType_PD.TabIndex = 17
        Me.ImportType_PD.ValueMember = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "AD Path:"
        '
        'ADPath_Txt
        '
        Me.ADPath_Txt.Location = New System.Drawing.Point(67, 19)
        Me.ADPath_Txt.Name = "ADPath_Txt"
        Me.ADPath_Txt.Size = New System.Drawing.Size(226, 20)
        Me.ADPath_Txt.TabIndex = 0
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
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(375, 211)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "AD users."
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
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(264, 211)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Show first:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 243)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(258, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Use the Mouse to select the Identities to be imported."
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(554, 518)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Advanced Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RemoveMissingIDs_Chk)
        Me.GroupBox2.Controls.Add(Me.ExtendedLog_Chk)
        Me.GroupBox2.Controls.Add(Me.DisableMissing_Chk)
        Me.GroupBox2.Controls.Add(Me.ImportFromDate_dt)
        Me.GroupBox2.Controls.Add(Me.ImportFromDateFlag_Chk)
        Me.GroupBox2.Controls.Add(Me.UnLockedOnly_Chk)
        Me.GroupBox2.Controls.Add(Me.EnabledOnly_Chk)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(542, 171)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        '
        'ExtendedLog_Chk
        '
        Me.ExtendedLog_Chk.AutoSize = True
        Me.ExtendedLog_Chk.Location = New System.Drawing.Point(17, 139)
        Me.ExtendedLog_Chk.Name = "ExtendedLog_Chk"
        Me.ExtendedLog_Chk.Size = New System.Drawing.Size(106, 17)
        Me.ExtendedLog_Chk.TabIndex = 31
        Me.ExtendedLog_Chk.Text = "Extended Loging"
        Me.ExtendedLog_Chk.UseVisualStyleBackColor = True
        '
        'ImportFromDate_dt
        '
        Me.ImportFromDate_dt.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.ImportFromDate_dt.Location = New System.Drawing.Point(198, 112)
        Me.ImportFromDate_dt.Name = "ImportFromDate_dt"
        Me.ImportFromDate_dt.Size = New System.Drawing.Size(100, 20)
        Me.ImportFromDate_dt.TabIndex = 29
        '
        'ImportFromDateFlag_Chk
        '
        Me.ImportFromDateFlag_Chk.AutoSize = True
        Me.ImportFromDateFlag_Chk.Location = New System.Drawing.Point(17, 115)
        Me.ImportFromDateFlag_Chk.Name = "ImportFromDateFlag_Chk"
        Me.ImportFromDateFlag_Chk.Size = New System.Drawing.Size(175, 17)
        Me.ImportFromDateFlag_Chk.TabIndex = 28
        Me.ImportFromDateFlag_Chk.Text = "Import users modified from date:"
        Me.ImportFromDateFlag_Chk.UseVisualStyleBackColor = True
        '
        'UnLockedOnly_Chk
        '
        Me.UnLockedOnly_Chk.AutoSize = True
        Me.UnLockedOnly_Chk.Location = New System.Drawing.Point(17, 91)
        Me.UnLockedOnly_Chk.Name = "UnLockedOnly_Chk"
        Me.UnLockedOnly_Chk.Size = New System.Drawing.Size(126, 17)
        Me.UnLockedOnly_Chk.TabIndex = 27
        Me.UnLockedOnly_Chk.Text = "Import Unlocked only"
        Me.UnLockedOnly_Chk.UseVisualStyleBackColor = True
        '
        'EnabledOnly_Chk
        '
        Me.EnabledOnly_Chk.AutoSize = True
        Me.EnabledOnly_Chk.Location = New System.Drawing.Point(17, 67)
        Me.EnabledOnly_Chk.Name = "EnabledOnly_Chk"
        Me.EnabledOnly_Chk.Size = New System.Drawing.Size(119, 17)
        Me.EnabledOnly_Chk.TabIndex = 26
        Me.EnabledOnly_Chk.Text = "Import Enabled only"
        Me.EnabledOnly_Chk.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.ImportLog_Lst)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(554, 518)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Import/Show Log"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'ImportLog_Lst
        '
        Me.ImportLog_Lst.FormattingEnabled = True
        Me.ImportLog_Lst.HorizontalScrollbar = True
        Me.ImportLog_Lst.Location = New System.Drawing.Point(6, 17)
        Me.ImportLog_Lst.Name = "ImportLog_Lst"
        Me.ImportLog_Lst.Size = New System.Drawing.Size(542, 459)
        Me.ImportLog_Lst.TabIndex = 26
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.txtOUsFilterScript)
        Me.TabPage4.Controls.Add(Me.ckUseADSyncFilter)
        Me.TabPage4.Controls.Add(Me.pbExpandTree)
        Me.TabPage4.Controls.Add(Me.pbExecuteSelection)
        Me.TabPage4.Controls.Add(Me.Statuslbl)
        Me.TabPage4.Controls.Add(Me.ProgBar)
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Controls.Add(Me.pbResetTree)
        Me.TabPage4.Controls.Add(Me.ShowUsers_PB)
        Me.TabPage4.Controls.Add(Me.ckEnableManualUpdate)
        Me.TabPage4.Controls.Add(Me.txtGroupsFilterScript)
        Me.TabPage4.Controls.Add(Me.AdTreeView1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(554, 518)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Advanced Filtering"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'txtOUsFilterScript
        '
        Me.txtOUsFilterScript.Location = New System.Drawing.Point(6, 467)
        Me.txtOUsFilterScript.Multiline = True
        Me.txtOUsFilterScript.Name = "txtOUsFilterScript"
        Me.txtOUsFilterScript.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOUsFilterScript.Size = New System.Drawing.Size(526, 45)
        Me.txtOUsFilterScript.TabIndex = 56
        '
        'ckUseADSyncFilter
        '
        Me.ckUseADSyncFilter.AutoSize = True
        Me.ckUseADSyncFilter.Checked = True
        Me.ckUseADSyncFilter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckUseADSyncFilter.Location = New System.Drawing.Point(123, 21)
        Me.ckUseADSyncFilter.Name = "ckUseADSyncFilter"
        Me.ckUseADSyncFilter.Size = New System.Drawing.Size(112, 17)
        Me.ckUseADSyncFilter.TabIndex = 55
        Me.ckUseADSyncFilter.Text = "Use AD Sync filter"
        Me.ckUseADSyncFilter.UseVisualStyleBackColor = True
        '
        'Statuslbl
        '
        Me.Statuslbl.AutoSize = True
        Me.Statuslbl.Location = New System.Drawing.Point(6, 313)
        Me.Statuslbl.Name = "Statuslbl"
        Me.Statuslbl.Size = New System.Drawing.Size(57, 13)
        Me.Statuslbl.TabIndex = 52
        Me.Statuslbl.Text = "Loading...."
        '
        'ProgBar
        '
        Me.ProgBar.Location = New System.Drawing.Point(7, 333)
        Me.ProgBar.Name = "ProgBar"
        Me.ProgBar.Size = New System.Drawing.Size(525, 23)
        Me.ProgBar.TabIndex = 49
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.ckUseExactNames)
        Me.GroupBox4.Controls.Add(Me.pbLocateSelection)
        Me.GroupBox4.Controls.Add(Me.txtLocate)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 45)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(526, 112)
        Me.GroupBox4.TabIndex = 48
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Locate"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 84)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(358, 13)
        Me.Label12.TabIndex = 56
        Me.Label12.Text = "Notice - The result of selecting OUs and Groups is the Intersection Subset "
        '
        'txtLocate
        '
        Me.txtLocate.Location = New System.Drawing.Point(6, 52)
        Me.txtLocate.Name = "txtLocate"
        Me.txtLocate.Size = New System.Drawing.Size(363, 20)
        Me.txtLocate.TabIndex = 50
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 27)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(239, 13)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "Enter the Group and OUs names separated with ;"
        '
        'txtGroupsFilterScript
        '
        Me.txtGroupsFilterScript.Enabled = False
        Me.txtGroupsFilterScript.Location = New System.Drawing.Point(6, 393)
        Me.txtGroupsFilterScript.Multiline = True
        Me.txtGroupsFilterScript.Name = "txtGroupsFilterScript"
        Me.txtGroupsFilterScript.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtGroupsFilterScript.Size = New System.Drawing.Size(526, 68)
        Me.txtGroupsFilterScript.TabIndex = 29
        '
        'AdTreeView1
        '
        Me.AdTreeView1.CheckBoxes = True
        Me.AdTreeView1.HotTracking = True
        Me.AdTreeView1.ImageIndex = 0
        Me.AdTreeView1.ImageList = Me.ImageList1
        Me.AdTreeView1.Location = New System.Drawing.Point(7, 163)
        Me.AdTreeView1.Name = "AdTreeView1"
        Me.AdTreeView1.SelectedImageIndex = 0
        Me.AdTreeView1.ShowNodeToolTips = True
        Me.AdTreeView1.Size = New System.Drawing.Size(525, 147)
        Me.AdTreeView1.TabIndex = 50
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
        'myUsersImportAD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "myUsersImportAD"
        Me.Size = New System.Drawing.Size(592, 563)
        Me.myPopupMenu.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ADUsersView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FullNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpirationDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoginNameToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents myPopupMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoginNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CellularNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CellularTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrganizationUnitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ClearLastSel_PB As System.Windows.Forms.Button
    Friend WithEvents NumOfSelectedIds_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ADIdsNum_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ADPassword_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ADUserID_Txt As System.Windows.Forms.TextBox
    Friend WithEvents UseOtherID_RB As System.Windows.Forms.RadioButton
    Friend WithEvents UseCurrent_RB As System.Windows.Forms.RadioButton
    Friend WithEvents ImportType_PD As System.Windows.Forms.ComboBox
    Friend WithEvents CanAdd_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NumOfRegUsers_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MaxUsers_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ShowRows_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ADPath_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Import_PB As System.Windows.Forms.Button
    Friend WithEvents ADUsersView As System.Windows.Forms.DataGridView
    Friend WithEvents Show_PB As System.Windows.Forms.Button
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DisableMissing_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents ImportFromDate_dt As System.Windows.Forms.DateTimePicker
    Friend WithEvents ImportFromDateFlag_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents UnLockedOnly_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents EnabledOnly_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents ExtendedLog_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ImportLog_Lst As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Retype_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents RemoveMissingIDs_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents pbExecuteSelection As System.Windows.Forms.Button
    Friend WithEvents txtLocate As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents pbResetTree As System.Windows.Forms.Button
    Friend WithEvents ShowUsers_PB As System.Windows.Forms.Button
    Friend WithEvents ckEnableManualUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents txtGroupsFilterScript As System.Windows.Forms.TextBox
    Friend WithEvents ProgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents AdTreeView1 As ADTreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Statuslbl As System.Windows.Forms.Label
    Friend WithEvents pbExpandTree As System.Windows.Forms.Button
    Friend WithEvents pbLocateSelection As System.Windows.Forms.Button
    Friend WithEvents ckUseADSyncFilter As System.Windows.Forms.CheckBox
    Friend WithEvents ckUseExactNames As System.Windows.Forms.CheckBox
    Friend WithEvents ckUseADSyncFilter1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtOUsFilterScript As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label

End Class
