' Holds account data for users being deployed and sends each one a personal download link by email
' or SMS. Callers fill clsUserAccount objects and pass them to AddUserAccountToTable, which copies
' them into the in-memory UsrAcntsTab table built by the constructor, and then call
' DeployAccounts. That method loads a message template and, for each row, makes a fresh key, fills
' the template through PrepareMessage and sends it. It then records the key through clsUser and
' logs an event with clsLogEvent. A False return means failure, with the reason left in ErrorMsg.
Imports System.IO

''' <summary>
''' Plain data holder for one account; its properties map one-to-one onto the UsrAcntsTab columns
''' that AddUserAccountToTable fills.
''' </summary>
Public Class clsUserAccount
    Private m_ID As String = ""
    Private m_SiteName As String = ""
    Private m_LoginName As String = ""
    Private m_SD As String = ""
    Private m_PWType As Integer = 0
    Private m_Length As Integer = 6
    Private m_ServiceURL As String = ""
    Private m_IsEncrypted As Boolean = False
    Private m_Email As String = ""
    Private m_CellularNumber As String = ""
    Private m_UserID As Long = 0
    Private m_EncryptPW As String = ""
    Private m_FullName As String = ""
    Private m_VerificationText As String = ""
    Public Property VerificationText() As String
        Get
            Return m_VerificationText
        End Get
        Set(ByVal Value As String)
            m_VerificationText = Value
        End Set
    End Property
    Public Property FullName() As String
        Get
            Return m_FullName
        End Get
        Set(ByVal Value As String)
            m_FullName = Value
        End Set
    End Property
    Public Property UserID() As Long
        Get
            Return m_UserID
        End Get
        Set(ByVal Value As Long)
            m_UserID = Value
        End Set
    End Property
    Public Property CellularNumber() As String
        Get
            Return m_CellularNumber
        End Get
        Set(ByVal Value As String)
            m_CellularNumber = Value
        End Set
    End Property
    Public Property Email() As String
        Get
            Return m_Email
        End Get
        Set(ByVal Value As String)
            m_Email = Value
        End Set
    End Property
    Public Property IsEncrypted() As Boolean
        Get
            Return m_IsEncrypted
        End Get
        Set(ByVal Value As Boolean)
            m_IsEncrypted = Value
        End Set
    End Property
    Public Property LoginName() As String
        Get
            Return m_LoginName
        End Get
        Set(ByVal Value As String)
            m_LoginName = Value
        End Set
    End Property
    Public Property SiteName() As String
        Get
            Return m_SiteName
        End Get
        Set(ByVal Value As String)
            m_SiteName = Value
        End Set
    End Property
    Public Property ID() As String
        Get
            Return m_ID
        End Get
        Set(ByVal Value As String)
            m_ID = Value
        End Set
    End Property
    Public Property SD() As String
        Get
            Return m_SD
        End Get
        Set(ByVal Value As String)
            m_SD = Value
        End Set
    End Property
    Public Property PWType() As Integer
        Get
            Return m_PWType
        End Get
        Set(ByVal Value As Integer)
            m_PWType = Value
        End Set
    End Property
    Public Property Length() As Integer
        Get
            Return m_Length
        End Get
        Set(ByVal Value As Integer)
            m_Length = Value
        End Set
    End Property
    Public Property ServiceURL() As String
        Get
            Return m_ServiceURL
        End Get
        Set(ByVal Value As String)
            m_ServiceURL = Value
        End Set
    End Property
    Public Property EncryptPW() As String
        Get
            Return m_EncryptPW
        End Get
        Set(ByVal Value As String)
            m_EncryptPW = Value
        End Set
    End Property
End Class
Public Class clsUsersAccountsManager
    Private m_ErrorMsg As String = ""
    Private m_AdminID As String = ""
    Private m_PW As String = ""
    Private m_OTP As String = ""
    Private my_CATASAPIService As New CATASAPIService.Service
    ''' <summary>
    ''' Single table store shared by the constructor, AddUserAccountToTable and DeployAccounts; it
    ''' lives only in memory for the life of this manager.
    ''' </summary>
    Private Tabs As DataSet
    Private thisUtilsSecurity As New CATUtilities.Security
    Public WriteOnly Property AdminID() As String
        Set(ByVal value As String)
            m_AdminID = value
        End Set
    End Property
    Public WriteOnly Property AdminPW() As String
        Set(ByVal value As String)
            m_PW = value
        End Set
    End Property
    Public WriteOnly Property AdminOTP() As String
        Set(ByVal value As String)
            m_OTP = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the reason for the last failure; AddUserAccountToTable clears it, while DeployAccounts
    ''' sets it only when it returns False.
    ''' </summary>
    Public ReadOnly Property ErrorMsg() As String
        Get
            Return m_ErrorMsg
        End Get
    End Property
    ''' <summary>
    ''' Copies every account property into a new UsrAcntsTab row. It relies on the constructor
    ''' having built the table, and it does no duplicate check, so adding the same account twice
    ''' deploys it twice.
    ''' </summary>
    Public Function AddUserAccountToTable(ByVal crrAcnt As clsUserAccount) As Boolean
        m_ErrorMsg = ""

        Dim newRow As DataRow
        Dim returnFunc As Boolean

        newRow = Tabs.Tables("UsrAcntsTab").NewRow
        newRow.Item("UserID") = crrAcnt.UserID
        newRow.Item("LoginName") = crrAcnt.LoginName
        newRow.Item("SiteName") = crrAcnt.SiteName
        newRow.Item("SD") = crrAcnt.SD
        newRow.Item("Length") = crrAcnt.Length
        newRow.Item("PWType") = crrAcnt.PWType
        newRow.Item("ServiceURL") = crrAcnt.ServiceURL
        newRow.Item("IsEncrypted") = crrAcnt.IsEncrypted
        newRow.Item("Email") = crrAcnt.Email
        newRow.Item("CellularNumber") = crrAcnt.CellularNumber
        newRow.Item("EncryptPW") = crrAcnt.EncryptPW
        newRow.Item("FullName") = crrAcnt.FullName
        newRow.Item("VerificationText") = crrAcnt.VerificationText

        Tabs.Tables("UsrAcntsTab").Rows.Add(newRow)

        Return (returnFunc)
    End Function

    Public Function DeployAccounts(ByVal strDeployType As String, ByVal SMSSendASPURL As String, _
                                   ByVal CATDownloadURL As String, ByVal strSMSParameters As String) As Boolean
        ' One log event and one user manager are reused for all rows; their fields are overwritten
        ' for each row before AddEvent is called.
        Dim CurrentEvent As New clsLogEvent
        Dim CurrentManager As New clsUser
        Try
            Dim elem As DataRow
            Dim strMessageText As String = ""
            ' A selected template file takes priority for both channels. Without it, EMAIL falls
            ' back to the default deployment file, while SMS keeps an empty text so that the SMS
            ' branch later uses the web service default message.
            If System.IO.File.Exists(clsGlobals.SelectedMessageTextPath) Then
                strMessageText = clsGlobals.ReadTextFile(clsGlobals.SelectedMessageTextPath)
                If strMessageText.Length = 0 Then
                    m_ErrorMsg = "Could not load Message Text or the Message Text is empty."
                    Return False
                End If
            Else
                If strDeployType = "EMAIL" Then
                    strMessageText = clsGlobals.ReadTextFile(clsGlobals.MySettings.DefaultDeploymentEmailFileLocation)
                    If strMessageText.Length = 0 Then
                        m_ErrorMsg = "Could not load Message Text or the Message Text is empty."
                        Return False
                    End If
                End If
            End If
            ' Only the "EMAIL" and "SMS" cases do anything; any other deploy type walks the rows
            ' without sending and still returns True.
            For Each elem In Tabs.Tables("UsrAcntsTab").Rows
                ' The key is K, then the whole minutes elapsed since a fixed reference moment,
                ' then a value from GenerateUniqueKey. The difference is in ticks (100 ns units)
                ' and becomes a TimeSpan so TotalMinutes can be read; 90 minutes after the
                ' reference gives K90 followed by the unique part. Convert.ToUInt32 rounds the
                ' minutes and throws past the UInt32 range, which the Catch turns into False.
                Dim startTime As New DateTime(2010, 12, 12)
                Dim currentTime As DateTime = DateTime.Now
                Dim minutesFromStartTime As Long = currentTime.Ticks - startTime.Ticks
                Dim minutesFromStart As New TimeSpan(minutesFromStartTime)
                Dim crrString As String = "K" & Convert.ToUInt32(minutesFromStart.TotalMinutes) & thisUtilsSecurity.GenerateUniqueKey
                ' The key is appended after "?key=" in a URL, so /, =, &, \, + and - are mapped to
                ' letters and digits, keeping characters with meaning in paths and query strings
                ' out of it.
                crrString = crrString.Replace("/", "a")
                crrString = crrString.Replace("=", "x")
                crrString = crrString.Replace("&", "1")
                crrString = crrString.Replace("\", "7")
                crrString = crrString.Replace("+", "0")
                crrString = crrString.Replace("-", "9")

                CurrentEvent.LoginName = elem.Item("LoginName")
                CurrentEvent.EventType = 14
                CurrentEvent.UserID = CLng(elem.Item("UserID"))
                Select Case strDeployType
                    Case "EMAIL"
                        ' A missing email stops the whole run: rows processed earlier stay sent
                        ' and marked deployed, and later rows are not attempted.
                        If elem.Item("Email").ToString.Length = 0 Then
                            m_ErrorMsg = "No User Email for UserID" & elem.Item("LoginName") & ". Could not send Email."
                            Return False
                        End If
                        Dim mymailer As New CATUtilities.EmailManager
                        Dim msgBody As String = PrepareMessage(strMessageText, CATDownloadURL, crrString, elem)
                        Dim retStr As String = "aaa"
                        retStr = mymailer.SendMailMessageWithSMTP(clsGlobals.MySettings.FromEmail, elem.Item("Email"), "", clsGlobals.MySettings.AdminCopyEmail, clsGlobals.MySettings.DefaultDeploymentEmailSubject, msgBody, clsGlobals.MySettings.DefaultDeploymentEmailTextIsHTML, clsGlobals.MySettings.SMTPHost, clsGlobals.MySettings.SMTPUserID, clsGlobals.MySettings.SMTPPassword)

                        ' The mailer signals success only with the exact string RC=0; anything
                        ' else logs the failure and aborts the loop.
                        If retStr <> "RC=0" Then
                            m_ErrorMsg = "Send Email failed. Reason: " & mymailer.ErrorMessage
                            CurrentEvent.EventDescription = "Failed to send by Email CAT URL to: " & elem.Item("Email")
                            CurrentEvent.AddEvent()
                            Return False
                        End If
                        ' The key is stored only after a successful send, so the stored key
                        ' matches the one in the link the user received.
                        CurrentManager.UpdateUserDeployedFields(elem.Item("LoginName"), crrString, "Default", elem.Item("IsEncrypted"), elem.Item("EncryptPW"), elem.Item("VerificationText"))
                        CurrentEvent.EventDescription = "CAT URL Sent by Email to: " & elem.Item("Email")
                        CurrentEvent.AddEvent()
                    Case "SMS"
                        If elem.Item("CellularNumber").ToString.Length = 0 Then
                            m_ErrorMsg = "No User Cellular Number" & elem.Item("LoginName") & ". Could not send SMS."
                            Return False
                        End If
                        Dim MyWebService As New CATUtilities.clsWebService(clsGlobals.MySettings.CATASAPIServicesURL)
                        Dim mymailer As New CATUtilities.SMSManager
                        mymailer.CallingIP = ""
                        Dim msgBody As String = ""
                        ' An empty text here can only come from the SMS fallback, so the web
                        ' service default message plus the bare link is sent instead of a filled
                        ' template.
                        If strMessageText.Length = 0 Then
                            msgBody = MyWebService.DefaultDeploymentSMSMessage & " " & CATDownloadURL & "?key=" & crrString
                        Else
                            msgBody = PrepareMessage(strMessageText, CATDownloadURL, crrString, elem)
                        End If
                        Dim retStr As String = "aa"
                        retStr = mymailer.SendSMS(elem.Item("CellularNumber"), msgBody, MyWebService)
                        ' Unlike email, a failed SMS is logged and the loop moves on to the next
                        ' row; only a failure to write the log entry itself aborts the run.
                        If retStr <> "RC=0" Then
                            CurrentEvent.EventDescription = "Failed to send by SMS CAT URL to Cellular: " & elem.Item("CellularNumber") & ".Reason: " & retStr
                            If Not CurrentEvent.AddEvent Then
                                m_ErrorMsg = CurrentEvent.ErrorMessage
                                Return False
                            End If
                            Continue For
                        End If
                        CurrentManager.UpdateUserDeployedFields(elem.Item("LoginName"), crrString, "Default", elem.Item("IsEncrypted"), elem.Item("EncryptPW"), elem.Item("VerificationText"))
                        CurrentEvent.EventDescription = "CAT URL Sent by SMS to Cellular: " & elem.Item("CellularNumber")
                        If Not CurrentEvent.AddEvent Then
                            m_ErrorMsg = CurrentEvent.ErrorMessage
                            Return False
                        End If
                End Select
            Next
            Return True
        Catch ex As Exception
            m_ErrorMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the UsrAcntsTab schema. Columns added without a type are strings, so UserID, Length
    ''' and PWType are stored as text, and DeployAccounts converts UserID back with CLng;
    ''' IsEncrypted is the one column typed as Boolean.
    ''' </summary>
    Public Sub New()
        Tabs = New DataSet

        Tabs.Tables.Add("UsrAcntsTab")
        Tabs.Tables("UsrAcntsTab").Columns.Add("UserID")
        Tabs.Tables("UsrAcntsTab").Columns.Add("LoginName")
        Tabs.Tables("UsrAcntsTab").Columns.Add("SiteName")
        Tabs.Tables("UsrAcntsTab").Columns.Add("SD")
        Tabs.Tables("UsrAcntsTab").Columns.Add("Length")
        Tabs.Tables("UsrAcntsTab").Columns.Add("PWType")
        Tabs.Tables("UsrAcntsTab").Columns.Add("ServiceURL")
        Tabs.Tables("UsrAcntsTab").Columns.Add("IsEncrypted")
        Tabs.Tables("UsrAcntsTab").Columns("IsEncrypted").DataType = System.Type.GetType("System.Boolean")
        Tabs.Tables("UsrAcntsTab").Columns.Add("Email")
        Tabs.Tables("UsrAcntsTab").Columns.Add("CellularNumber")
        Tabs.Tables("UsrAcntsTab").Columns.Add("EncryptPW")
        Tabs.Tables("UsrAcntsTab").Columns.Add("FullName")
        Tabs.Tables("UsrAcntsTab").Columns.Add("VerificationText")
    End Sub

    Public Function PrepareMessage(ByVal BodyText As String, ByVal CATDownloadURL As String, ByVal strPersonalKey As String, ByVal row As DataRow) As String
        BodyText = BodyText.Replace("@@LN", row("LoginName"))
        BodyText = BodyText.Replace("@@SD", row("SD"))
        BodyText = BodyText.Replace("@@UN", row("FullName"))
        BodyText = BodyText.Replace("@@URL", CATDownloadURL + "?key=" + strPersonalKey)
        ' IsEncrypted is Boolean, so it is inserted in its string form, True or False.
        BodyText = BodyText.Replace("@@ENC", row("IsEncrypted"))
        BodyText = BodyText.Replace("@@VT", row("VerificationText"))
        BodyText = BodyText.Replace("@@SN", row("SiteName"))
        BodyText = BodyText.Replace("@@PT", row("PWType"))
        BodyText = BodyText.Replace("@@PL", row("Length"))
        Return BodyText
    End Function
End Class
