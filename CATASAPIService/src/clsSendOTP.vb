''' <summary>
''' Delivers a user's current one-time password over the channels enabled in the service settings:
''' SMS, email, and a request to a configured URL through ASPManager. Before sending, it checks the
''' service switches and service password and regenerates the user's random value. Settings,
''' database lookup, message building, sending, the last-sent update and event logging run in that
''' order, and each step returns its "RC=..." string at the first failure. Only "RC=0" means the OTP
''' went out, the date was updated and the success event was logged.
''' </summary>
Public Class clsSendOTP

    Dim my_ErrorMsg As String = ""

    Public Function SendOTP(ByVal LoginName As String, ByVal ServicePassword As String, ByVal CallingIP As String, ByVal OTPRequestPassword As String) As String

        Dim lclGlobals As New CATUtilities.clsGlobals
        Dim lclWebService As New CATUtilities.clsWebService("")

        If Not lclWebService.LoadValues() Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & lclWebService.ErrorMsg
        End If

        Dim rc As Integer

        ' The Integer Length is used as a Boolean, so any leftover settings message stops the
        ' request.
        If lclWebService.ErrorMsg.Length Then
            rc = 99
            Return "RC=" & rc & "&ERROR=" & lclWebService.ErrorMsg
        End If

        If Not lclWebService.EnableCATAPIServices Then
            rc = 99
            Return "RC=" & rc & "&ERROR=CAT API Services are disabled."
        End If

        If Not lclWebService.EnableSendOTPService Then
            rc = 99
            Return "RC=" & rc & "&ERROR=SEND OTP SERVICE NOT ENABLED"
        End If

        ' Only the supplied password is trimmed; both sides are uppercased before comparing.
        If ServicePassword.Trim.ToUpper <> lclWebService.SyvaVexServicePassword.ToUpper Then
            rc = 99
            Return "RC=" & rc & "&ERROR=Wrong Service Psssword for Send OTP Service"
        End If

        'We will not check for OTP Request Password


        'Generate New random, so that the user needs to renew SD for the OTP. This enforces the spy to keep an eye all the time, or then lose token to invalid SD error.
        'Sends Random
        '---------------------------------------------------
        Dim lclErrMsg As String = ""
        Dim lclUser As New clsUser
        lclUser.LoginName = LoginName
        lclErrMsg = lclUser.GenerateNewRandom(lclWebService)

        ' The RC value is read from the uppercased reply, and anything other than "0" returns
        ' clsUser's text unchanged.
        If lclGlobals.GetVariable("RC=", lclErrMsg.ToUpper) <> "0" Then
            Return lclErrMsg
        End If

        'WE need to get the OTP, Cell Number, and SMSMessage
        '------------------------------------------------------
        Dim OTP As String = ""
        Dim CellularNo As String = ""
        Dim Email As String = ""
        ' The message template comes from the settings; the OTP is placed into it below.
        Dim SMSMessage As String = lclWebService.SentOTPMessage
        Dim UserID As Integer = 0
        Try
            Dim lclValidator As New CATSERVERDLL2Lib.Validator
            lclValidator.DSN = lclWebService.WebServiceDSN
            Select Case Val(lclWebService.WebServiceDBType)
                Case 0
                    lclValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.Access
                Case 1
                    lclValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.MySQL
                Case 2
                    lclValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.SQLServer2005
            End Select

            Dim User As CATSERVERDLL2Lib.User = Nothing
            Dim result As Integer
            ' A nonzero GetUser code becomes the RC, with text from GetErrorString.
            result = lclValidator.GetUser(LoginName, User)
            If result <> 0 Then
                Return "RC=" & result & "&ERROR=" & lclGlobals.GetErrorString(result)
            End If

            ' SMSEnabled and Enabled are numeric, and zero in either one rejects the request.
            If User.SMSEnabled = 0 Then
                Return "RC=99&ERROR=User is not enabled for SMS"
            End If

            If User.Enabled = 0 Then
                Return "RC=99&ERROR=User is not enabled"
            End If

            CellularNo = User.SMSNumber
            Email = User.Email
            UserID = User.UserID

            ' One contact detail is enough to continue, even if the matching channel is switched
            ' off in the settings; that case ends with the no-channel error.
            If CellularNo.Length = 0 And Email.Length = 0 Then
                Return "RC=99&ERROR=User does not have Cellular number and no Email address"
            End If

            OTP = User.OTP


        Catch ex As Exception
            Return "RC=99&ERROR=" & ex.Message
        End Try


        'Prepare SMSMessage
        '------------------------------
        Dim PlaceHolderIndex As Integer
        ' Only the first "@@OTP" is replaced, and 5 is the placeholder's length. "Code @@OTP now"
        ' with OTP 1234 becomes "Code 1234 now"; a template without the placeholder, such as "Code
        ' ", becomes "Code 1234".
        PlaceHolderIndex = SMSMessage.IndexOf("@@OTP")
        If PlaceHolderIndex >= 0 Then
            SMSMessage = SMSMessage.Substring(0, PlaceHolderIndex) & OTP & SMSMessage.Substring(PlaceHolderIndex + 5)
        Else
            SMSMessage = SMSMessage.Trim & " " & OTP
        End If


        'Send MEssage
        '--------------------------------------
        lclErrMsg = "RC=99&ERROR=No OTP delivery channel is enabled for this user"
        ' lclErrMsg starts as the no-channel error. Each channel that runs overwrites it when it
        ' is the first to run or when the result so far reads RC=0, so the first failure is kept.
        ' If SMS fails with RC=5 and email then succeeds, the reply stays RC=5.
        Dim lclAnySent As Boolean = False
        Dim lclSendResult As String = ""
        ' SMS is used only when the setting is on and the user has a number.
        If lclWebService.SendOTPUseSMS AndAlso CellularNo.Length > 0 Then
            Dim lclSMSManager As New CATUtilities.SMSManager
            lclSMSManager.CallingIP = CallingIP
            lclSendResult = lclSMSManager.SendSMS(CellularNo, SMSMessage, lclWebService)
            If Not lclAnySent OrElse lclGlobals.GetVariable("RC=", lclErrMsg) = "0" Then lclErrMsg = lclSendResult
            lclAnySent = True

        End If

        If lclWebService.SendOTPUseEmail AndAlso Email.Length > 0 Then
            Dim lclEmailManager As New CATUtilities.EmailManager
            lclEmailManager.CallingIP = CallingIP
            ' Sender, copy address, subject and SMTP credentials all come from the settings; the
            ' body is the same text used for SMS.
            lclSendResult = lclEmailManager.SendMailMessageWithSMTP(lclWebService.FromEmail, Email, "", lclWebService.AdminCopyEmail, _
                                                    lclWebService.DefaultDeploymentEmailSubject, SMSMessage, _
                                                    False, lclWebService.SMTPHost, lclWebService.SMTPUserID, lclWebService.SMTPPassword)
            If Not lclAnySent OrElse lclGlobals.GetVariable("RC=", lclErrMsg) = "0" Then lclErrMsg = lclSendResult
            lclAnySent = True
        End If




        If lclWebService.SendOTPUseASP AndAlso CellularNo.Length > 0 Then
            Dim lclASPManger As New CATUtilities.ASPManager
            lclASPManger.CallingIP = CallingIP
            ' The number and message are URL-escaped, but UsingASPParameters is appended unescaped
            ' right after the message value, so extra parameters in it need their own leading "&".
            Dim URL As String = lclWebService.UsingASPURL & "?cellularno=" & Uri.EscapeDataString(CellularNo) & "&smsmessage=" & Uri.EscapeDataString(SMSMessage) & lclWebService.UsingASPParameters
            lclSendResult = lclASPManger.ExecuteASP(URL, lclWebService)
            If Not lclAnySent OrElse lclGlobals.GetVariable("RC=", lclErrMsg) = "0" Then lclErrMsg = lclSendResult
            lclAnySent = True
        End If

        ' One log object serves all three outcomes below; AdminUserID stays -1 because no
        ' administrator is involved.
        Dim lclLogEvent As New clsLogEvent

        lclLogEvent.LoginName = LoginName
        lclLogEvent.EventType = 13
        lclLogEvent.UserID = UserID

        ' A delivery failure is logged with the combined error text and returned to the caller.
        If lclGlobals.GetVariable("RC=", lclErrMsg) <> "0" Then

            lclLogEvent.EventDescription = "OTP send request from " & CallingIP & " failed. Reason: " & lclErrMsg
            lclLogEvent.AddEvent(lclWebService)

            Return lclErrMsg
        End If

        ' Update the LastSMSSentDate of the user
        lclErrMsg = lclUser.UpdateLastSMSSentDate(lclWebService)

        ' By now the OTP has been sent, so a failed date update produces an error reply even
        ' though the message was delivered.
        If lclGlobals.GetVariable("RC=", lclErrMsg) <> "0" Then

            lclLogEvent.EventDescription = "OTP Sent to user, but failed to update. Reason: " & lclErrMsg
            lclLogEvent.AddEvent(lclWebService)

            Return lclErrMsg
        End If

        lclLogEvent.EventDescription = "OTP Sent to user"
        ' The success reply depends on this log insert; if it fails, its "RC=99&ERROR=" text is
        ' returned instead.
        If Not lclLogEvent.AddEvent(lclWebService) Then

            Return lclLogEvent.ErrorMessage
        End If


        Return "RC=0"

    End Function

End Class
