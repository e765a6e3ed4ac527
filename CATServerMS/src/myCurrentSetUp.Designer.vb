<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myCurrentSetUp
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

    'The Designer requires this: can be modified in the Designer only.
    'Do not modify with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveLogoPath_PB = New System.Windows.Forms.Button()
        Me.FindLogo_PB = New System.Windows.Forms.Button()
        Me.ADActive_Chk = New System.Windows.Forms.CheckBox()
        Me.ADEnabled_Chk = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.pbGetStats = New System.Windows.Forms.Button()
        Me.PerfTest_PB = New System.Windows.Forms.Button()
        Me.LastMonthNewUsers_Txt = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.NumOfLogonsToday_Txt = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.NumOfEventsToday_Txt = New System.Windows.Forms.TextBox()
        Me.ThisMonthNewUsers_Txt = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.NumOfRegUsers_Txt = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Warning_Txt = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.DaysLeft_Txt = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ExpDate_Txt = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.SystemType_Txt = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.InstallationDate_Txt = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CompanyLogo_Pic = New System.Windows.Forms.PictureBox()
        Me.CompanyLogoPath_Txt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CATKey_Txt = New System.Windows.Forms.TextBox()
        Me.AdminName_Txt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CompanyName_Txt = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ckResetSDWhenViewed = New System.Windows.Forms.CheckBox()
        Me.ckDisableShowSD = New System.Windows.Forms.CheckBox()
        Me.ckADAuthEnabled = New System.Windows.Forms.CheckBox()
        Me.ckCATSMSServiceEnabled = New System.Windows.Forms.CheckBox()
        Me.ckCATDeploymentServiceEnabled = New System.Windows.Forms.CheckBox()
        Me.ckCATASAPIEnabled = New System.Windows.Forms.CheckBox()
        Me.pdTimeGracePlus = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.pdTimeGraceMinus = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.pdOTPLength = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.OTPType_PD = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.MaxTrys_PD = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.MaxUsers_Txt = New System.Windows.Forms.TextBox()
        Me.AppAutoStart_Ck = New System.Windows.Forms.CheckBox()
        Me.UsingFP_Ck = New System.Windows.Forms.CheckBox()
        Me.Radiusis_Txt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.AdminID_Txt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DBType_txt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CurrentDSN_Txt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ckWriteSessionLogLog = New System.Windows.Forms.CheckBox()
        Me.txtFileLocation = New System.Windows.Forms.TextBox()
        Me.pbLocateFile = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.CompanyLogo_Pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SaveLogoPath_PB
        '
        Me.SaveLogoPath_PB.Location = New System.Drawing.Point(504, 118)
        Me.SaveLogoPath_PB.Name = "SaveLogoPath_PB"
        Me.SaveLogoPath_PB.Size = New System.Drawing.Size(88, 20)
        Me.SaveLogoPath_PB.TabIndex = 7
        Me.SaveLogoPath_PB.Text = "Save Changes"
        Me.ToolTip1.SetToolTip(Me.SaveLogoPath_PB, "Save the updated details")
        Me.SaveLogoPath_PB.UseVisualStyleBackColor = True
        '
        'FindLogo_PB
        '
        Me.FindLogo_PB.Location = New System.Drawing.Point(467, 117)
        Me.FindLogo_PB.Name = "FindLogo_PB"
        Me.FindLogo_PB.Size = New System.Drawing.Size(31, 20)
        Me.FindLogo_PB.TabIndex = 6
        Me.FindLogo_PB.Text = "..."
        Me.ToolTip1.SetToolTip(Me.FindLogo_PB, "Locate the company Logo file (jpg)")
        Me.FindLogo_PB.UseVisualStyleBackColor = True
        '
        'ADActive_Chk
        '
        Me.ADActive_Chk.AutoSize = True
        Me.ADActive_Chk.Location = New System.Drawing.Point(376, 215)
        Me.ADActive_Chk.Name = "ADActive_Chk"
        Me.ADActive_Chk.Size = New System.Drawing.Size(125, 17)
        Me.ADActive_Chk.TabIndex = 27
        Me.ADActive_Chk.Text = "AD Sync Suspended"
        Me.ToolTip1.SetToolTip(Me.ADActive_Chk, "The AD Sync is temporaryly suspended")
        Me.ADActive_Chk.UseVisualStyleBackColor = True
        '
        'ADEnabled_Chk
        '
        Me.ADEnabled_Chk.AutoSize = True
        Me.ADEnabled_Chk.Location = New System.Drawing.Point(238, 215)
        Me.ADEnabled_Chk.Name = "ADEnabled_Chk"
        Me.ADEnabled_Chk.Size = New System.Drawing.Size(110, 17)
        Me.ADEnabled_Chk.TabIndex = 26
        Me.ADEnabled_Chk.Text = "AD Sync Enabled"
        Me.ToolTip1.SetToolTip(Me.ADEnabled_Chk, "The AD Sync option is on and available for configuring.")
        Me.ADEnabled_Chk.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(648, 529)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(640, 503)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General Information"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.pbGetStats)
        Me.GroupBox3.Controls.Add(Me.PerfTest_PB)
        Me.GroupBox3.Controls.Add(Me.LastMonthNewUsers_Txt)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.NumOfLogonsToday_Txt)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.NumOfEventsToday_Txt)
        Me.GroupBox3.Controls.Add(Me.ThisMonthNewUsers_Txt)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.NumOfRegUsers_Txt)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 166)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(604, 90)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Statistics"
        '
        'pbGetStats
        '
        Me.pbGetStats.Location = New System.Drawing.Point(380, 19)
        Me.pbGetStats.Name = "pbGetStats"
        Me.pbGetStats.Size = New System.Drawing.Size(123, 21)
        Me.pbGetStats.TabIndex = 22
        Me.pbGetStats.Text = "Get The Statistics"
        Me.pbGetStats.UseVisualStyleBackColor = True
        '
        'PerfTest_PB
        '
        Me.PerfTest_PB.Location = New System.Drawing.Point(391, 60)
        Me.PerfTest_PB.Name = "PerfTest_PB"
        Me.PerfTest_PB.Size = New System.Drawing.Size(123, 21)
        Me.PerfTest_PB.TabIndex = 21
        Me.PerfTest_PB.Text = "Performance Test"
        Me.PerfTest_PB.UseVisualStyleBackColor = True
        Me.PerfTest_PB.Visible = False
        '
        'LastMonthNewUsers_Txt
        '
        Me.LastMonthNewUsers_Txt.Enabled = False
        Me.LastMonthNewUsers_Txt.Location = New System.Drawing.Point(147, 64)
        Me.LastMonthNewUsers_Txt.Name = "LastMonthNewUsers_Txt"
        Me.LastMonthNewUsers_Txt.Size = New System.Drawing.Size(61, 20)
        Me.LastMonthNewUsers_Txt.TabIndex = 20
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(20, 68)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(115, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Last Month New Users"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(214, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Num of Logons Today"
        '
        'NumOfLogonsToday_Txt
        '
        Me.NumOfLogonsToday_Txt.Enabled = False
        Me.NumOfLogonsToday_Txt.Location = New System.Drawing.Point(329, 42)
        Me.NumOfLogonsToday_Txt.Name = "NumOfLogonsToday_Txt"
        Me.NumOfLogonsToday_Txt.Size = New System.Drawing.Size(34, 20)
        Me.NumOfLogonsToday_Txt.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(214, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Num of Events Today"
        '
        'NumOfEventsToday_Txt
        '
        Me.NumOfEventsToday_Txt.Enabled = False
        Me.NumOfEventsToday_Txt.Location = New System.Drawing.Point(329, 19)
        Me.NumOfEventsToday_Txt.Name = "NumOfEventsToday_Txt"
        Me.NumOfEventsToday_Txt.Size = New System.Drawing.Size(34, 20)
        Me.NumOfEventsToday_Txt.TabIndex = 17
        '
        'ThisMonthNewUsers_Txt
        '
        Me.ThisMonthNewUsers_Txt.Enabled = False
        Me.ThisMonthNewUsers_Txt.Location = New System.Drawing.Point(147, 41)
        Me.ThisMonthNewUsers_Txt.Name = "ThisMonthNewUsers_Txt"
        Me.ThisMonthNewUsers_Txt.Size = New System.Drawing.Size(61, 20)
        Me.ThisMonthNewUsers_Txt.TabIndex = 18
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(20, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(115, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "This Month New Users"
        '
        'NumOfRegUsers_Txt
        '
        Me.NumOfRegUsers_Txt.Enabled = False
        Me.NumOfRegUsers_Txt.Location = New System.Drawing.Point(147, 19)
        Me.NumOfRegUsers_Txt.Name = "NumOfRegUsers_Txt"
        Me.NumOfRegUsers_Txt.Size = New System.Drawing.Size(61, 20)
        Me.NumOfRegUsers_Txt.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(128, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Num. of Registered Users"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Warning_Txt)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.DaysLeft_Txt)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.ExpDate_Txt)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.SystemType_Txt)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.SaveLogoPath_PB)
        Me.GroupBox2.Controls.Add(Me.InstallationDate_Txt)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CompanyLogo_Pic)
        Me.GroupBox2.Controls.Add(Me.FindLogo_PB)
        Me.GroupBox2.Controls.Add(Me.CompanyLogoPath_Txt)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.CATKey_Txt)
        Me.GroupBox2.Controls.Add(Me.AdminName_Txt)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.CompanyName_Txt)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(604, 154)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Company Details"
        '
        'Warning_Txt
        '
        Me.Warning_Txt.Location = New System.Drawing.Point(458, 79)
        Me.Warning_Txt.Name = "Warning_Txt"
        Me.Warning_Txt.Size = New System.Drawing.Size(45, 20)
        Me.Warning_Txt.TabIndex = 41
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(455, 63)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(47, 13)
        Me.Label20.TabIndex = 42
        Me.Label20.Text = "Warning"
        '
        'DaysLeft_Txt
        '
        Me.DaysLeft_Txt.Enabled = False
        Me.DaysLeft_Txt.Location = New System.Drawing.Point(410, 79)
        Me.DaysLeft_Txt.Name = "DaysLeft_Txt"
        Me.DaysLeft_Txt.ReadOnly = True
        Me.DaysLeft_Txt.Size = New System.Drawing.Size(45, 20)
        Me.DaysLeft_Txt.TabIndex = 39
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(407, 63)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 13)
        Me.Label19.TabIndex = 40
        Me.Label19.Text = "Days left"
        '
        'ExpDate_Txt
        '
        Me.ExpDate_Txt.Enabled = False
        Me.ExpDate_Txt.Location = New System.Drawing.Point(322, 79)
        Me.ExpDate_Txt.Name = "ExpDate_Txt"
        Me.ExpDate_Txt.ReadOnly = True
        Me.ExpDate_Txt.Size = New System.Drawing.Size(86, 20)
        Me.ExpDate_Txt.TabIndex = 37
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(319, 63)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(79, 13)
        Me.Label18.TabIndex = 38
        Me.Label18.Text = "Expiration Date"
        '
        'SystemType_Txt
        '
        Me.SystemType_Txt.Location = New System.Drawing.Point(20, 118)
        Me.SystemType_Txt.Name = "SystemType_Txt"
        Me.SystemType_Txt.ReadOnly = True
        Me.SystemType_Txt.Size = New System.Drawing.Size(121, 20)
        Me.SystemType_Txt.TabIndex = 3
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(20, 102)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(68, 13)
        Me.Label17.TabIndex = 36
        Me.Label17.Text = "System Type"
        '
        'InstallationDate_Txt
        '
        Me.InstallationDate_Txt.Enabled = False
        Me.InstallationDate_Txt.Location = New System.Drawing.Point(20, 79)
        Me.InstallationDate_Txt.Name = "InstallationDate_Txt"
        Me.InstallationDate_Txt.Size = New System.Drawing.Size(80, 20)
        Me.InstallationDate_Txt.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(20, 63)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(83, 13)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Installation Date"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(107, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "CAT System Key"
        '
        'CompanyLogo_Pic
        '
        Me.CompanyLogo_Pic.Location = New System.Drawing.Point(514, 46)
        Me.CompanyLogo_Pic.Name = "CompanyLogo_Pic"
        Me.CompanyLogo_Pic.Size = New System.Drawing.Size(78, 64)
        Me.CompanyLogo_Pic.TabIndex = 33
        Me.CompanyLogo_Pic.TabStop = False
        '
        'CompanyLogoPath_Txt
        '
        Me.CompanyLogoPath_Txt.Enabled = False
        Me.CompanyLogoPath_Txt.Location = New System.Drawing.Point(151, 118)
        Me.CompanyLogoPath_Txt.Name = "CompanyLogoPath_Txt"
        Me.CompanyLogoPath_Txt.Size = New System.Drawing.Size(302, 20)
        Me.CompanyLogoPath_Txt.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(148, 102)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 13)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Company Logo Path"
        '
        'CATKey_Txt
        '
        Me.CATKey_Txt.Location = New System.Drawing.Point(102, 79)
        Me.CATKey_Txt.Name = "CATKey_Txt"
        Me.CATKey_Txt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.CATKey_Txt.Size = New System.Drawing.Size(218, 20)
        Me.CATKey_Txt.TabIndex = 2
        '
        'AdminName_Txt
        '
        Me.AdminName_Txt.Enabled = False
        Me.AdminName_Txt.Location = New System.Drawing.Point(192, 40)
        Me.AdminName_Txt.Name = "AdminName_Txt"
        Me.AdminName_Txt.Size = New System.Drawing.Size(103, 20)
        Me.AdminName_Txt.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(192, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 13)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Owner Name"
        '
        'CompanyName_Txt
        '
        Me.CompanyName_Txt.Enabled = False
        Me.CompanyName_Txt.Location = New System.Drawing.Point(20, 40)
        Me.CompanyName_Txt.Name = "CompanyName_Txt"
        Me.CompanyName_Txt.Size = New System.Drawing.Size(167, 20)
        Me.CompanyName_Txt.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(20, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(82, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Company Name"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(640, 503)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "System Configuration"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.pbLocateFile)
        Me.GroupBox1.Controls.Add(Me.txtFileLocation)
        Me.GroupBox1.Controls.Add(Me.ckWriteSessionLogLog)
        Me.GroupBox1.Controls.Add(Me.ckResetSDWhenViewed)
        Me.GroupBox1.Controls.Add(Me.ckDisableShowSD)
        Me.GroupBox1.Controls.Add(Me.ckADAuthEnabled)
        Me.GroupBox1.Controls.Add(Me.ckCATSMSServiceEnabled)
        Me.GroupBox1.Controls.Add(Me.ckCATDeploymentServiceEnabled)
        Me.GroupBox1.Controls.Add(Me.ckCATASAPIEnabled)
        Me.GroupBox1.Controls.Add(Me.pdTimeGracePlus)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.pdTimeGraceMinus)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.pdOTPLength)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.OTPType_PD)
        Me.GroupBox1.Controls.Add(Me.ADActive_Chk)
        Me.GroupBox1.Controls.Add(Me.ADEnabled_Chk)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.MaxTrys_PD)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.MaxUsers_Txt)
        Me.GroupBox1.Controls.Add(Me.AppAutoStart_Ck)
        Me.GroupBox1.Controls.Add(Me.UsingFP_Ck)
        Me.GroupBox1.Controls.Add(Me.Radiusis_Txt)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.AdminID_Txt)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.DBType_txt)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CurrentDSN_Txt)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(616, 474)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Setup Details"
        '
        'ckResetSDWhenViewed
        '
        Me.ckResetSDWhenViewed.AutoSize = True
        Me.ckResetSDWhenViewed.Checked = True
        Me.ckResetSDWhenViewed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckResetSDWhenViewed.Location = New System.Drawing.Point(238, 182)
        Me.ckResetSDWhenViewed.Name = "ckResetSDWhenViewed"
        Me.ckResetSDWhenViewed.Size = New System.Drawing.Size(184, 17)
        Me.ckResetSDWhenViewed.TabIndex = 43
        Me.ckResetSDWhenViewed.Text = "Reset Secret Data When Viewed"
        Me.ckResetSDWhenViewed.UseVisualStyleBackColor = True
        '
        'ckDisableShowSD
        '
        Me.ckDisableShowSD.AutoSize = True
        Me.ckDisableShowSD.Location = New System.Drawing.Point(20, 182)
        Me.ckDisableShowSD.Name = "ckDisableShowSD"
        Me.ckDisableShowSD.Size = New System.Drawing.Size(187, 17)
        Me.ckDisableShowSD.TabIndex = 42
        Me.ckDisableShowSD.Text = "Disable Show Secret Data  button"
        Me.ckDisableShowSD.UseVisualStyleBackColor = True
        '
        'ckADAuthEnabled
        '
        Me.ckADAuthEnabled.AutoSize = True
        Me.ckADAuthEnabled.Enabled = False
        Me.ckADAuthEnabled.Location = New System.Drawing.Point(20, 215)
        Me.ckADAuthEnabled.Name = "ckADAuthEnabled"
        Me.ckADAuthEnabled.Size = New System.Drawing.Size(154, 17)
        Me.ckADAuthEnabled.TabIndex = 41
        Me.ckADAuthEnabled.Text = "AD Authentication Enabled"
        Me.ckADAuthEnabled.UseVisualStyleBackColor = True
        '
        'ckCATSMSServiceEnabled
        '
        Me.ckCATSMSServiceEnabled.AutoSize = True
        Me.ckCATSMSServiceEnabled.Enabled = False
        Me.ckCATSMSServiceEnabled.Location = New System.Drawing.Point(20, 276)
        Me.ckCATSMSServiceEnabled.Name = "ckCATSMSServiceEnabled"
        Me.ckCATSMSServiceEnabled.Size = New System.Drawing.Size(204, 17)
        Me.ckCATSMSServiceEnabled.TabIndex = 38
        Me.ckCATSMSServiceEnabled.Text = "Enable SMS Passwords Web Service"
        Me.ckCATSMSServiceEnabled.UseVisualStyleBackColor = True
        '
        'ckCATDeploymentServiceEnabled
        '
        Me.ckCATDeploymentServiceEnabled.AutoSize = True
        Me.ckCATDeploymentServiceEnabled.Enabled = False
        Me.ckCATDeploymentServiceEnabled.Location = New System.Drawing.Point(237, 247)
        Me.ckCATDeploymentServiceEnabled.Name = "ckCATDeploymentServiceEnabled"
        Me.ckCATDeploymentServiceEnabled.Size = New System.Drawing.Size(209, 17)
        Me.ckCATDeploymentServiceEnabled.TabIndex = 37
        Me.ckCATDeploymentServiceEnabled.Text = "SMS CAT Token to deployed identities"
        Me.ckCATDeploymentServiceEnabled.UseVisualStyleBackColor = True
        '
        'ckCATASAPIEnabled
        '
        Me.ckCATASAPIEnabled.AutoSize = True
        Me.ckCATASAPIEnabled.Enabled = False
        Me.ckCATASAPIEnabled.Location = New System.Drawing.Point(20, 247)
        Me.ckCATASAPIEnabled.Name = "ckCATASAPIEnabled"
        Me.ckCATASAPIEnabled.Size = New System.Drawing.Size(190, 17)
        Me.ckCATASAPIEnabled.TabIndex = 36
        Me.ckCATASAPIEnabled.Text = "CAT AS API Web Service enabled"
        Me.ckCATASAPIEnabled.UseVisualStyleBackColor = True
        '
        'pdTimeGracePlus
        '
        Me.pdTimeGracePlus.FormattingEnabled = True
        Me.pdTimeGracePlus.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.pdTimeGracePlus.Location = New System.Drawing.Point(376, 141)
        Me.pdTimeGracePlus.Name = "pdTimeGracePlus"
        Me.pdTimeGracePlus.Size = New System.Drawing.Size(117, 21)
        Me.pdTimeGracePlus.TabIndex = 35
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(267, 144)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(99, 13)
        Me.Label24.TabIndex = 34
        Me.Label24.Text = "Plus grace minutes:"
        '
        'pdTimeGraceMinus
        '
        Me.pdTimeGraceMinus.FormattingEnabled = True
        Me.pdTimeGraceMinus.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.pdTimeGraceMinus.Location = New System.Drawing.Point(151, 141)
        Me.pdTimeGraceMinus.Name = "pdTimeGraceMinus"
        Me.pdTimeGraceMinus.Size = New System.Drawing.Size(99, 21)
        Me.pdTimeGraceMinus.TabIndex = 33
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(20, 144)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(107, 13)
        Me.Label23.TabIndex = 32
        Me.Label23.Text = "Minus grace minutes:"
        '
        'pdOTPLength
        '
        Me.pdOTPLength.FormattingEnabled = True
        Me.pdOTPLength.Location = New System.Drawing.Point(151, 99)
        Me.pdOTPLength.Name = "pdOTPLength"
        Me.pdOTPLength.Size = New System.Drawing.Size(99, 21)
        Me.pdOTPLength.TabIndex = 31
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(20, 102)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(68, 13)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "OTP Length:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(307, 102)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(59, 13)
        Me.Label21.TabIndex = 29
        Me.Label21.Text = "OTP Type:"
        '
        'OTPType_PD
        '
        Me.OTPType_PD.FormattingEnabled = True
        Me.OTPType_PD.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.OTPType_PD.Location = New System.Drawing.Point(376, 99)
        Me.OTPType_PD.Name = "OTPType_PD"
        Me.OTPType_PD.Size = New System.Drawing.Size(117, 21)
        Me.OTPType_PD.TabIndex = 28
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(20, 71)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(85, 13)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "Max Login Tries:"
        '
        'MaxTrys_PD
        '
        Me.MaxTrys_PD.FormattingEnabled = True
        Me.MaxTrys_PD.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.MaxTrys_PD.Location = New System.Drawing.Point(151, 65)
        Me.MaxTrys_PD.Name = "MaxTrys_PD"
        Me.MaxTrys_PD.Size = New System.Drawing.Size(99, 21)
        Me.MaxTrys_PD.TabIndex = 15
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(495, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(97, 13)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "Max Allowed Users"
        '
        'MaxUsers_Txt
        '
        Me.MaxUsers_Txt.Enabled = False
        Me.MaxUsers_Txt.Location = New System.Drawing.Point(499, 32)
        Me.MaxUsers_Txt.Name = "MaxUsers_Txt"
        Me.MaxUsers_Txt.Size = New System.Drawing.Size(97, 20)
        Me.MaxUsers_Txt.TabIndex = 12
        '
        'AppAutoStart_Ck
        '
        Me.AppAutoStart_Ck.AutoSize = True
        Me.AppAutoStart_Ck.Location = New System.Drawing.Point(20, 306)
        Me.AppAutoStart_Ck.Name = "AppAutoStart_Ck"
        Me.AppAutoStart_Ck.Size = New System.Drawing.Size(176, 17)
        Me.AppAutoStart_Ck.TabIndex = 14
        Me.AppAutoStart_Ck.Text = "Start CATMonitor with Windows"
        Me.AppAutoStart_Ck.UseVisualStyleBackColor = True
        '
        'UsingFP_Ck
        '
        Me.UsingFP_Ck.AutoSize = True
        Me.UsingFP_Ck.Enabled = False
        Me.UsingFP_Ck.Location = New System.Drawing.Point(257, 69)
        Me.UsingFP_Ck.Name = "UsingFP_Ck"
        Me.UsingFP_Ck.Size = New System.Drawing.Size(130, 17)
        Me.UsingFP_Ck.TabIndex = 13
        Me.UsingFP_Ck.Text = "Using Fixed Password"
        Me.UsingFP_Ck.UseVisualStyleBackColor = True
        '
        'Radiusis_Txt
        '
        Me.Radiusis_Txt.Enabled = False
        Me.Radiusis_Txt.Location = New System.Drawing.Point(376, 32)
        Me.Radiusis_Txt.Name = "Radiusis_Txt"
        Me.Radiusis_Txt.Size = New System.Drawing.Size(117, 20)
        Me.Radiusis_Txt.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(373, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Radius is"
        '
        'AdminID_Txt
        '
        Me.AdminID_Txt.Enabled = False
        Me.AdminID_Txt.Location = New System.Drawing.Point(257, 32)
        Me.AdminID_Txt.Name = "AdminID_Txt"
        Me.AdminID_Txt.Size = New System.Drawing.Size(109, 20)
        Me.AdminID_Txt.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(256, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Admin ID"
        '
        'DBType_txt
        '
        Me.DBType_txt.Enabled = False
        Me.DBType_txt.Location = New System.Drawing.Point(151, 32)
        Me.DBType_txt.Name = "DBType_txt"
        Me.DBType_txt.Size = New System.Drawing.Size(99, 20)
        Me.DBType_txt.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(148, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Database type"
        '
        'CurrentDSN_Txt
        '
        Me.CurrentDSN_Txt.Enabled = False
        Me.CurrentDSN_Txt.Location = New System.Drawing.Point(20, 32)
        Me.CurrentDSN_Txt.Name = "CurrentDSN_Txt"
        Me.CurrentDSN_Txt.Size = New System.Drawing.Size(119, 20)
        Me.CurrentDSN_Txt.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Current DSN"
        '
        'ckWriteSessionLogLog
        '
        Me.ckWriteSessionLogLog.AutoSize = True
        Me.ckWriteSessionLogLog.Location = New System.Drawing.Point(20, 336)
        Me.ckWriteSessionLogLog.Name = "ckWriteSessionLogLog"
        Me.ckWriteSessionLogLog.Size = New System.Drawing.Size(154, 17)
        Me.ckWriteSessionLogLog.TabIndex = 44
        Me.ckWriteSessionLogLog.Text = "Write Session Log into File:"
        Me.ckWriteSessionLogLog.UseVisualStyleBackColor = True
        '
        'txtFileLocation
        '
        Me.txtFileLocation.Location = New System.Drawing.Point(180, 336)
        Me.txtFileLocation.Name = "txtFileLocation"
        Me.txtFileLocation.Size = New System.Drawing.Size(313, 20)
        Me.txtFileLocation.TabIndex = 45
        '
        'pbLocateFile
        '
        Me.pbLocateFile.Location = New System.Drawing.Point(499, 334)
        Me.pbLocateFile.Name = "pbLocateFile"
        Me.pbLocateFile.Size = New System.Drawing.Size(28, 23)
        Me.pbLocateFile.TabIndex = 46
        Me.pbLocateFile.Text = "..."
        Me.pbLocateFile.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'myCurrentSetUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "myCurrentSetUp"
        Me.Size = New System.Drawing.Size(671, 548)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.CompanyLogo_Pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PerfTest_PB As System.Windows.Forms.Button
    Friend WithEvents LastMonthNewUsers_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents NumOfLogonsToday_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents NumOfEventsToday_Txt As System.Windows.Forms.TextBox
    Friend WithEvents ThisMonthNewUsers_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents NumOfRegUsers_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Warning_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents DaysLeft_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ExpDate_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents SystemType_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents SaveLogoPath_PB As System.Windows.Forms.Button
    Friend WithEvents InstallationDate_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CompanyLogo_Pic As System.Windows.Forms.PictureBox
    Friend WithEvents FindLogo_PB As System.Windows.Forms.Button
    Friend WithEvents CompanyLogoPath_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CATKey_Txt As System.Windows.Forms.TextBox
    Friend WithEvents AdminName_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CompanyName_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ckADAuthEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ckCATSMSServiceEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ckCATDeploymentServiceEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ckCATASAPIEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents pdTimeGracePlus As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents pdTimeGraceMinus As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents pdOTPLength As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents OTPType_PD As System.Windows.Forms.ComboBox
    Friend WithEvents ADActive_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents ADEnabled_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents MaxTrys_PD As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents MaxUsers_Txt As System.Windows.Forms.TextBox
    Friend WithEvents AppAutoStart_Ck As System.Windows.Forms.CheckBox
    Friend WithEvents UsingFP_Ck As System.Windows.Forms.CheckBox
    Friend WithEvents Radiusis_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AdminID_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DBType_txt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CurrentDSN_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ckDisableShowSD As System.Windows.Forms.CheckBox
    Friend WithEvents pbGetStats As System.Windows.Forms.Button
    Friend WithEvents ckResetSDWhenViewed As System.Windows.Forms.CheckBox
    Friend WithEvents pbLocateFile As System.Windows.Forms.Button
    Friend WithEvents txtFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents ckWriteSessionLogLog As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

End Class
