<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myUsersImportCSV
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
        Me.components = New System.ComponentModel.Container
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.StrRemove_Chk = New System.Windows.Forms.CheckBox
        Me.StrChar_Txt = New System.Windows.Forms.TextBox
        Me.Columns_Txt = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ShowRows_Txt = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Delimiter_Txt = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.IgnoreFirstRow_Chk = New System.Windows.Forms.CheckBox
        Me.CSVFile_PD = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.CSVFile_Txt = New System.Windows.Forms.TextBox
        Me.ImportLog_Lst = New System.Windows.Forms.ListBox
        Me.Show_PB = New System.Windows.Forms.Button
        Me.Import_PB = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.CSVView = New System.Windows.Forms.ListView
        Me.myPopupMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LoginNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoginNameToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.FullNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExpirationDateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CellularNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CellularTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OrganizationUnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CommentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveColumnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label6 = New System.Windows.Forms.Label
        Me.PBar = New System.Windows.Forms.ProgressBar
        Me.GroupBox1.SuspendLayout()
        Me.myPopupMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.StrRemove_Chk)
        Me.GroupBox1.Controls.Add(Me.StrChar_Txt)
        Me.GroupBox1.Controls.Add(Me.Columns_Txt)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.ShowRows_Txt)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Delimiter_Txt)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.IgnoreFirstRow_Chk)
        Me.GroupBox1.Controls.Add(Me.CSVFile_PD)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CSVFile_Txt)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(529, 124)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'StrRemove_Chk
        '
        Me.StrRemove_Chk.AutoSize = True
        Me.StrRemove_Chk.Location = New System.Drawing.Point(14, 89)
        Me.StrRemove_Chk.Name = "StrRemove_Chk"
        Me.StrRemove_Chk.Size = New System.Drawing.Size(147, 17)
        Me.StrRemove_Chk.TabIndex = 13
        Me.StrRemove_Chk.Text = "Remove String character:"
        Me.StrRemove_Chk.UseVisualStyleBackColor = True
        '
        'StrChar_Txt
        '
        Me.StrChar_Txt.Location = New System.Drawing.Point(167, 86)
        Me.StrChar_Txt.MaxLength = 1
        Me.StrChar_Txt.Name = "StrChar_Txt"
        Me.StrChar_Txt.Size = New System.Drawing.Size(19, 20)
        Me.StrChar_Txt.TabIndex = 12
        Me.StrChar_Txt.Text = """"
        '
        'Columns_Txt
        '
        Me.Columns_Txt.Location = New System.Drawing.Point(487, 59)
        Me.Columns_Txt.Name = "Columns_Txt"
        Me.Columns_Txt.Size = New System.Drawing.Size(26, 20)
        Me.Columns_Txt.TabIndex = 10
        Me.Columns_Txt.Text = "5"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(406, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Columns Num:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(362, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "rows."
        '
        'ShowRows_Txt
        '
        Me.ShowRows_Txt.Location = New System.Drawing.Point(313, 59)
        Me.ShowRows_Txt.Name = "ShowRows_Txt"
        Me.ShowRows_Txt.Size = New System.Drawing.Size(43, 20)
        Me.ShowRows_Txt.TabIndex = 7
        Me.ShowRows_Txt.Text = "100"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(251, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Show first:"
        '
        'Delimiter_Txt
        '
        Me.Delimiter_Txt.Location = New System.Drawing.Point(220, 59)
        Me.Delimiter_Txt.MaxLength = 1
        Me.Delimiter_Txt.Name = "Delimiter_Txt"
        Me.Delimiter_Txt.Size = New System.Drawing.Size(25, 20)
        Me.Delimiter_Txt.TabIndex = 5
        Me.Delimiter_Txt.Text = ","
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(115, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Delimiter Character:"
        '
        'IgnoreFirstRow_Chk
        '
        Me.IgnoreFirstRow_Chk.AutoSize = True
        Me.IgnoreFirstRow_Chk.Location = New System.Drawing.Point(14, 61)
        Me.IgnoreFirstRow_Chk.Name = "IgnoreFirstRow_Chk"
        Me.IgnoreFirstRow_Chk.Size = New System.Drawing.Size(95, 17)
        Me.IgnoreFirstRow_Chk.TabIndex = 3
        Me.IgnoreFirstRow_Chk.Text = "Ignore first row"
        Me.IgnoreFirstRow_Chk.UseVisualStyleBackColor = True
        '
        'CSVFile_PD
        '
        Me.CSVFile_PD.Location = New System.Drawing.Point(441, 22)
        Me.CSVFile_PD.Name = "CSVFile_PD"
        Me.CSVFile_PD.Size = New System.Drawing.Size(36, 20)
        Me.CSVFile_PD.TabIndex = 2
        Me.CSVFile_PD.Text = "..."
        Me.CSVFile_PD.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "CSV File:"
        '
        'CSVFile_Txt
        '
        Me.CSVFile_Txt.Location = New System.Drawing.Point(63, 22)
        Me.CSVFile_Txt.Name = "CSVFile_Txt"
        Me.CSVFile_Txt.Size = New System.Drawing.Size(365, 20)
        Me.CSVFile_Txt.TabIndex = 0
        '
        'ImportLog_Lst
        '
        Me.ImportLog_Lst.FormattingEnabled = True
        Me.ImportLog_Lst.Location = New System.Drawing.Point(14, 334)
        Me.ImportLog_Lst.Name = "ImportLog_Lst"
        Me.ImportLog_Lst.Size = New System.Drawing.Size(532, 108)
        Me.ImportLog_Lst.TabIndex = 2
        '
        'Show_PB
        '
        Me.Show_PB.Location = New System.Drawing.Point(14, 143)
        Me.Show_PB.Name = "Show_PB"
        Me.Show_PB.Size = New System.Drawing.Size(73, 24)
        Me.Show_PB.TabIndex = 3
        Me.Show_PB.Text = "Show rows"
        Me.Show_PB.UseVisualStyleBackColor = True
        '
        'Import_PB
        '
        Me.Import_PB.Location = New System.Drawing.Point(93, 143)
        Me.Import_PB.Name = "Import_PB"
        Me.Import_PB.Size = New System.Drawing.Size(73, 24)
        Me.Import_PB.TabIndex = 5
        Me.Import_PB.Text = "Import Data"
        Me.Import_PB.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'CSVView
        '
        Me.CSVView.GridLines = True
        Me.CSVView.Location = New System.Drawing.Point(14, 197)
        Me.CSVView.Name = "CSVView"
        Me.CSVView.Size = New System.Drawing.Size(532, 133)
        Me.CSVView.TabIndex = 6
        Me.CSVView.UseCompatibleStateImageBehavior = False
        Me.CSVView.View = System.Windows.Forms.View.Details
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
        'LoginNameToolStripMenuItem1
        '
        Me.LoginNameToolStripMenuItem1.Name = "LoginNameToolStripMenuItem1"
        Me.LoginNameToolStripMenuItem1.Size = New System.Drawing.Size(157, 22)
        Me.LoginNameToolStripMenuItem1.Text = "LoginName"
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
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 178)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(403, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "With the mouse left button Click on the Columns Header to specify the column name"
        '
        'PBar
        '
        Me.PBar.Location = New System.Drawing.Point(14, 448)
        Me.PBar.Name = "PBar"
        Me.PBar.Size = New System.Drawing.Size(532, 18)
        Me.PBar.TabIndex = 8
        Me.PBar.Visible = False
        '
        'myUsersImportCSV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CSVView)
        Me.Controls.Add(Me.Show_PB)
        Me.Controls.Add(Me.Import_PB)
        Me.Controls.Add(Me.ImportLog_Lst)
        Me.Name = "myUsersImportCSV"
        Me.Size = New System.Drawing.Size(558, 469)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.myPopupMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CSVFile_PD As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CSVFile_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Delimiter_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents IgnoreFirstRow_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ShowRows_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ImportLog_Lst As System.Windows.Forms.ListBox
    Friend WithEvents Show_PB As System.Windows.Forms.Button
    Friend WithEvents Import_PB As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CSVView As System.Windows.Forms.ListView
    Friend WithEvents Columns_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents myPopupMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoginNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoginNameToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FullNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpirationDateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CellularNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CellularTypeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrganizationUnitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar
    Friend WithEvents StrRemove_Chk As System.Windows.Forms.CheckBox
    Friend WithEvents StrChar_Txt As System.Windows.Forms.TextBox

End Class
