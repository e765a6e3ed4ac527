<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myPerformanceTest
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Log_Lst = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.StartTest_PB = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StartTime_Txt = New System.Windows.Forms.TextBox()
        Me.FinishTime_Txt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Duration_Txt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CalculatedDuration_Txt = New System.Windows.Forms.TextBox()
        Me.TestType_PD = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Log_Lst
        '
        Me.Log_Lst.FormattingEnabled = True
        Me.Log_Lst.Location = New System.Drawing.Point(23, 173)
        Me.Log_Lst.Name = "Log_Lst"
        Me.Log_Lst.Size = New System.Drawing.Size(496, 186)
        Me.Log_Lst.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TestType_PD)
        Me.GroupBox1.Controls.Add(Me.Duration_Txt)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.FinishTime_Txt)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.StartTime_Txt)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.StartTest_PB)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(495, 116)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'StartTest_PB
        '
        Me.StartTest_PB.Location = New System.Drawing.Point(21, 78)
        Me.StartTest_PB.Name = "StartTest_PB"
        Me.StartTest_PB.Size = New System.Drawing.Size(89, 24)
        Me.StartTest_PB.TabIndex = 0
        Me.StartTest_PB.Text = "Start Test"
        Me.StartTest_PB.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Start Time"
        '
        'StartTime_Txt
        '
        Me.StartTime_Txt.Location = New System.Drawing.Point(21, 44)
        Me.StartTime_Txt.Name = "StartTime_Txt"
        Me.StartTime_Txt.ReadOnly = True
        Me.StartTime_Txt.Size = New System.Drawing.Size(160, 20)
        Me.StartTime_Txt.TabIndex = 2
        '
        'FinishTime_Txt
        '
        Me.FinishTime_Txt.Location = New System.Drawing.Point(192, 44)
        Me.FinishTime_Txt.Name = "FinishTime_Txt"
        Me.FinishTime_Txt.ReadOnly = True
        Me.FinishTime_Txt.Size = New System.Drawing.Size(160, 20)
        Me.FinishTime_Txt.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(189, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Finish Time"
        '
        'Duration_Txt
        '
        Me.Duration_Txt.Location = New System.Drawing.Point(359, 44)
        Me.Duration_Txt.Name = "Duration_Txt"
        Me.Duration_Txt.ReadOnly = True
        Me.Duration_Txt.Size = New System.Drawing.Size(130, 20)
        Me.Duration_Txt.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(356, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Duration in Seconds"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(26, 146)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(221, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Calculated duration from start to selected line:"
        '
        'CalculatedDuration_Txt
        '
        Me.CalculatedDuration_Txt.Location = New System.Drawing.Point(256, 139)
        Me.CalculatedDuration_Txt.Name = "CalculatedDuration_Txt"
        Me.CalculatedDuration_Txt.ReadOnly = True
        Me.CalculatedDuration_Txt.Size = New System.Drawing.Size(120, 20)
        Me.CalculatedDuration_Txt.TabIndex = 3
        '
        'TestType_PD
        '
        Me.TestType_PD.FormattingEnabled = True
        Me.TestType_PD.Location = New System.Drawing.Point(192, 81)
        Me.TestType_PD.Name = "TestType_PD"
        Me.TestType_PD.Size = New System.Drawing.Size(294, 21)
        Me.TestType_PD.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(127, 84)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Test type:"
        '
        'myPerformanceTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CalculatedDuration_Txt)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Log_Lst)
        Me.Name = "myPerformanceTest"
        Me.Size = New System.Drawing.Size(544, 377)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Log_Lst As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents StartTime_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents StartTest_PB As System.Windows.Forms.Button
    Friend WithEvents Duration_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FinishTime_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CalculatedDuration_Txt As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TestType_PD As System.Windows.Forms.ComboBox
End Class
