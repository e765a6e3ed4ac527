''' <summary>
''' Installation step 1: the company name, its CAT administrator and the CAT Company Key. The key is
''' stored encrypted, as the key prompt of the main form stores it; it is checked at the next start.
''' </summary>
Public Class myInitCompanyDetails

    Private Sub myInitCompanyDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = "Welcome to the CAT Initiation." & vbCrLf & _
                    "Please enter your Company Name, the name of the CAT" & vbCrLf & _
                    "Administrator and the CAT Key you received." & vbCrLf & vbCrLf & _
                    "To continue, please Save your details."
        CompanyName_Txt.Text = MySettings.CompanyName & ""
        CompanyAdmin_Txt.Text = MySettings.CompanyAdmin & ""
        CATKey_Txt.Text = ""
    End Sub

    Private Sub SaveDetails_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveDetails_PB.Click
        If Len(Trim(CompanyName_Txt.Text)) = 0 Or Len(Trim(CompanyAdmin_Txt.Text)) = 0 Then
            MsgBox("Please enter the Company Name and the Administrator.", MsgBoxStyle.Exclamation, "Company Details")
            Exit Sub
        End If
        ' An empty box keeps a key that was saved before.
        If Len(Trim(CATKey_Txt.Text)) = 0 And Len(MySettings.CompanyCATKey & "") = 0 Then
            MsgBox("Please enter the CAT Key.", MsgBoxStyle.Exclamation, "Company Details")
            Exit Sub
        End If

        If Len(Trim(CATKey_Txt.Text)) > 0 Then
            Dim objCATKey As New clsCATKey
            objCATKey.CATKeyEncrypted = Trim(CATKey_Txt.Text)
            objCATKey.EncryptKey()
            ' Storing the key reads its system type from it; a key that cannot be read is not stored.
            Try
                MySettings.CompanyCATKey = objCATKey.CATKeyEncrypted
            Catch ex As Exception
                MsgBox("The CAT Key could not be read: " & ex.Message & " Please check the key.", MsgBoxStyle.Exclamation, "Company Details")
                Exit Sub
            End Try
        End If
        MySettings.CompanyName = Trim(CompanyName_Txt.Text)
        MySettings.CompanyAdmin = Trim(CompanyAdmin_Txt.Text)
        AddToLog("Company details saved: " & MySettings.CompanyName, "DEBUG")

        ' Saving moves the tree on to the next setup step.
        frmMainForm.AppTree.SelectedNode = CurrNode.NextNode
    End Sub

End Class
