' Asks for the admin password before clearing all installation data and closing the main form. A
' click checks the per-form retry counter, then verifies the password, then asks for confirmation.
Imports System.Data.SqlClient
Public Class myResetInst

    ''' <summary>
    ''' Counts wrong passwords for this form instance. A successful check resets it, and
    ''' verification errors leave it unchanged.
    ''' </summary>
    Private my_TriesCounter As Integer = 0

    Private Sub resetInst_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles resetInst_PB.Click

        If Me.PW_Txt.Text.Length = 0 Then
            MsgBox("Please enter your Password for verification.", MsgBoxStyle.Exclamation, "Missing Admin Password")
            Exit Sub
        End If

        ' Checked before verifying, so after three wrong entries the next click closes the main
        ' form without another attempt.
        If my_TriesCounter >= 3 Then
            MsgBox("You have tried 3 times to reset the installation with a wrong password. For security reasons, the CAT Management System will now close down.", MsgBoxStyle.Critical, "Shutdown")
            frmMainForm.Close()
            Exit Sub
        End If

        Try
            ' Any nonzero result counts as rejection.
            If SCV.CheckPartialLogon(AdminID, Me.PW_Txt.Text, "CAT MS", "Local Host") <> 0 Then
                MsgBox("Wrong Password. Please try again.")
                Me.PW_Txt.Text = ""
                my_TriesCounter = my_TriesCounter + 1
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("The Password could not be verified. " & ex.Message, MsgBoxStyle.Critical, "Password Verification")
            Exit Sub
        End Try

        my_TriesCounter = 0

        ' Cancel leaves the data intact and the application open.
        If MsgBox("You are about to Clear all the Installation Data. Press OK to continue", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

            RestInstallation()
            frmMainForm.Close()
        End If
        Exit Sub

    End Sub

    Private Sub myResetInst_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Use this option to CLEAR ALL the CAT Data " & Chr(13) & Chr(10) & "and restart the CAT Initiation."
    End Sub
End Class
