Imports CATUtilities

Public Class clsGetSDResponse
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
        Set(ByVal Value As String)
            my_CallingIP = Value
            ' An empty address becomes "UnKnown"; this value is written into the log event
            ' description when GetSDResponse succeeds.
            If my_CallingIP.Length = 0 Then my_CallingIP = "UnKnown"
        End Set
    End Property

    ''' <summary>
    ''' Returns the user's secret data encrypted with a key supplied by the caller, as
    ''' "RC=0&amp;SD=value" or "RC=n&amp;ERROR=text". Checks run in this order and the first failure
    ''' returns: settings, settings error, enabled flag, service password, login name, then key
    ''' length.
    ''' </summary>
    Public Function GetSDResponse(ByVal strLoginName As String, ByVal strEncKey As String, ByVal ServicePassword As String) As String

        Dim gFuncs As New clsGlobals
        Dim MyWebService As New clsWebService("")

        If Not MyWebService.LoadValues Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & MyWebService.ErrorMsg
        End If

        Dim rc As Integer
        Dim ErrMsg As String
        ' A non-empty ErrorMsg after a successful load still stops the call with RC 99.
        If MyWebService.ErrorMsg.Length <> 0 Then
            rc = 99
            ErrMsg = MyWebService.ErrorMsg
            Return "RC=" & rc & "&ERROR=" & ErrMsg
        End If

        If MyWebService.EnableCATAPIServices = False Then
            rc = 99
            ErrMsg = "CAT API Services are disabled."
            Return "RC=" & rc & "&ERROR=" & ErrMsg
        End If
        'Check if the Service Password is Correct:
        If ServicePassword.Trim.ToUpper <> MyWebService.SyvaVexServicePassword.ToUpper Then
            ' The comparison ignores case and trims only the caller's password.
            rc = 99
            ErrMsg = "Wrong Service Psssword for Send OTP Service"
            Return "RC=" & rc & "&ERROR=" & ErrMsg
        End If

        'Error 20. LoginName must be provided
        If strLoginName.Trim.Length = 0 Then
            rc = 20
            ErrMsg = gFuncs.GetErrorString(rc)
            Return "RC=" & rc & "&ERROR=" & ErrMsg
        End If
        'Error 21: Encryption Key must be provided and be 8 character at least.
        If strEncKey.Length < 8 Then
            ' Length is measured without trimming, so any string of 8 or more characters passes,
            ' spaces included; shorter keys give RC 21.
            rc = 21
            ErrMsg = "Encryption Key must be at least 8 characters."
            Return "RC=" & rc & "&ERROR=" & ErrMsg
        End If

        Dim SDResponseValue As String
        Try
            Dim ValidatorObj As New CATSERVERDLL2Lib.Validator
            Dim myUser As CATSERVERDLL2Lib.User = Nothing
            ' This lookup uses the WebServiceDSN and WebServiceDBType settings. Val maps "0", "1"
            ' and "2" to SQL Server, OLE DB and ODBC, and empty text to 0.
            ValidatorObj.DSN = MyWebService.WebServiceDSN
            Select Case Val(MyWebService.WebServiceDBType)
                Case 0
                    ValidatorObj.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBTypeSQLServer
                Case 1
                    ValidatorObj.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBTypeOLEDB
                Case 2
                    ValidatorObj.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBTypeODBC
            End Select
            ' GetUser fills myUser by reference and returns 0 on success. Any other code is turned
            ' into text by GetErrorString and returned with that code.
            rc = ValidatorObj.GetUser(strLoginName, myUser)

            If rc <> 0 Then
                Return "RC=" & rc & "&ERROR=" & gFuncs.GetErrorString(rc)
            End If

            'Check if the user is Disabled
            If myUser.Enabled = 0 Then 'Disabled
                ' An Enabled value of 0 means disabled; any non-zero value lets the call go on.
                Return "RC=" & 99 & "&ERROR=" & "User is not enabled"
            End If

            Dim myEncOBJ As New clsSDEncryption
            SDResponseValue = ""

            'Now Processing & Encrypting the SD
            myEncOBJ.LoginName = strLoginName
            ' The login name, method 1 and the caller's key are all set before GetEncryptedSD
            ' runs. Its result is then converted by HexString2Number into the SD value.
            myEncOBJ.EncryptionMethod = 1
            myEncOBJ.SameEncryptionKey = strEncKey
            SDResponseValue = gFuncs.HexString2Number(myEncOBJ.GetEncryptedSD(myUser.SecretData))

            Dim myLogEvent As New clsLogEvent
            myLogEvent.LoginName = strLoginName
            myLogEvent.EventType = 99
            myLogEvent.EventDescription = "Secret Data Response from IP: " & my_CallingIP
            myLogEvent.UserID = myUser.UserID
            ' The event is written before success is returned. If logging fails, the caller gets
            ' only the log's error message, with no RC field.
            If Not myLogEvent.AddEvent(MyWebService) Then
                Return myLogEvent.ErrorMessage
            End If

            Return "RC=0&SD=" & SDResponseValue

        Catch ex As Exception
            ' Any exception in the lookup, encryption or logging becomes RC 99 with the exception
            ' message.
            Return "RC=" & 99 & "&ERROR=" & ex.Message
        End Try

    End Function


End Class
