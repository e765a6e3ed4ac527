' Fills an About dialog on load from the assembly's application info and from
' clsGlobals.MySettings. The OK button closes it, and Show_PB opens frmLicenseAgreementForm
' modally on top of it.
Imports System.Reflection

Public NotInheritable Class frmAboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        ' An empty assembly Title falls back to the assembly name without its extension, so a name
        ' of App.exe gives the caption About App.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = "Copyright © Acme Ltd. All rights resereved."
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        ' These two fields come from shared settings rather than assembly metadata, so they show
        ' whatever clsGlobals.MySettings holds when the form loads.
        Me.CompanyName_Txt.Text = clsGlobals.MySettings.CompanyName
        Me.AdminName_Txt.Text = clsGlobals.MySettings.CompanyAdmin

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub OK_PB_Click(sender As Object, e As EventArgs) Handles OK_PB.Click
        Me.Close()
    End Sub

    Private Sub Show_PB_Click(sender As Object, e As EventArgs) Handles Show_PB.Click
        frmLicenseAgreementForm.ShowDialog()
    End Sub
End Class
