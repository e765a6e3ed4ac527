<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetPasswordType
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.pdPasswordType = New System.Windows.Forms.ComboBox
        Me.pbSet = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(235, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select the Password Type and press Set:"
        '
        'pdPasswordType
        '
        Me.pdPasswordType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pdPasswordType.FormattingEnabled = True
        Me.pdPasswordType.Items.AddRange(New Object() {"otp", "sms", "fixed"})
        Me.pdPasswordType.Location = New System.Drawing.Point(270, 10)
        Me.pdPasswordType.Name = "pdPasswordType"
        Me.pdPasswordType.Size = New System.Drawing.Size(121, 24)
        Me.pdPasswordType.TabIndex = 1
        Me.pdPasswordType.Text = "otp"
        '
        'pbSet
        '
        Me.pbSet.Location = New System.Drawing.Point(16, 50)
        Me.pbSet.Name = "pbSet"
        Me.pbSet.Size = New System.Drawing.Size(75, 23)
        Me.pbSet.TabIndex = 2
        Me.pbSet.Text = "Set"
        Me.pbSet.UseVisualStyleBackColor = True
        '
        'frmSetPasswordType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(403, 98)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbSet)
        Me.Controls.Add(Me.pdPasswordType)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.Name = "frmSetPasswordType"
        Me.Text = "Set Password Type"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pdPasswordType As System.Windows.Forms.ComboBox
    Friend WithEvents pbSet As System.Windows.Forms.Button
End Class
