<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myEventsLog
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
        Me.EventsLogView = New System.Windows.Forms.DataGridView
        CType(Me.EventsLogView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EventsLogView
        '
        Me.EventsLogView.AllowUserToAddRows = False
        Me.EventsLogView.AllowUserToDeleteRows = False
        Me.EventsLogView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.EventsLogView.Location = New System.Drawing.Point(11, 11)
        Me.EventsLogView.Name = "EventsLogView"
        Me.EventsLogView.ReadOnly = True
        Me.EventsLogView.Size = New System.Drawing.Size(495, 245)
        Me.EventsLogView.TabIndex = 0
        '
        'myEventsLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EventsLogView)
        Me.Name = "myEventsLog"
        Me.Size = New System.Drawing.Size(521, 265)
        CType(Me.EventsLogView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents EventsLogView As System.Windows.Forms.DataGridView

End Class
