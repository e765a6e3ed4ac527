''' <summary>
''' Sends an SMS through the channel the web service settings choose: the HTTP gateway
''' (SendingSMSUseASP: UsingASPURL?cellularno=..&amp;smsmessage=.. followed by UsingASPParameters, sent by
''' ASPManager) or e-mail-to-SMS (SendingSMSUseEmail: SMSSendByEmailParameters through the SMTP settings).
''' SendSMS returns "RC=0" on success, otherwise "RC=n&amp;ERROR=" and the reason, as the other senders do.
''' </summary>
Public Class SMSManager
    Private my_CallingIP As String = "UnKnown"

    Public Property CallingIP() As String
        Get
            Return my_CallingIP
        End Get
        Set(ByVal Value As String)
            my_CallingIP = Value
            If my_CallingIP.Length = 0 Then
                my_CallingIP = "UnKnown"
            End If
        End Set
    End Property

    Public Function SendSMS(ByVal CellularNo As String, ByVal SMSMessage As String, ByVal thisWebService As clsWebService) As String
        If thisWebService.SendingSMSUseASP Then
            Dim lclASPManager As New ASPManager
            Dim lclGlobals As New clsGlobals
            lclASPManager.CallingIP = my_CallingIP
            Dim URL As String = thisWebService.UsingASPURL & "?cellularno=" & Uri.EscapeDataString(CellularNo) & _
                "&smsmessage=" & Uri.EscapeDataString(SMSMessage) & thisWebService.UsingASPParameters
            Dim strResult As String = lclASPManager.ExecuteASP(URL, thisWebService)
            If lclGlobals.GetVariable("RC=", strResult) = "0" Then
                Return "RC=0"
            End If
            ' ASPManager answers a failure with the gateway's own line, or with "&RC=99&ERROR=..." when the
            ' gateway could not be reached.
            If strResult.StartsWith("&") Then
                strResult = strResult.Substring(1)
            End If
            Return strResult
        End If

        If thisWebService.SendingSMSUseEmail Then
            Dim lclEmailManager As New EmailManager
            lclEmailManager.CallingIP = my_CallingIP
            If Not lclEmailManager.SendSMSUsingEmailService(thisWebService.SMSSendByEmailParameters, CellularNo, SMSMessage, _
                    thisWebService.SMTPHost, thisWebService.SMTPUserID, thisWebService.SMTPPassword) Then
                Return "RC=99&ERROR=" & lclEmailManager.ErrorMessage
            End If
            Return "RC=0"
        End If

        Return "RC=99&ERROR=No SMS sending method is selected in the service settings."
    End Function
End Class
