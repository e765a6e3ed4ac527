<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenseAgreementForm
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
        Me.Agreement_Txt = New System.Windows.Forms.TextBox
        Me.OK_PB = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Agreement_Txt
        '
        Me.Agreement_Txt.BackColor = System.Drawing.Color.White
        Me.Agreement_Txt.Location = New System.Drawing.Point(12, 12)
        Me.Agreement_Txt.Multiline = True
        Me.Agreement_Txt.Name = "Agreement_Txt"
        Me.Agreement_Txt.ReadOnly = True
        Me.Agreement_Txt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Agreement_Txt.Size = New System.Drawing.Size(470, 260)
        Me.Agreement_Txt.TabIndex = 1
        '
        'OK_PB
        '
        Me.OK_PB.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_PB.Location = New System.Drawing.Point(411, 282)
        Me.OK_PB.Name = "OK_PB"
        Me.OK_PB.Size = New System.Drawing.Size(71, 25)
        Me.OK_PB.TabIndex = 0
        Me.OK_PB.Text = "OK"
        Me.OK_PB.UseVisualStyleBackColor = True
        '
        'frmLicenseAgreementForm
        '
        Me.AcceptButton = Me.OK_PB
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 317)
        Me.Controls.Add(Me.OK_PB)
        Me.Controls.Add(Me.Agreement_Txt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenseAgreementForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CAT License Agreement"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Agreement_Txt As System.Windows.Forms.TextBox
    Friend WithEvents OK_PB As System.Windows.Forms.Button

End Class
