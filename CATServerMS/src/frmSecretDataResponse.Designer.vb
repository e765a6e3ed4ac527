<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSecretDataResponse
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSecretDataResponse))
        Me.group = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSDResponse = New System.Windows.Forms.TextBox()
        Me.pbGenerateSDResponse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSDChallenge = New System.Windows.Forms.TextBox()
        Me.pbExit = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.group.SuspendLayout()
        Me.SuspendLayout()
        '
        'group
        '
        Me.group.Controls.Add(Me.Label3)
        Me.group.Controls.Add(Me.txtSDResponse)
        Me.group.Controls.Add(Me.pbGenerateSDResponse)
        Me.group.Controls.Add(Me.Label2)
        Me.group.Controls.Add(Me.Label1)
        Me.group.Controls.Add(Me.txtSDChallenge)
        Me.group.Location = New System.Drawing.Point(13, 34)
        Me.group.Name = "group"
        Me.group.Size = New System.Drawing.Size(348, 235)
        Me.group.TabIndex = 0
        Me.group.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(191, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "The SD Response for your CAT Token"
        '
        'txtSDResponse
        '
        Me.txtSDResponse.Location = New System.Drawing.Point(6, 196)
        Me.txtSDResponse.Name = "txtSDResponse"
        Me.txtSDResponse.Size = New System.Drawing.Size(309, 20)
        Me.txtSDResponse.TabIndex = 4
        '
        'pbGenerateSDResponse
        '
        Me.pbGenerateSDResponse.Location = New System.Drawing.Point(6, 140)
        Me.pbGenerateSDResponse.Name = "pbGenerateSDResponse"
        Me.pbGenerateSDResponse.Size = New System.Drawing.Size(148, 23)
        Me.pbGenerateSDResponse.TabIndex = 3
        Me.pbGenerateSDResponse.Text = "Generate SD Response"
        Me.pbGenerateSDResponse.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 111)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(326, 26)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Notice - generating the SD Response will create a new Secret Data" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for the identity." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(308, 52)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Please enter the challenge string generated at your CAT Token." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Generate SD Response to see the r" & _
            "esponse string." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Enter theresponse  string at your CAT Token." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtSDChallenge
        '
        Me.txtSDChallenge.Location = New System.Drawing.Point(6, 75)
        Me.txtSDChallenge.Name = "txtSDChallenge"
        Me.txtSDChallenge.Size = New System.Drawing.Size(309, 20)
        Me.txtSDChallenge.TabIndex = 0
        '
        'pbExit
        '
        Me.pbExit.Location = New System.Drawing.Point(286, 275)
        Me.pbExit.Name = "pbExit"
        Me.pbExit.Size = New System.Drawing.Size(75, 23)
        Me.pbExit.TabIndex = 1
        Me.pbExit.Text = "Exit"
        Me.pbExit.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(260, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "(*) This option is available at some of the CAT Tokens"
        '
        'frmSecretDataResponse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(378, 307)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.pbExit)
        Me.Controls.Add(Me.group)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSecretDataResponse"
        Me.Text = "Secret Data Response"
        Me.group.ResumeLayout(False)
        Me.group.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents group As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSDChallenge As System.Windows.Forms.TextBox
    Friend WithEvents txtSDResponse As System.Windows.Forms.TextBox
    Friend WithEvents pbGenerateSDResponse As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pbExit As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
