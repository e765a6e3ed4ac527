' Sends email through System.Net.Mail and reports failures through the ErrorMessage property
' instead of throwing. SendMailMessage relies on the SmtpClient's configured defaults.
' SendMailMessageWithSMTP sets the host and credentials on each call and returns a coded status
' string. SendSMSUsingEmailService parses a query string of settings, builds a recipient from a
' cellular number and delegates to SendMailMessageWithSMTP, so the error text set there flows back
' into its own message. Each send method clears my_ErrorMsg first, so ErrorMessage reflects only
' the most recent call.
Imports System.Net.Mail
Imports System.Web

Public Class EmailManager
    Private my_ErrorMsg As String
    Private my_CallingIP As String

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    Public Property CallingIP() As String
        Get
            Return my_CallingIP
        End Get
        Set(ByVal value As String)
            my_CallingIP = value
            ' An empty value is stored as "UnKnown", so the getter returns that instead of an
            ' empty string.
            If (my_CallingIP.Length = 0) Then
                my_CallingIP = "UnKnown"
            End If

        End Set
    End Property

    ''' <summary>
    ''' Returns True once SmtpClient.Send completes. Any exception, from a malformed address to an
    ''' SMTP failure, is caught, its message is kept in ErrorMessage and False is returned. The to,
    ''' bcc and cc fields each take a single address, and an empty bcc or cc is skipped.
    ''' </summary>
    Public Function SendMailMessage(ByVal fromEmail As String, ByVal toEmail As String, ByVal bcc As String, ByVal cc As String, _
                                    ByVal subject As String, ByVal body As String, ByVal isHTML As Boolean) As Boolean

        my_ErrorMsg = ""

        Try
            Dim objEmail As New MailMessage

            objEmail.From = New MailAddress(fromEmail)
            objEmail.To.Add(New MailAddress(toEmail))
            If (bcc.Length > 0) Then
                objEmail.Bcc.Add(New MailAddress(bcc))
            End If
            If (cc.Length > 0) Then
                objEmail.CC.Add(New MailAddress(cc))
            End If

            objEmail.Subject = subject
            objEmail.Body = body
            objEmail.IsBodyHtml = isHTML
            objEmail.Priority = MailPriority.Normal
            ' Replies are directed back to the sender address.
            objEmail.ReplyToList.Add(New MailAddress(fromEmail))

            ' No host or credentials are set here, so the client takes them from the application's
            ' mail settings configuration.
            Dim SmtpMail As New SmtpClient()
            SmtpMail.Send(objEmail)

            Return True

        Catch ex As Exception
            my_ErrorMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns "RC=0" on success or "RC=99&amp;ERROR=" followed by the exception message, in
    ''' query-string form. The Using blocks dispose the client and the message on both paths.
    ''' </summary>
    Public Function SendMailMessageWithSMTP(ByVal fromEmail As String, ByVal toEmail As String, ByVal bcc As String, ByVal cc As String, _
                                    ByVal subject As String, ByVal body As String, ByVal isHTML As Boolean, _
                                    ByVal SMTPHost As String, ByVal SMTPUserID As String, ByVal SMTPPassword As String) As String

        my_ErrorMsg = ""

        Try
            Using objEmail As New MailMessage

            objEmail.From = New MailAddress(fromEmail)
            objEmail.To.Add(New MailAddress(toEmail))
            If (bcc.Length > 0) Then
                objEmail.Bcc.Add(New MailAddress(bcc))
            End If
            If (cc.Length > 0) Then
                objEmail.CC.Add(New MailAddress(cc))
            End If

            objEmail.Subject = subject
            objEmail.Body = body
            objEmail.IsBodyHtml = isHTML
            objEmail.Priority = MailPriority.Normal
            objEmail.ReplyToList.Add(New MailAddress(fromEmail))

            Using SmtpMail As New SmtpClient()

            SmtpMail.Host = SMTPHost
            Dim objCredentials As New Net.NetworkCredential(SMTPUserID, SMTPPassword)
            SmtpMail.Credentials = objCredentials
            SmtpMail.Send(objEmail)
            End Using

            Return "RC=0"
            End Using

        Catch ex As Exception
            my_ErrorMsg = ex.Message
            Return "RC=99&ERROR=" + my_ErrorMsg
        End Try
    End Function
    ''' <summary>
    ''' SMSParameters is read as a query string, and the keys fromemail, email2smsext, toemail, cc
    ''' and subject are looked up by name. A missing fromemail or an empty message stops the send
    ''' before any mail is attempted.
    ''' </summary>
    Public Function SendSMSUsingEmailService(ByVal SMSParameters As String, ByVal CellularNo As String, ByVal SMSMessage As String, _
                                             ByVal SMTPHost As String, ByVal SMTPUserID As String, ByVal SMTPPassword As String) As Boolean
        Dim fromemail, toemail, bcc, cc, email2smsext, subject, smsbody As String
        Dim result As Boolean

        '  clear error message
        my_ErrorMsg = ""

        '  parse incoming sms parameters
        fromemail = HttpUtility.ParseQueryString(SMSParameters).[Get]("fromemail")
        email2smsext = HttpUtility.ParseQueryString(SMSParameters).[Get]("email2smsext")

        '  account for cases in which toEmail contains an explicit email address vs template form w/ @@cellularno
        Dim tToEmail As String
        tToEmail = HttpUtility.ParseQueryString(SMSParameters).[Get]("toemail")

        toemail = ""                                                        '  clear 
        ' Without a toemail key, the number is joined to email2smsext. Otherwise every
        ' "@@cellularno" in toemail is replaced by the number; for example, CellularNo "123" with
        ' email2smsext "@gw" and no toemail gives "123@gw".
        If String.IsNullOrEmpty(tToEmail) Then
            toemail = CellularNo + email2smsext                             '  sometimes appending the complete email smtp might not be safe
        Else
            toemail = tToEmail.Replace("@@cellularno", CellularNo)
        End If

        bcc = HttpUtility.ParseQueryString(SMSParameters).[Get]("bcc")
        cc = HttpUtility.ParseQueryString(SMSParameters).[Get]("cc")
        subject = HttpUtility.ParseQueryString(SMSParameters).[Get]("subject")
        smsbody = SMSMessage
        result = False

        '  sanity check inputs
        If String.IsNullOrEmpty(fromemail) Then
            my_ErrorMsg = "Notice, SMS Parameters do not contain a fromemail value. SMS may fail."
            Return False
        End If
        ' A missing subject falls back to "CAT SMS" instead of failing.
        If String.IsNullOrEmpty(subject) Then
            subject = "CAT SMS"
        End If
        If smsbody.Length = 0 Then
            my_ErrorMsg = "Messing SMS Message."
            Return False
        End If

        '  send email with html = false
        Dim MailSentStatus As String
        MailSentStatus = "aa"
        ' result is still False here, so it doubles as isHTML and the message goes out as plain
        ' text. The sender is also copied as cc.
        MailSentStatus = SendMailMessageWithSMTP(fromemail, toemail, "", fromemail, subject, smsbody, result, SMTPHost, SMTPUserID, SMTPPassword)

        ' my_ErrorMsg now holds the exception message set by SendMailMessageWithSMTP, which gets
        ' prefixed to explain the failure.
        If MailSentStatus <> "RC=0" Then
            my_ErrorMsg = "Send Email failed. Reason: " + my_ErrorMsg
            Return False
        End If

        Return True
    End Function
End Class
