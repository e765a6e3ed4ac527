<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myEventsManagement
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdbAuthenticationLog = New System.Windows.Forms.RadioButton
        Me.rdbGeneralEvents = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.dtToDate = New System.Windows.Forms.DateTimePicker
        Me.rdbDelDates = New System.Windows.Forms.RadioButton
        Me.txtToID = New System.Windows.Forms.TextBox
        Me.rdbDelRows = New System.Windows.Forms.RadioButton
        Me.rdbClearTable = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lstStatistics = New System.Windows.Forms.ListBox
        Me.pbExecute = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbAuthenticationLog)
        Me.GroupBox1.Controls.Add(Me.rdbGeneralEvents)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(398, 84)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the Events Log"
        '
        'rdbAuthenticationLog
        '
        Me.rdbAuthenticationLog.AutoSize = True
        Me.rdbAuthenticationLog.Location = New System.Drawing.Point(18, 52)
        Me.rdbAuthenticationLog.Name = "rdbAuthenticationLog"
        Me.rdbAuthenticationLog.Size = New System.Drawing.Size(114, 17)
        Me.rdbAuthenticationLog.TabIndex = 1
        Me.rdbAuthenticationLog.Text = "Authentication Log"
        Me.rdbAuthenticationLog.UseVisualStyleBackColor = True
        '
        'rdbGeneralEvents
        '
        Me.rdbGeneralEvents.AutoSize = True
        Me.rdbGeneralEvents.Checked = True
        Me.rdbGeneralEvents.Location = New System.Drawing.Point(18, 29)
        Me.rdbGeneralEvents.Name = "rdbGeneralEvents"
        Me.rdbGeneralEvents.Size = New System.Drawing.Size(119, 17)
        Me.rdbGeneralEvents.TabIndex = 0
        Me.rdbGeneralEvents.TabStop = True
        Me.rdbGeneralEvents.Text = "General Events Log"
        Me.rdbGeneralEvents.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dtToDate)
        Me.GroupBox2.Controls.Add(Me.rdbDelDates)
        Me.GroupBox2.Controls.Add(Me.txtToID)
        Me.GroupBox2.Controls.Add(Me.rdbDelRows)
        Me.GroupBox2.Controls.Add(Me.rdbClearTable)
        Me.GroupBox2.Location = New System.Drawing.Point(23, 248)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(398, 114)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Actions"
        '
        'dtToDate
        '
        Me.dtToDate.CustomFormat = "yyyy/MM/dd HH:mm"
        Me.dtToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtToDate.Location = New System.Drawing.Point(211, 73)
        Me.dtToDate.Name = "dtToDate"
        Me.dtToDate.Size = New System.Drawing.Size(176, 20)
        Me.dtToDate.TabIndex = 8
        '
        'rdbDelDates
        '
        Me.rdbDelDates.AutoSize = True
        Me.rdbDelDates.Location = New System.Drawing.Point(18, 75)
        Me.rdbDelDates.Name = "rdbDelDates"
        Me.rdbDelDates.Size = New System.Drawing.Size(140, 17)
        Me.rdbDelDates.TabIndex = 5
        Me.rdbDelDates.TabStop = True
        Me.rdbDelDates.Text = "Delete earlier then Date:"
        Me.rdbDelDates.UseVisualStyleBackColor = True
        '
        'txtToID
        '
        Me.txtToID.Location = New System.Drawing.Point(211, 49)
        Me.txtToID.Name = "txtToID"
        Me.txtToID.Size = New System.Drawing.Size(176, 20)
        Me.txtToID.TabIndex = 2
        '
        'rdbDelRows
        '
        Me.rdbDelRows.AutoSize = True
        Me.rdbDelRows.Location = New System.Drawing.Point(18, 52)
        Me.rdbDelRows.Name = "rdbDelRows"
        Me.rdbDelRows.Size = New System.Drawing.Size(187, 17)
        Me.rdbDelRows.TabIndex = 1
        Me.rdbDelRows.TabStop = True
        Me.rdbDelRows.Text = "Delete Rows from table start to ID:"
        Me.rdbDelRows.UseVisualStyleBackColor = True
        '
        'rdbClearTable
        '
        Me.rdbClearTable.AutoSize = True
        Me.rdbClearTable.Location = New System.Drawing.Point(18, 29)
        Me.rdbClearTable.Name = "rdbClearTable"
        Me.rdbClearTable.Size = New System.Drawing.Size(70, 17)
        Me.rdbClearTable.TabIndex = 0
        Me.rdbClearTable.TabStop = True
        Me.rdbClearTable.Text = "Clear Log"
        Me.rdbClearTable.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lstStatistics)
        Me.GroupBox3.Location = New System.Drawing.Point(23, 93)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(398, 149)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Statistics"
        '
        'lstStatistics
        '
        Me.lstStatistics.FormattingEnabled = True
        Me.lstStatistics.Location = New System.Drawing.Point(18, 19)
        Me.lstStatistics.Name = "lstStatistics"
        Me.lstStatistics.Size = New System.Drawing.Size(369, 121)
        Me.lstStatistics.TabIndex = 0
        '
        'pbExecute
        '
        Me.pbExecute.Location = New System.Drawing.Point(23, 369)
        Me.pbExecute.Name = "pbExecute"
        Me.pbExecute.Size = New System.Drawing.Size(75, 23)
        Me.pbExecute.TabIndex = 4
        Me.pbExecute.Text = "Execute"
        Me.pbExecute.UseVisualStyleBackColor = True
        '
        'myEventsManagement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pbExecute)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "myEventsManagement"
        Me.Size = New System.Drawing.Size(435, 405)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbGeneralEvents As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAuthenticationLog As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbClearTable As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstStatistics As System.Windows.Forms.ListBox
    Friend WithEvents rdbDelDates As System.Windows.Forms.RadioButton
    Friend WithEvents txtToID As System.Windows.Forms.TextBox
    Friend WithEvents rdbDelRows As System.Windows.Forms.RadioButton
    Friend WithEvents dtToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents pbExecute As System.Windows.Forms.Button

End Class
