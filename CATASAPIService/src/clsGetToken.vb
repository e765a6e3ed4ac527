Imports CATUtilities

Public Class clsGetToken
    Private my_ErrorMsg As String
    Private my_CallingIP As String

    Public ReadOnly Property ErrorMsg() As String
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
            If my_CallingIP.Length = 0 Then my_CallingIP = "UnKnown"
        End Set
    End Property
    ''' <summary>
    ''' Hands out a user's download data for a key. It checks settings, finds the user by key,
    ''' refuses used or expired keys, reads the secret data and optionally encrypts it, then marks
    ''' the key downloaded and logs the event. Codes used here are 1 for a bad key, 2 for already
    ''' used, 3 for expired, 5 for a failed update and 99 for other errors, plus any code GetUser
    ''' returns.
    ''' </summary>
    Public Function GetCATToken(ByVal siteKey As String) As String
        'Returns the download data for the user that owns the key:
        'site, account, jarname, midletname, pwlength, pwtype, enc, sd and optionally vt

        Dim gFuncs As New clsGlobals
        Dim MyWebService As New clsWebService("")

        If Not MyWebService.LoadValues Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & MyWebService.ErrorMsg
        End If

        ' A non-empty ErrorMsg after a successful load still stops the call with RC 99.
        If MyWebService.ErrorMsg.Length <> 0 Then
            Return "RC=99&ERROR=" & MyWebService.ErrorMsg
        End If

        Dim rc As Integer
        Dim ErrMsg As String
        If MyWebService.EnableCATAPIServices = False Then
            rc = 99
            ErrMsg = "CAT API Services are disabled."
            Return "RC=" & rc & "&ERROR=" & ErrMsg
        End If

        'Check if the Key Value is not zero
        If siteKey.Length = 0 Then
            ' An empty key gives RC 1 without any lookup.
            Return "&RC=1&ERROR=Invalid Key"
        End If

        'Getting the User Object By key
        Dim myUser As New clsUser
        ' When GetUserByKey returns False, its ErrorMessage becomes the RC 1 text.
        If Not myUser.GetUserByKey(siteKey, MyWebService) Then
            Return "&RC=1&ERROR=" & myUser.ErrorMessage
        End If

        'Check if the key was already downloaded
        If IsDate(myUser.DeployedDownDate) Then
            ' A download date in the year 2000 or earlier counts as never downloaded, so an early
            ' placeholder date does not block the key; any later date gives RC 2.
            If myUser.DeployedDownDate.Year > 2000 Then
                Return "&RC=2&ERROR=The Key was already used"
            End If
        End If

        'Check if the Key has not expired:
        Dim CurrDate As Date = Date.Now()
        ' The hours elapsed since deployment are compared with DeployedTokenIsValidFor. With 48
        ' configured, a key deployed 50 hours ago gives 50 > 48 and RC 3. Non-numeric setting text
        ' becomes 0 through Val, so any positive elapsed time counts as expired.
        Dim DiffDate As New TimeSpan(CurrDate.Ticks - myUser.DeployedDate.Ticks)
        If DiffDate.TotalHours > CInt(Val(MyWebService.DeployedTokenIsValidFor)) Then
            Return "&RC=3&ERROR=The Key has expired"
        End If

        'Looking for the parameters:
        Dim Output As String = "&RC=0"

        ' Fields are appended in a fixed order: site, account, jarname, midletname, pwlength and
        ' pwtype, then enc, sd and an optional vt.
        Dim MyCATSWebServiceName As String = MyWebService.WebServiceName
        Output &= "&site=" & MyCATSWebServiceName

        Output &= "&account=" & myUser.LoginName

        Output &= "&jarname=" & MyWebService.DefaultJadName & ".jar"
        Output &= "&midletname=CAT Security"
        Output &= "&pwlength=" & MyWebService.OTPLength
        Output &= "&pwtype=0"

        'Now we need to pass the Secret Data
        Dim MySD As String = ""

        Try
            Dim ValidatorObj As New CATSERVERDLL2Lib.Validator

            ValidatorObj.DSN = MyWebService.WebServiceDSN
            Select Case Val(MyWebService.WebServiceDBType)
                Case 0
                    ValidatorObj.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBTypeSQLServer
                Case 1
                    ValidatorObj.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBTypeOLEDB
                Case 2
                    ValidatorObj.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBTypeODBC
            End Select

            Dim myUser3 As CATSERVERDLL2Lib.User = Nothing
            ' The secret data is read from the validator by login name, not from the clsUser
            ' object that was found by key.
            rc = ValidatorObj.GetUser(myUser.LoginName, myUser3)
            If rc <> 0 Then
                Return "RC=" & rc & "&ERROR=" & gFuncs.GetErrorString(rc)
            End If
            If rc = 0 Then
                MySD = myUser3.SecretData
            Else
                Return "&RC=" & rc & "&ERROR=" & gFuncs.GetErrorString(rc)
            End If

        Catch ex As Exception
            Return "&RC=" & 99 & "&ERROR=" & ex.Message
        End Try

        Dim myEncClass As New clsSDEncryption

        Dim EncryptedSD As String = ""
        ' Encryption is used only when the deployed-encrypted flag is set and a deploy password
        ' exists; that password is the key for both sd and vt. Otherwise enc=0 and the secret data
        ' is sent as it was read.
        If myUser.DeployedEncrypted = True And myUser.DeployedPW.Length > 0 Then
            Output &= "&enc=1"


            myEncClass.LoginName = myUser.LoginName
            myEncClass.EncryptionMethod = 1
            myEncClass.SameEncryptionKey = myUser.DeployedPW
            EncryptedSD = myEncClass.GetEncryptedSD(MySD)


            Output &= "&sd=" & EncryptedSD
            'Next I need to pass the personalization is available:
            If myUser.DeployedVT.Length > 0 Then
                ' vt is added only when DeployedVT is non-empty, and it is always encrypted with
                ' the same myEncClass settings as sd.
                Dim ToEncVT As String = myUser.DeployedVT
                Dim EncryptedVT As String = myEncClass.GetEncryptedSD(ToEncVT)
                Output &= "&vt=" & EncryptedVT
            End If
        Else
            Output &= "&enc=0"
            Output &= "&sd=" & MySD
        End If

        'Mark the key as downloaded:
        Dim DWNSTR As String = myUser.UpdateUserCATDownloadedFields(myUser.LoginName, MyWebService)
        ' The key is marked downloaded before the log is written, so a later logging failure still
        ' leaves the key used. Any result other than "RC=0" gives RC 5.
        If DWNSTR <> "RC=0" Then
            Return "&RC=5&ERROR=Failed to update DeployedDownDate. Reason: " & myUser.ErrorMessage
        End If
        Dim mylogevent As New clsLogEvent
        mylogevent.LoginName = myUser.LoginName
        mylogevent.EventType = 14
        mylogevent.EventDescription = "CAT Was downloaded to cellular"
        mylogevent.UserID = myUser.UserID
        ' If logging fails, the reply is only the log's error message and the Output built above
        ' is not returned.
        If Not mylogevent.AddEvent(MyWebService) Then Return mylogevent.ErrorMessage

        Dim AdminDesc As String = "CAT Was downloaded by: " & myUser.FullName & " cellular: " & myUser.CellularNo

        Return Output

    End Function


End Class
