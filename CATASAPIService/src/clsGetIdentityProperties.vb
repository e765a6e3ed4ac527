Imports CATUtilities

''' <summary>
''' Answers whether a login exists and, if it does, whether it is active and which password type it
''' uses. The reply is an ampersand-joined key=value string whose RC field is 0 on success or an
''' error code.
''' </summary>
Public Class clsGetIdentityProperties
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
            ' An empty address is stored as "UnKnown", so the property holds text even when the
            ' caller sends none.
            If my_CallingIP.Length = 0 Then my_CallingIP = "UnKnown"
        End Set
    End Property
    ''' <summary>
    ''' Checks run in a fixed order and the first failure returns: settings load, settings error,
    ''' services enabled, service password, then empty user ID. Only after these does the user
    ''' lookup happen, and each failure reply has the form "RC=n&amp;ERROR=text".
    ''' </summary>
    Public Function GetIdentityProperties(ByVal UserID As String, ByVal ServicePassword As String) As String
        'Returned value example:
        'RC = 0&exist=yes&active=yes&passwordtype=sms&cellularno=...

        Dim gFuncs As New clsGlobals
        Dim MyWebService As New clsWebService("")
        Dim DefaultPassword As String = MyWebService.DefaultPW
        Dim MyResult As String

        If Not MyWebService.LoadValues Then
            MyResult = "RC=99&ERROR=Could not open API Service Settings. Reason: " & MyWebService.ErrorMsg
            Return MyResult
        End If

        Dim rc As Integer
        Dim ErrMsg As String
        ' LoadValues can succeed yet leave an error message, so a non-empty ErrorMsg is also
        ' treated as failure with RC 99.
        If MyWebService.ErrorMsg.Length <> 0 Then
            rc = 99
            ErrMsg = MyWebService.ErrorMsg
            MyResult = "RC=" & rc & "&ERROR=" & ErrMsg
            Return MyResult
        End If

        If MyWebService.EnableCATAPIServices = False Then
            rc = 99
            ErrMsg = "CAT API Services are disabled."
            MyResult = "RC=" & rc & "&ERROR=" & ErrMsg
            Return MyResult
        End If
        'Check if the Service Password is Correct:
        If ServicePassword.Trim.ToUpper <> MyWebService.SyvaVexServicePassword.ToUpper Then
            ' Both sides are upper-cased but only the caller's value is trimmed, so "abc " matches
            ' a stored "ABC".
            rc = 99
            ErrMsg = "Wrong Service Password for Check Identity Exists Service"
            MyResult = "RC=" & rc & "&ERROR=" & ErrMsg
            Return MyResult
        End If
        'Error 20: User ID must be Provided
        If UserID.Trim.Length = 0 Then
            rc = 20
            ErrMsg = gFuncs.GetErrorString(rc)
            MyResult = "RC=" & rc & "&ERROR=" & ErrMsg
            Return MyResult
        End If

        'Check if The User exists
        Try
            Dim myvalidator As New CATSERVERDLL2Lib.Validator
            myvalidator.DSN = MyWebService.DefDSN
            ' Val turns the stored type text into a number: "1" picks OLE DB, while empty or
            ' non-numeric text gives 0 and SQL Server. Any number other than 0 to 2 leaves the
            ' validator's DBType unchanged.
            Select Case Val(MyWebService.DBType)
                Case 0
                    myvalidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBTypeSQLServer
                Case 1
                    myvalidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBTypeOLEDB
                Case 2
                    myvalidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.DBTypeODBC
            End Select
            ' IsUser returning 0 means the trimmed login was not found; that is a normal answer,
            ' so the reply is RC=0 with exist=no rather than an error.
            rc = myvalidator.IsUser(UserID.Trim)
            If rc = 0 Then 'False
                Return "RC=0&exist=no"
            End If
        Catch ex As Exception
            MyResult = "RC=" & 99 & "&ERROR=" & ex.Message
            Return MyResult
        End Try

        Dim ExistsOutPut As String = "RC=0&exist=yes"

        Dim MyUser As New clsUser
        MyUser.GetUserByLoginName(UserID, MyWebService)

        ' Active needs the user enabled and an expiration date today or later. DateDiff counts day
        ' boundaries, so an expiry yesterday gives -1 and active=no, while an expiry today gives 0
        ' and active=yes.
        If MyUser.Enabled And DateDiff("d", Now, MyUser.ExpirationDate) >= 0 Then
            ExistsOutPut &= "&active=yes"
        Else
            ExistsOutPut &= "&active=no"
        End If

        ' When both the fixed-password and SMS flags are set, SMS takes precedence; the change
        ' only affects this in-memory object.
        If MyUser.OnFixedPassword = True And MyUser.SMSEnabled = True Then MyUser.OnFixedPassword = False

        ' Exactly one passwordtype is appended: fixed, sms together with the cellular number, or
        ' otp when neither flag is set.
        If MyUser.OnFixedPassword = True Then
            ExistsOutPut &= "&passwordtype=fixed"
        ElseIf MyUser.SMSEnabled = True Then
            ExistsOutPut &= "&passwordtype=sms&cellularno=" & MyUser.CellularNo
        Else
            ExistsOutPut &= "&passwordtype=otp"
        End If

        Return ExistsOutPut

    End Function

End Class
