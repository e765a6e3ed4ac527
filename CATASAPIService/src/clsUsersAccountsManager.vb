Imports System.Security.Cryptography
Imports CATUtilities

Public Class clsUsersAccountsManager
    ''' <summary>
    ''' Every False return of DeployAccount assigns this first. The SMS path and the Donotsend path
    ''' never clear it, so after a True return it can still hold text from an earlier call.
    ''' </summary>
    Private m_ErrorMsg As String = ""
    Private m_AdminID As String = ""
    Private m_PW As String = ""
    Private m_OTP As String = ""
    Private m_SiteKey As String = ""

    ''' <summary>
    ''' DeployAccount has no Case for Donotsend, so that value returns True without sending, logging
    ''' or storing a key.
    ''' </summary>
    Public Enum SendType
        Donotsend
        byEmail
        bySMS
    End Enum

    Public ReadOnly Property SiteKey As String
        Get
            Return m_SiteKey
        End Get
    End Property

    Public WriteOnly Property AdminID As String
        Set(ByVal value As String)
            m_AdminID = value
        End Set
    End Property

    Public WriteOnly Property AdminPW As String
        Set(ByVal value As String)
            m_PW = value
        End Set
    End Property
    Public WriteOnly Property AdminOTP As String
        Set(ByVal value As String)
            m_OTP = value
        End Set
    End Property

    Public ReadOnly Property ErrorMsg As String
        Get
            Return m_ErrorMsg
        End Get
    End Property

    ''' <summary>
    ''' Sends the user a download link that carries a fresh key, by email or by SMS, then stores
    ''' that key on the user and logs the outcome. It answers True on success. On False, ErrorMsg
    ''' holds the reason. Any exception, including a Nothing email or cellular number, ends in the
    ''' Catch with ex.Message.
    ''' </summary>
    Public Function DeployAccount(ByVal myAcnt As clsUserAccount, ByVal DeployType As SendType, ByVal lclWebService As clsWebService) As Boolean
        Dim MyDefaultDownloadURL As String = lclWebService.DownloadCATURL
        Dim MySMSSendByEmailParameters As String = lclWebService.SMSSendByEmailParameters
        Dim UsingASPParameters As String = lclWebService.UsingASPParameters
        Dim mylogevent As New clsLogEvent
        Dim MyUserClass As New clsUser
        Dim MyGlobals As New clsGlobals

        Try
            Dim TestToken As String

            'Coputing Key and Toekn:
            Dim startDateTime As DateTime = #12/12/2010#
            Dim currentDate As DateTime = DateTime.Now
            ' Both dates come from the local clock, so the difference is between local times. A
            ' clock set before the start date gives a negative span, and Convert.ToUInt32 then
            ' throws OverflowException, which the Catch turns into a False return.
            Dim utcDiff As Long = currentDate.Ticks - startDateTime.Ticks
            Dim dateDiff As New TimeSpan(utcDiff)

            Dim getKey As New CATUtilities.Security
            ' Convert.ToUInt32 rounds the fractional minutes to the nearest whole number rather
            ' than truncating them. The random tail from GenerateUniqueKey follows the prefix with
            ' no separator.
            TestToken = "K" & Convert.ToUInt32(dateDiff.TotalMinutes) & getKey.GenerateUniqueKey
            ' The key goes unescaped after "?key=" in a URL. These replacements turn characters
            ' that a query string would misread into letters or digits: "&" would end the
            ' parameter and "+" would read as a space. The deployment test relies on this when it
            ' matches the key with K\w+.
            TestToken = TestToken.Replace("/", "a")
            TestToken = TestToken.Replace("=", "x")
            TestToken = TestToken.Replace("&", "1")
            TestToken = TestToken.Replace("\", "7")
            TestToken = TestToken.Replace("+", "0")
            TestToken = TestToken.Replace("-", "9")
            ' Both channels share one log event of type 14, for success and failure alike, and
            ' only the description differs.
            mylogevent.LoginName = myAcnt.LoginName
            mylogevent.EventType = 14
            mylogevent.UserID = myAcnt.UserID

            Select Case DeployType
                Case SendType.byEmail
                    If myAcnt.Email.Length = 0 Then
                        m_ErrorMsg = "No User Email. Could not send Email."
                        Return False
                    End If
                    Dim EmailMessage As String = ""
                    Dim gFuncs As New clsGlobals

                    'Open the Default Email File:
                    EmailMessage = gFuncs.ReadTextFile(lclWebService.DefaultDeploymentEmailFileLocation)
                    ' The code counts any non-empty ERROR= value in the text it read as a failure
                    ' to read the template file.
                    m_ErrorMsg = gFuncs.GetVariable("ERROR=", EmailMessage)
                    If m_ErrorMsg.Length > 0 Then
                        m_ErrorMsg &= ". Check that the file  exists, not empty, located at the Web Service root and has the required Authorizations."
                        Return False
                    End If

                    Dim EmailOBJ As New EmailManager
                    Dim MyFromField As String = lclWebService.FromEmail
                    Dim MyToField As String = myAcnt.Email
                    Dim MyBCCField As String = lclWebService.AdminCopyEmail
                    Dim MyCCField As String = ""
                    Dim MySubject As String = lclWebService.DefaultDeploymentEmailSubject

                    'Replace the respective VariableM:
                    Dim MyMessage As String = EmailMessage
                    ' Placeholders in the template are filled from the account. For example, "Hi
                    ' @@UN, get it at @@URL" becomes "Hi <FullName>, get it at <download
                    ' URL>?key=K1440…". "@@URL" does not contain "@@UN", so the order of these
                    ' calls does not matter.
                    MyMessage = MyMessage.Replace("@@LN", myAcnt.LoginName)
                    MyMessage = MyMessage.Replace("@@SD", myAcnt.SD)
                    MyMessage = MyMessage.Replace("@@UN", myAcnt.FullName)
                    MyMessage = MyMessage.Replace("@@URL", MyDefaultDownloadURL & "?key=" & TestToken)

                    Dim SendMailResult As String = "aaa"

                    SendMailResult = EmailOBJ.SendMailMessageWithSMTP(MyFromField, MyToField, MyCCField, MyBCCField, MySubject, MyMessage, lclWebService.EmailTextIsHTML, lclWebService.SMTPHost, lclWebService.SMTPUserID, lclWebService.SMTPPassword)

                    ' Only the exact string "RC=0" counts as sent. On failure the message comes
                    ' from EmailOBJ.ErrorMessage, not from the returned string.
                    If SendMailResult <> "RC=0" Then
                        m_ErrorMsg = EmailOBJ.ErrorMessage
                        mylogevent.EventDescription = "Failed to send CAT URL by Email to: " & myAcnt.Email
                        ' If logging also fails, its message replaces the send error. The method
                        ' returns False either way.
                        If Not mylogevent.AddEvent(lclWebService) Then
                            m_ErrorMsg = mylogevent.ErrorMessage
                            Return False
                        End If
                        Return False
                    Else
                        ' The key is stored only after the send succeeded, so a failed send leaves
                        ' the user's earlier deployment fields as they were. The deployment test
                        ' then redeems the stored key once through GetCATToken.
                        MyUserClass.UpdateUserDeployedFields(myAcnt.LoginName, TestToken, "Default", myAcnt.IsEncrypted, myAcnt.EncryptPW, myAcnt.VerificationText, lclWebService)
                        mylogevent.EventDescription = "Successfuly sent CAT URL to Email: " & myAcnt.Email
                        If Not mylogevent.AddEvent(lclWebService) Then
                            m_ErrorMsg = mylogevent.ErrorMessage
                            Return False
                        End If
                    End If

                Case SendType.bySMS
                    ' ToString lets this check work whatever type CellularNumber has.
                    If myAcnt.CellularNumber.ToString.Length = 0 Then
                        m_ErrorMsg = "No User Cellular Number" & myAcnt.LoginName & ". Could not send SMS."
                        Return False
                    End If
                    Dim SMSErrorMessage As String = ""
                    Dim MySMS As New SMSManager
                    MySMS.CallingIP = ""
                    Dim RCMessage As String = "aa"

                    ' The SMS text is the configured message, one space, then the same download
                    ' URL with the key as in the email branch.
                    RCMessage = MySMS.SendSMS(myAcnt.CellularNumber, lclWebService.DefaultDeploymentSMSMessage & " " & MyDefaultDownloadURL & "?key=" & TestToken, lclWebService)

                    If RCMessage <> "RC=0" Then
                        ' For SMS, the returned string itself is the error text.
                        m_ErrorMsg = RCMessage
                        mylogevent.EventDescription = "Failed to send by SMS CAT URL to Cellular: " & myAcnt.CellularNumber & ".Reason: " & RCMessage
                        If Not mylogevent.AddEvent(lclWebService) Then
                            m_ErrorMsg = mylogevent.ErrorMessage
                            Return False
                        End If
                        Return False
                    Else
                        MyUserClass.UpdateUserDeployedFields(myAcnt.LoginName, TestToken, "Default", myAcnt.IsEncrypted, myAcnt.EncryptPW, myAcnt.VerificationText, lclWebService)
                        mylogevent.EventDescription = "CAT URL Sent by SMS to Cellular: " & myAcnt.CellularNumber
                        If Not mylogevent.AddEvent(lclWebService) Then
                            m_ErrorMsg = mylogevent.ErrorMessage
                            Return False
                        End If
                    End If
            End Select

            ' Donotsend and any other value without a Case also reach this line.
            Return True

        Catch ex As Exception
            m_ErrorMsg = ex.Message
            Return False

        End Try


    End Function

End Class
