<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myExportFile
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.FN_Txt = New System.Windows.Forms.TextBox
        Me.SelectFile_PB = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Export_PB = New System.Windows.Forms.Button
        Me.OpenFile_PB = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 65)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label2.Location = New System.Drawing.Point(29, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(29, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(287, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select the output path and file and press Export to continue"
        '
        'FN_Txt
        '
        Me.FN_Txt.Location = New System.Drawing.Point(19, 104)
        Me.FN_Txt.Name = "FN_Txt"
        Me.FN_Txt.Size = New System.Drawing.Size(304, 20)
        Me.FN_Txt.TabIndex = 1
        '
        'SelectFile_PB
        '
        Me.SelectFile_PB.Location = New System.Drawing.Point(334, 104)
        Me.SelectFile_PB.Name = "SelectFile_PB"
        Me.SelectFile_PB.Size = New System.Drawing.Size(28, 20)
        Me.SelectFile_PB.TabIndex = 2
        Me.SelectFile_PB.Text = "..."
        Me.SelectFile_PB.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Export_PB
        '
        Me.Export_PB.Location = New System.Drawing.Point(19, 149)
        Me.Export_PB.Name = "Export_PB"
        Me.Export_PB.Size = New System.Drawing.Size(66, 26)
        Me.Export_PB.TabIndex = 3
        Me.Export_PB.Text = "Export"
        Me.Export_PB.UseVisualStyleBackColor = True
        '
        'OpenFile_PB
        '
        Me.OpenFile_PB.Location = New System.Drawing.Point(116, 149)
        Me.OpenFile_PB.Name = "OpenFile_PB"
        Me.OpenFile_PB.Size = New System.Drawing.Size(75, 26)
        Me.OpenFile_PB.TabIndex = 4
        Me.OpenFile_PB.Text = "Open File"
        Me.OpenFile_PB.UseVisualStyleBackColor = True
        Me.OpenFile_PB.Visible = False
        '
        'myExportFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.OpenFile_PB)
        Me.Controls.Add(Me.Export_PB)
        Me.Controls.Add(Me.SelectFile_PB)
        Me.Controls.Add(Me.FN_Txt)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "myExportFile"
        Me.Size = New System.Drawing.Size(382, 229)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FN_Txt As System.Windows.Forms.TextBox
    Friend WithEvents SelectFile_PB As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Export_PB As System.Windows.Forms.Button
    Friend WithEvents OpenFile_PB As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
