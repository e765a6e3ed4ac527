<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myLogonsLog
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
        Me.LogonsLogView = New System.Windows.Forms.DataGridView
        CType(Me.LogonsLogView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogonsLogView
        '
        Me.LogonsLogView.AllowUserToAddRows = False
        Me.LogonsLogView.AllowUserToDeleteRows = False
        Me.LogonsLogView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LogonsLogView.Location = New System.Drawing.Point(13, 10)
        Me.LogonsLogView.Name = "LogonsLogView"
        Me.LogonsLogView.ReadOnly = True
        Me.LogonsLogView.Size = New System.Drawing.Size(463, 287)
        Me.LogonsLogView.TabIndex = 0
        '
        'myLogonsLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LogonsLogView)
        Me.Name = "myLogonsLog"
        Me.Size = New System.Drawing.Size(486, 306)
        CType(Me.LogonsLogView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LogonsLogView As System.Windows.Forms.DataGridView

End Class
