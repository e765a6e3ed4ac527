''' <summary>
''' A Windows form for viewing, testing and saving the SMS sending settings kept in MySettings. On
''' load it copies those settings into the controls, and the save handler copies them back before
''' pushing them to the web service at CATASAPIServicesURL. The test handler sends one message
''' through one of two routes. It sends an HTTP GET to a configured URL when rbUseASP is checked,
''' and uses the email-based service otherwise. The route is chosen by the radio buttons at click
''' time, not by the saved settings.
''' </summary>
Public Class myConfigureSendingSMS


    Private Sub myConfigureSendingSMS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' If both SendingSMSUseASP and SendingSMSUseEmail are False, neither radio button ends up
        ' checked, and the test handler then takes its email branch.
        ckEnableSMSServices.Checked = MySettings.EnableSMSServices
        rbUseASP.Checked = MySettings.SendingSMSUseASP
        rbUseEmail.Checked = MySettings.SendingSMSUseEmail

        txtSMSEmailParameters.Text = MySettings.SMSSendByEmailParameters

    End Sub
#Region "test sending a SMS"
    Private Sub pbTestSMSSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbTestSMSSend.Click

        ' Only empty input is rejected here; a value made only of spaces passes and is trimmed to
        ' empty when used below.
        If txtTestCellNum.Text.Length = 0 Then
            MsgBox("Please enter a valid cellular number.")
            Exit Sub
        End If

        If txtTestMsg.Text.Length = 0 Then
            MsgBox("Please enter a test message.")
            Exit Sub
        End If


        Dim strURL As String = ""
        Dim objLogMain As clsLogEvent
        ' The Else branch runs whenever rbUseASP is unchecked, so it also covers the case where
        ' neither option is checked.
        If rbUseASP.Checked Then
            ' Use ASP to send the SMS
            If MySettings.EnableUsingASP = False Then
                MsgBox("Please configure the Using ASP.")
                Exit Sub
            End If

            ' The number and message are escaped with Uri.EscapeDataString, so a space becomes
            ' %20. UsingASPParameters is appended unchanged, so it must begin with its own "&" to
            ' form separate query parameters.
            strURL = MySettings.UsingASPURL & "?cellularno=" & Uri.EscapeDataString(txtTestCellNum.Text.Trim) & "&smsmessage=" & Uri.EscapeDataString(txtTestMsg.Text.Trim) & MySettings.UsingASPParameters


            ' Only this route writes a log event; the email route below records nothing.
            objLogMain = New clsLogEvent

            objLogMain.LoginName = AdminID
            objLogMain.EventType = CatEventTypes.eAdministrator
            objLogMain.UserID = AdminIDNum

            Dim objWC As System.Net.WebClient = Nothing
            Dim objStream As System.IO.Stream = Nothing
            Dim objStreamReader As System.IO.StreamReader = Nothing
            Dim objWebResult As String

            Try


                objWC = New System.Net.WebClient
                objStream = objWC.OpenRead(strURL)

                objStreamReader = New System.IO.StreamReader(objStream)

                ' Only the first line of the response is read, logged and shown to the user.
                objWebResult = objStreamReader.ReadLine
                objStreamReader.Close()


                objWC.Dispose()

                objLogMain.EventDescription = "Send Test SMS to: " & txtTestCellNum.Text.Trim & " result: " & objWebResult
                objLogMain.AddEvent()

                MsgBox("Running: " & strURL & " Got the result: " & objWebResult)


            Catch ex As Exception
                Dim strError As String = ex.Message

                objLogMain.EventDescription = "Send Test SMS to: " & txtTestCellNum.Text.Trim & " result: " & strError
                objLogMain.AddEvent()

                MsgBox("Had a problem opening the URL. Reason: " & strError)
            Finally
                ' On success these repeat the Close and Dispose calls made above. Here they
                ' release the resources when OpenRead or ReadLine throws.
                If objStreamReader IsNot Nothing Then objStreamReader.Close()
                If objStream IsNot Nothing Then objStream.Close()
                If objWC IsNot Nothing Then objWC.Dispose()
            End Try
        Else
            ' Send by Email to send the SMS
            strURL = "Content=OTP" & "&cellularno=" & txtTestCellNum.Text.Trim & "&smsmessage=" & txtTestMsg.Text.Trim & MySettings.SMSSendByEmailParameters

            ' Make sure there is a fromemail inside
            If strURL.IndexOf("fromemail=") < 0 Then
                ' there is no fromemail. Add it from the Configure Send by Email
                strURL = strURL & "&fromemail=" & MySettings.FromEmail
            End If

            ' Now do the send OTP
            Dim EmailManager As New CATUtilities.EmailManager()

            ' The first argument is an unescaped parameter string, not a URL. It carries
            ' "Content=OTP", and "&fromemail=" is appended only when the text "fromemail=" is not
            ' already somewhere in it.
            If EmailManager.SendSMSUsingEmailService(strURL, txtTestCellNum.Text.Trim, txtTestMsg.Text.Trim, MySettings.SMTPHost, MySettings.SMTPUserID, MySettings.SMTPPassword) = False Then

                MsgBox("Send Email failed. Reason: " & EmailManager.ErrorMessage)
                Exit Sub

            End If

            MsgBox("TEST SMS Sent successfuly")

        End If

    End Sub
#End Region
#Region "show / hide email parameters"
    Private Sub ckShowParameters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckShowParameters.CheckedChanged

        If ckShowParameters.Checked = True Then
            ckShowParameters.Text = "Hide"
            ' NullChar turns masking off, so the parameters show as plain text.
            txtSMSEmailParameters.PasswordChar = ControlChars.NullChar
        Else
            ckShowParameters.Text = "Show"
            txtSMSEmailParameters.PasswordChar = "*"c

        End If

        ckShowParameters.Refresh()
        txtSMSEmailParameters.Refresh()

    End Sub
#End Region
#Region "save sending SMS settings"
    Private Sub pbSaveSMSSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSaveSMSSettings.Click

        ' MySettings is updated before the web service call, so the new values stay in MySettings
        ' even when SaveSettings fails.
        MySettings.EnableSMSServices = ckEnableSMSServices.Checked
        MySettings.SendingSMSUseASP = rbUseASP.Checked
        MySettings.SendingSMSUseEmail = rbUseEmail.Checked
        MySettings.SMSSendByEmailParameters = txtSMSEmailParameters.Text

        ' Only these four SMS values are set on the service client before SaveSettings sends them.
        Dim objWebClient As CATUtilities.clsWebService = New CATUtilities.clsWebService(MySettings.CATASAPIServicesURL)

        objWebClient.SendingSMSUseASP = MySettings.SendingSMSUseASP
        objWebClient.SendingSMSUseEmail = MySettings.SendingSMSUseEmail

        objWebClient.EnableSMSServices = MySettings.EnableSMSServices

        objWebClient.SMSSendByEmailParameters = MySettings.SMSSendByEmailParameters


        If objWebClient.SaveSettings = False Then
            MsgBox("Could not save the Service Settings. Reason: " & objWebClient.ErrorMsg)
        Else
            MsgBox("Sending SMS settings saved.")
        End If

    End Sub
#End Region


End Class
