' Loads the email and SMTP settings from MySettings into the form's fields, validates them on
' save, and writes them to MySettings and, through a clsWebService built from the API services
' URL, to the settings file via SaveSettings. Required-field checks apply only when email services
' are enabled, while address-format checks run whenever a field is non-empty. The test button
' sends a message with the values currently in the text boxes, not the saved ones, and logs the
' outcome as an administrator event. Leaving the admin copy field fills an empty From Email from
' it.
Imports System.IO
Imports CATUtilities.CryptoUtilities
Imports CATUtilities.cmdArgsUtility

Imports System.Security.Cryptography

Public Class myConfigureSendingEmail

    ''' <summary>
    ''' Both password boxes get the stored password, so saving a reopened form without touching them
    ''' passes the retype comparison.
    ''' </summary>
    Private Sub myConfigureSendingEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ckEnableEmailServices.Checked = MySettings.EnableEmailServices
        txtAdminCopyEmail.Text = MySettings.AdminCopyEmail
        txtFromEmail.Text = MySettings.FromEmail
        txtSMTPHost.Text = MySettings.SMTPHost
        txtSMTPUserID.Text = MySettings.SMTPUserID
        txtSMTPPassword.Text = MySettings.SMTPPassword
        txtSMTPPasswordRetype.Text = MySettings.SMTPPassword
    End Sub

    Private Sub pbSaveEmailSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveEmailSettings.Click

        If ckEnableEmailServices.Checked Then
            If txtAdminCopyEmail.Text.Length = 0 Then
                txtAdminCopyEmail.Text = ""
            End If

            If txtFromEmail.Text.Length = 0 Then
                MsgBox("From Email is a required field. Please enter a valid value and save again")
                Exit Sub
            End If

            If txtSMTPHost.Text.Length = 0 Then
                MsgBox("SMTP Host is a required field. Please enter a valid value and save again")
                Exit Sub
            End If

            ' This is only a notice: the save goes on with an empty password, and the same holds
            ' for the User ID notice below.
            If txtSMTPPassword.Text.Length = 0 Then
                MsgBox("Notice - you did not enter an SMTP Password.")
            End If

            ' Both sides are trimmed before comparing, so "abc " and "abc" count as a match.
            If txtSMTPPassword.Text.Trim <> txtSMTPPasswordRetype.Text.Trim Then
                MsgBox("SMTP Password Retype does not match. Please enter a valid value and save again")
                Exit Sub
            End If

            If txtSMTPUserID.Text.Length = 0 Then
                MsgBox("Notice - you did not enter an SMTP User ID.")
            End If
        End If

        If txtAdminCopyEmail.Text.Length > 0 Then
            If Not EmailAddressCheck(txtAdminCopyEmail.Text) Then
                MsgBox("Please enter a valid Email address to Admin Copy Email")
                Exit Sub
            End If
        End If


        ' This check runs even when email services are unchecked, so a From Email that is entered
        ' must pass it for every save.
        If txtFromEmail.Text.Length > 0 Then
            If Not EmailAddressCheck(txtFromEmail.Text) Then
                MsgBox("Please enter a valid Email address to From Email")
                Exit Sub
            End If
        End If

        ' save the current settings to globals, to save time loading it later when restarting
        Me.Cursor = Cursors.WaitCursor
        ' MySettings receives the untrimmed text while the web service below receives trimmed
        ' values, so the two copies can differ by surrounding spaces.
        MySettings.EnableEmailServices = ckEnableEmailServices.Checked
        MySettings.AdminCopyEmail = txtAdminCopyEmail.Text
        MySettings.FromEmail = txtFromEmail.Text
        MySettings.SMTPHost = txtSMTPHost.Text
        MySettings.SMTPUserID = txtSMTPUserID.Text
        MySettings.SMTPPassword = txtSMTPPassword.Text

        ' save to file also for CATAgent service to see them when they start.
        Dim WebService As New CATUtilities.clsWebService(MySettings.CATASAPIServicesURL)
        WebService.EnableEmailServices = ckEnableEmailServices.Checked
        WebService.AdminCopyEmail = txtAdminCopyEmail.Text.Trim
        WebService.FromEmail = txtFromEmail.Text.Trim
        WebService.SMTPHost = txtSMTPHost.Text.Trim
        WebService.SMTPUserID = txtSMTPUserID.Text.Trim
        WebService.SMTPPassword = txtSMTPPassword.Text.Trim

        ' MySettings already holds the new values at this point, so a failed file save leaves the
        ' in-memory settings changed but the file unchanged.
        If Not WebService.SaveSettings Then
            Me.Cursor = Cursors.Default
            MsgBox("Could not save to the Settings file. Reason: " & WebService.ErrorMsg)
        Else
            Me.Cursor = Cursors.Default
            MsgBox("Email settings where saved.")
        End If

    End Sub

    Private Sub pbTryToSendEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTryToSendEmail.Click

        ' The log entry is pre-filled with the administrator's login and ID so either outcome
        ' below only needs a description before AddEvent.
        Dim em As New CATUtilities.EmailManager
        Dim EventLogEntry As New clsLogEvent
        EventLogEntry.LoginName = AdminID
        EventLogEntry.EventType = CatEventTypes.eAdministrator
        EventLogEntry.UserID = AdminIDNum
        Dim rc As String

        Me.Cursor = Cursors.WaitCursor
        ' now lets try sending an email to the admin copy
        rc = "aaa"

        ' The message is built from whatever is typed in the boxes right now, so settings can be
        ' tested before or without saving.
        rc = em.SendMailMessageWithSMTP(txtFromEmail.Text, txtFromEmail.Text, "", txtAdminCopyEmail.Text, _
                                        "Testing CAT Email Config", "Test Email from CAT", False, _
                                        txtSMTPHost.Text, txtSMTPUserID.Text, txtSMTPPassword.Text)

        ' Only the exact string "RC=0" counts as success; any other return value is treated as a
        ' failure and the reason shown comes from em.ErrorMessage.
        If rc <> "RC=0" Then
            EventLogEntry.EventDescription = "Failed to send by Test Email to: " & txtFromEmail.Text
            EventLogEntry.AddEvent()
            Me.Cursor = Cursors.Default
            MsgBox("Email test failed. Reason: " & em.ErrorMessage)
        Else
            EventLogEntry.EventDescription = "Successfuly sent Test Email to: " & txtFromEmail.Text
            EventLogEntry.AddEvent()
            Me.Cursor = Cursors.Default
            MsgBox("Email test was successful. Check The inbox of " & txtFromEmail.Text)
        End If


    End Sub


    Private Sub txtAdminCopyEmail_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdminCopyEmail.Leave
        ' if the From Email is empty and we got an admin copy Email, lets copy it over
        If txtFromEmail.Text.Length = 0 And txtAdminCopyEmail.Text.Length > 0 Then
            txtFromEmail.Text = txtAdminCopyEmail.Text
        End If

    End Sub

End Class
