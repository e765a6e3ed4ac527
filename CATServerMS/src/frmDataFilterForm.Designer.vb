<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataFilterForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataFilterForm))
        Me.Cancel_PB = New System.Windows.Forms.Button
        Me.Execute_PB = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SHowSQL_PB = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancel_PB
        '
        Me.Cancel_PB.Location = New System.Drawing.Point(144, 358)
        Me.Cancel_PB.Name = "Cancel_PB"
        Me.Cancel_PB.Size = New System.Drawing.Size(117, 24)
        Me.Cancel_PB.TabIndex = 6
        Me.Cancel_PB.Text = "Don't Select"
        Me.Cancel_PB.UseVisualStyleBackColor = True
        '
        'Execute_PB
        '
        Me.Execute_PB.Location = New System.Drawing.Point(12, 358)
        Me.Execute_PB.Name = "Execute_PB"
        Me.Execute_PB.Size = New System.Drawing.Size(117, 24)
        Me.Execute_PB.TabIndex = 5
        Me.Execute_PB.Text = "OK"
        Me.Execute_PB.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(395, 44)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selection Instructions"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'SHowSQL_PB
        '
        Me.SHowSQL_PB.Location = New System.Drawing.Point(279, 358)
        Me.SHowSQL_PB.Name = "SHowSQL_PB"
        Me.SHowSQL_PB.Size = New System.Drawing.Size(110, 23)
        Me.SHowSQL_PB.TabIndex = 7
        Me.SHowSQL_PB.Text = "Show SQL"
        Me.SHowSQL_PB.UseVisualStyleBackColor = True
        '
        'DataFilterForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 394)
        Me.Controls.Add(Me.SHowSQL_PB)
        Me.Controls.Add(Me.Cancel_PB)
        Me.Controls.Add(Me.Execute_PB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DataFilterForm"
        Me.Text = "Data Filter"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancel_PB As System.Windows.Forms.Button
    Friend WithEvents Execute_PB As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SHowSQL_PB As System.Windows.Forms.Button
End Class
