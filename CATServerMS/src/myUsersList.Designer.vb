<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myUsersList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(myUsersList))
        Me.UsersView1 = New System.Windows.Forms.DataGridView()
        Me.UserDetailsGroupBox = New System.Windows.Forms.GroupBox()
        Me.pdUserType = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ckOnFixedPassword = New System.Windows.Forms.CheckBox()
        Me.pdOrgUnit = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CellularType_PD = New System.Windows.Forms.ComboBox()
        Me.ckSMSEnabled = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CellularNo_Txt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ExpirationDate_Dt = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ckEnabled = New System.Windows.Forms.CheckBox()
        Me.PW_Txt = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Password_Txt = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtFullName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLoginName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UserID_Txt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoveIdentityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableIdentityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnableIdentityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeployUsingSMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeployUsingEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.UsersView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UserDetailsGroupBox.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UsersView1
        '
        Me.UsersView1.AllowUserToAddRows = False
        Me.UsersView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.UsersView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.UsersView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.UsersView1.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.UsersView1.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.UsersView1, "UsersView1")
        Me.UsersView1.Name = "UsersView1"
        Me.UsersView1.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.UsersView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        '
        'UserDetailsGroupBox
        '
        Me.UserDetailsGroupBox.Controls.Add(Me.pdUserType)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label15)
        Me.UserDetailsGroupBox.Controls.Add(Me.ckOnFixedPassword)
        Me.UserDetailsGroupBox.Controls.Add(Me.pdOrgUnit)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label14)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label10)
        Me.UserDetailsGroupBox.Controls.Add(Me.CellularType_PD)
        Me.UserDetailsGroupBox.Controls.Add(Me.ckSMSEnabled)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label5)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label11)
        Me.UserDetailsGroupBox.Controls.Add(Me.CellularNo_Txt)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label4)
        Me.UserDetailsGroupBox.Controls.Add(Me.txtComment)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label9)
        Me.UserDetailsGroupBox.Controls.Add(Me.txtEmail)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label8)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label7)
        Me.UserDetailsGroupBox.Controls.Add(Me.ExpirationDate_Dt)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label6)
        Me.UserDetailsGroupBox.Controls.Add(Me.ckEnabled)
        Me.UserDetailsGroupBox.Controls.Add(Me.PW_Txt)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label13)
        Me.UserDetailsGroupBox.Controls.Add(Me.Password_Txt)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label12)
        Me.UserDetailsGroupBox.Controls.Add(Me.txtFullName)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label3)
        Me.UserDetailsGroupBox.Controls.Add(Me.txtLoginName)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label2)
        Me.UserDetailsGroupBox.Controls.Add(Me.UserID_Txt)
        Me.UserDetailsGroupBox.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.UserDetailsGroupBox, "UserDetailsGroupBox")
        Me.UserDetailsGroupBox.Name = "UserDetailsGroupBox"
        Me.UserDetailsGroupBox.TabStop = False
        '
        'pdUserType
        '
        Me.pdUserType.FormattingEnabled = True
        Me.pdUserType.Items.AddRange(New Object() {resources.GetString("pdUserType.Items"), resources.GetString("pdUserType.Items1"), resources.GetString("pdUserType.Items2")})
        resources.ApplyResources(Me.pdUserType, "pdUserType")
        Me.pdUserType.Name = "pdUserType"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'ckOnFixedPassword
        '
        resources.ApplyResources(Me.ckOnFixedPassword, "ckOnFixedPassword")
        Me.ckOnFixedPassword.Name = "ckOnFixedPassword"
        Me.ckOnFixedPassword.Tag = "OnFixedPassword"
        Me.ckOnFixedPassword.UseVisualStyleBackColor = True
        '
        'pdOrgUnit
        '
        Me.pdOrgUnit.FormattingEnabled = True
        resources.ApplyResources(Me.pdOrgUnit, "pdOrgUnit")
        Me.pdOrgUnit.Name = "pdOrgUnit"
        Me.pdOrgUnit.Tag = "OrgUnit"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'CellularType_PD
        '
        Me.CellularType_PD.FormattingEnabled = True
        resources.ApplyResources(Me.CellularType_PD, "CellularType_PD")
        Me.CellularType_PD.Name = "CellularType_PD"
        Me.CellularType_PD.Tag = "CellularType"
        '
        'ckSMSEnabled
        '
        resources.ApplyResources(Me.ckSMSEnabled, "ckSMSEnabled")
        Me.ckSMSEnabled.Name = "ckSMSEnabled"
        Me.ckSMSEnabled.Tag = "SMSEnabled"
        Me.ckSMSEnabled.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'CellularNo_Txt
        '
        resources.ApplyResources(Me.CellularNo_Txt, "CellularNo_Txt")
        Me.CellularNo_Txt.Name = "CellularNo_Txt"
        Me.CellularNo_Txt.Tag = "SMSNumber"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtComment
        '
        resources.ApplyResources(Me.txtComment, "txtComment")
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Tag = "Comment"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtEmail
        '
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Tag = "Email"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'ExpirationDate_Dt
        '
        Me.ExpirationDate_Dt.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.ExpirationDate_Dt, "ExpirationDate_Dt")
        Me.ExpirationDate_Dt.Name = "ExpirationDate_Dt"
        Me.ExpirationDate_Dt.Tag = "ExpirationDate"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'ckEnabled
        '
        resources.ApplyResources(Me.ckEnabled, "ckEnabled")
        Me.ckEnabled.Checked = True
        Me.ckEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckEnabled.Name = "ckEnabled"
        Me.ckEnabled.Tag = "Enabled"
        Me.ckEnabled.UseVisualStyleBackColor = True
        '
        'PW_Txt
        '
        Me.PW_Txt.AcceptsTab = True
        resources.ApplyResources(Me.PW_Txt, "PW_Txt")
        Me.PW_Txt.Name = "PW_Txt"
        Me.PW_Txt.Tag = ""
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Password_Txt
        '
        resources.ApplyResources(Me.Password_Txt, "Password_Txt")
        Me.Password_Txt.Name = "Password_Txt"
        Me.Password_Txt.Tag = ""
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtFullName
        '
        resources.ApplyResources(Me.txtFullName, "txtFullName")
        Me.txtFullName.Name = "txtFullName"
        Me.txtFullName.Tag = "FullName"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtLoginName
        '
        resources.ApplyResources(Me.txtLoginName, "txtLoginName")
        Me.txtLoginName.Name = "txtLoginName"
        Me.txtLoginName.Tag = "LoginName"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'UserID_Txt
        '
        resources.ApplyResources(Me.UserID_Txt, "UserID_Txt")
        Me.UserID_Txt.Name = "UserID_Txt"
        Me.UserID_Txt.ReadOnly = True
        Me.UserID_Txt.Tag = "UserID"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveIdentityToolStripMenuItem, Me.DisableIdentityToolStripMenuItem, Me.EnableIdentityToolStripMenuItem, Me.DeployUsingSMSToolStripMenuItem, Me.DeployUsingEmailToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'RemoveIdentityToolStripMenuItem
        '
        Me.RemoveIdentityToolStripMenuItem.Name = "RemoveIdentityToolStripMenuItem"
        resources.ApplyResources(Me.RemoveIdentityToolStripMenuItem, "RemoveIdentityToolStripMenuItem")
        '
        'DisableIdentityToolStripMenuItem
        '
        Me.DisableIdentityToolStripMenuItem.Name = "DisableIdentityToolStripMenuItem"
        resources.ApplyResources(Me.DisableIdentityToolStripMenuItem, "DisableIdentityToolStripMenuItem")
        '
        'EnableIdentityToolStripMenuItem
        '
        Me.EnableIdentityToolStripMenuItem.Name = "EnableIdentityToolStripMenuItem"
        resources.ApplyResources(Me.EnableIdentityToolStripMenuItem, "EnableIdentityToolStripMenuItem")
        '
        'DeployUsingSMSToolStripMenuItem
        '
        Me.DeployUsingSMSToolStripMenuItem.Name = "DeployUsingSMSToolStripMenuItem"
        resources.ApplyResources(Me.DeployUsingSMSToolStripMenuItem, "DeployUsingSMSToolStripMenuItem")
        '
        'DeployUsingEmailToolStripMenuItem
        '
        Me.DeployUsingEmailToolStripMenuItem.Name = "DeployUsingEmailToolStripMenuItem"
        resources.ApplyResources(Me.DeployUsingEmailToolStripMenuItem, "DeployUsingEmailToolStripMenuItem")
        '
        'myUsersList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UserDetailsGroupBox)
        Me.Controls.Add(Me.UsersView1)
        Me.Name = "myUsersList"
        CType(Me.UsersView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UserDetailsGroupBox.ResumeLayout(False)
        Me.UserDetailsGroupBox.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsersView1 As System.Windows.Forms.DataGridView
    Friend WithEvents UserDetailsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents UserID_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLoginName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PW_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Password_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtFullName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ckEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ExpirationDate_Dt As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ckSMSEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CellularNo_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pdOrgUnit As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CellularType_PD As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ckOnFixedPassword As System.Windows.Forms.CheckBox
    Friend WithEvents pdUserType As System.Windows.Forms.ComboBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RemoveIdentityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableIdentityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnableIdentityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeployUsingSMSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeployUsingEmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
