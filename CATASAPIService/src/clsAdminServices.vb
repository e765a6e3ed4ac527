''' <summary>
''' Carries out administrator requests against one identity (delete, disable, enable, read its
''' secret data, read its fixed password) and answers each with a query-string style reply such as
''' "RC=0" or "RC=99&amp;ERROR=...". A caller first sets the write-only credential properties,
''' CallingIP and LoginName, and then calls one operation. Each operation runs GeneralChecks before
''' doing its work. GeneralChecks loads the service settings, validates the service password and the
''' administrator, and resolves the target identity into the my_Identity fields. The operation then
''' acts through clsUser or the Validator and, on most paths, records the outcome with clsLogEvent,
''' sharing the one lclWebService settings object throughout.
''' </summary>
Public Class clsAdminServices
    Dim my_ErrorMsg As String = ""
    Dim my_CallingIP As String = ""
    Dim my_AdminLoginName As String = ""
    Dim my_AdminPassword As String = ""
    Dim my_LoginName As String = ""
    Dim my_ServicePassword As String = ""
    ''' <summary>
    ''' Filled by GeneralChecks from the administrator's User.UserID and stays 0 until then; the
    ''' operations copy it into every log entry they write.
    ''' </summary>
    Dim my_AdminUserID As Long = 0
    ''' <summary>
    ''' Filled by GeneralChecks from the target identity's User.UserID, so it holds 0 when no
    ''' LoginName was supplied.
    ''' </summary>
    Dim my_IdentityUserID As Long = 0
    ''' <summary>
    ''' Copied from User.SecretData only while isGetSD is set, so it stays empty for the other
    ''' operations.
    ''' </summary>
    Dim my_IdentitySD As String = ""
    ''' <summary>
    ''' Copied from User.OTP only while isGetFPW is set and the identity is on a fixed password.
    ''' </summary>
    Dim my_IdentityFPW As String = ""


    ''' <summary>
    ''' The get operations set these flags before calling GeneralChecks so that it captures the
    ''' secret data or fixed password; nothing in this class clears them again.
    ''' </summary>
    Dim isGetSD As Boolean = False
    Dim isGetFPW As Boolean = False

    Dim lclGlobals As New CATUtilities.clsGlobals
    ''' <summary>
    ''' One settings object shared by GeneralChecks, the clsUser calls and every log write;
    ''' GeneralChecks fills it through LoadValues.
    ''' </summary>
    Dim lclWebService As New CATUtilities.clsWebService("")

    Public ReadOnly Property ErrorMsg() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    ''' <summary>
    ''' GeneralChecks compares this value after trimming it and uppercasing both sides, so
    ''' differences in case are accepted.
    ''' </summary>
    Public WriteOnly Property ServicePassword() As String
        Set(ByVal Value As String)
            my_ServicePassword = Value
        End Set
    End Property

    Public Property CallingIP() As String
        Get

            Return my_CallingIP
        End Get
        Set(ByVal Value As String)
            my_CallingIP = Value
            ' An empty address is replaced by "UnKnown", so log descriptions and the partial-logon
            ' check never receive an empty source; a property that was never set still reads as
            ' "".
            If my_CallingIP.Length = 0 Then my_CallingIP = "UnKnown"

        End Set
    End Property

    Public WriteOnly Property LoginName() As String

        Set(ByVal Value As String)
            my_LoginName = Value
        End Set
    End Property

    Public WriteOnly Property AdminPassword() As String

        Set(ByVal Value As String)
            my_AdminPassword = Value
        End Set
    End Property

    Public WriteOnly Property AdminLoginName() As String

        Set(ByVal Value As String)
            my_AdminLoginName = Value
        End Set
    End Property


    ''' <summary>
    ''' Deletes the identity named by LoginName through clsUser.DeleteUser, which reports success as
    ''' an empty string. It logs the outcome either way and returns "RC=0" or clsUser's error text
    ''' unchanged.
    ''' </summary>
    Friend Function AdminDeleteIdentity() As String
        ' Passing True makes an empty LoginName an error; any non-empty result is already a
        ' complete "RC=...&ERROR=..." reply and goes back as is.
        Dim ErrMsg As String = GeneralChecks(True)
        If ErrMsg.Length > 0 Then
            Return ErrMsg
        End If

        Dim lclUser As New clsUser
        Dim DeleteErrorMsg As String = lclUser.DeleteUser(my_LoginName, lclWebService)

        Dim lclLogEvent As New clsLogEvent
        lclLogEvent.LoginName = my_AdminLoginName
        lclLogEvent.AdminUserID = my_AdminUserID
        lclLogEvent.UserID = my_IdentityUserID
        lclLogEvent.EventType = 8


        ' The log entry is written on both branches before returning; AddEvent's Boolean result is
        ' ignored, so a failed log write does not change the reply.
        If DeleteErrorMsg.Length = 0 Then
            lclLogEvent.EventDescription = "Admin Web Service Delete Identity: " & my_LoginName & " From IP: " & CallingIP & " .Successful"
            lclLogEvent.AddEvent(lclWebService)
        Else
            lclLogEvent.EventDescription = "Admin Web Service Delete Identity: " & my_LoginName & " From IP: " & CallingIP & " .Failed. Reason: " & DeleteErrorMsg
            lclLogEvent.AddEvent(lclWebService)
            Return DeleteErrorMsg
        End If

        Return "RC=0" ' Success
    End Function


    ''' <summary>
    ''' Same flow as AdminDeleteIdentity, but through clsUser.DisableUser and with its own event
    ''' type and description.
    ''' </summary>
    Friend Function AdminDisableIdentity() As String
        Dim ErrMsg As String = GeneralChecks(True)
        If ErrMsg.Length > 0 Then
            Return ErrMsg
        End If

        Dim lclUser As New clsUser
        Dim DisableErrorMsg As String = lclUser.DisableUser(my_LoginName, lclWebService)

        Dim lclLogEvent As New clsLogEvent
        lclLogEvent.LoginName = my_AdminLoginName
        lclLogEvent.AdminUserID = my_AdminUserID
        lclLogEvent.UserID = my_IdentityUserID
        lclLogEvent.EventType = 5


        If DisableErrorMsg.Length = 0 Then
            lclLogEvent.EventDescription = "Admin Web Service Disable Identity: " & my_LoginName & " From IP: " & CallingIP & " .Successful"
            lclLogEvent.AddEvent(lclWebService)
        Else
            lclLogEvent.EventDescription = "Admin Web Service Disable Identity: " & my_LoginName & " From IP: " & CallingIP & " .Failed. Reason: " & DisableErrorMsg
            lclLogEvent.AddEvent(lclWebService)
            Return DisableErrorMsg
        End If

        Return "RC=0" ' Success
    End Function

    ''' <summary>
    ''' Same flow as AdminDeleteIdentity, but through clsUser.EnableUser.
    ''' </summary>
    Friend Function AdminEnableIdentity() As String
        Dim ErrMsg As String = GeneralChecks(True)
        If ErrMsg.Length > 0 Then
            Return ErrMsg
        End If

        Dim lclUser As New clsUser
        Dim EnableErrorMsg As String = lclUser.EnableUser(my_LoginName, lclWebService)

        Dim lclLogEvent As New clsLogEvent
        lclLogEvent.LoginName = my_AdminLoginName
        lclLogEvent.AdminUserID = my_AdminUserID
        lclLogEvent.UserID = my_IdentityUserID
        lclLogEvent.EventType = 5


        If EnableErrorMsg.Length = 0 Then
            lclLogEvent.EventDescription = "Admin Web Service Enable Identity: " & my_LoginName & " From IP: " & CallingIP & " .Successful"
            lclLogEvent.AddEvent(lclWebService)
        Else
            lclLogEvent.EventDescription = "Admin Web Service Enable Identity: " & my_LoginName & " From IP: " & CallingIP & " .Failed. Reason: " & EnableErrorMsg
            lclLogEvent.AddEvent(lclWebService)
            Return EnableErrorMsg
        End If

        Return "RC=0" ' Success
    End Function

    ''' <summary>
    ''' Returns "RC=0&amp;SD=" followed by the identity's secret data. When the settings ask for the
    ''' SD to be reset on viewing, it first generates a new random value and re-reads the user, so
    ''' the reply carries fresh data; that branch returns directly and writes no log entry.
    ''' </summary>
    Friend Function AdminGetIdentitySD() As String
        ' Must be set before GeneralChecks, because GeneralChecks only copies SecretData into
        ' my_IdentitySD when this flag is on.
        isGetSD = True
        Dim ErrMsg As String = GeneralChecks(True)
        If ErrMsg.Length > 0 Then
            Return ErrMsg
        End If

        Dim lclLogEvent As New clsLogEvent
        lclLogEvent.LoginName = my_AdminLoginName
        lclLogEvent.AdminUserID = my_AdminUserID
        lclLogEvent.UserID = my_IdentityUserID
        lclLogEvent.EventType = 5

        If lclWebService.ResetSDWhenViewed Then
            Dim lclUser As New clsUser
            lclUser.LoginName = my_LoginName
            ' Success is recognised only as the exact string "RC=0"; any other result becomes an
            ' error that carries lclUser.ErrorMessage.
            If lclUser.GenerateNewRandom(lclWebService) = "RC=0" Then
                Try
                    Dim lclValidator As New CATSERVERDLL2Lib.Validator
                    lclValidator.DSN = lclWebService.WebServiceDSN
                    ' Val turns the setting text into a number; 0, 1 and 2 select a database type,
                    ' and any other value leaves the Validator's DBType untouched.
                    Select Case Val(lclWebService.DBType)
                        Case 0
                            lclValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.Access
                        Case 1
                            lclValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.MySQL
                        Case 2
                            lclValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.SQLServer2005
                    End Select
                    Dim User As CATSERVERDLL2Lib.User = Nothing
                    ' IsUser returns 1 when the name exists; any other value is treated as an
                    ' unknown name.
                    Dim result As Integer = lclValidator.IsUser(my_LoginName)
                    If result <> 1 Then
                        Return "RC=99&ERROR=Getting new SD, LoginName does not exist"
                    End If

                    ' GetUser fills User by reference and returns 0 on success; a nonzero code
                    ' becomes the RC and is turned into text by GetErrorString.
                    result = lclValidator.GetUser(my_LoginName, User)
                    If result <> 0 Then
                        Return "RC=" & result & "&ERROR=Getting new SD. " & lclGlobals.GetErrorString(result)
                    End If

                    ' Read after regeneration, so this is the new secret data rather than the
                    ' value GeneralChecks captured earlier.
                    Return "RC=0&SD=" & User.SecretData

                Catch ex As Exception
                    ' Exceptions raised by the Validator become an RC=99 reply instead of
                    ' propagating to the caller.
                    Return "RC=99&ERROR=Getting new SD. " & ex.Message
                End Try
            Else
                Return "RC=99&ERROR=Error generating new random. Reason: " & lclUser.ErrorMessage
            End If
        End If

        ' Without a reset, the reply uses the secret data captured in GeneralChecks; an empty
        ' value is logged as a failure and reported as "Empty SD".
        If my_IdentitySD.Length > 0 Then
            lclLogEvent.EventDescription = "Admin Web Service Get Identity SD: " & my_LoginName & " From IP: " & CallingIP & " .Successful"
            lclLogEvent.AddEvent(lclWebService)
            Return "RC=0&SD=" & my_IdentitySD
        Else
            lclLogEvent.EventDescription = "Admin Web Service Get Identity SD: " & my_LoginName & " From IP: " & CallingIP & " .Failed."
            lclLogEvent.AddEvent(lclWebService)
            Return "RC=99&ERROR=Empty SD"
        End If

    End Function

    ''' <summary>
    ''' Returns "RC=0&amp;FPW=" followed by the identity's fixed password, which GeneralChecks
    ''' copies from User.OTP. An empty value is logged and reported as RC=99.
    ''' </summary>
    Friend Function AdminGetFixedPW() As String
        ' Set before GeneralChecks so that it rejects identities that are not on a fixed password
        ' and fills my_IdentityFPW.
        isGetFPW = True
        Dim ErrMsg As String = GeneralChecks(True)
        If ErrMsg.Length > 0 Then
            Return ErrMsg
        End If

        Dim lclLogEvent As New clsLogEvent
        lclLogEvent.LoginName = my_AdminLoginName
        lclLogEvent.AdminUserID = my_AdminUserID
        lclLogEvent.UserID = my_IdentityUserID
        lclLogEvent.EventType = 5


        If my_IdentityFPW.Length > 0 Then
            lclLogEvent.EventDescription = "Admin Web Service Get Identity SD: " & my_LoginName & " From IP: " & CallingIP & " .Successful"
            lclLogEvent.AddEvent(lclWebService)
            Return "RC=0&FPW=" & my_IdentityFPW
        Else
            lclLogEvent.EventDescription = "Admin Web Service Get Identity SD: " & my_LoginName & " From IP: " & CallingIP & " .Failed."
            lclLogEvent.AddEvent(lclWebService)
            Return "RC=99&ERROR=Empty Fixed PW"
        End If

    End Function

    ''' <summary>
    ''' Runs the shared checks in a fixed order and returns the first failure as an
    ''' "RC=...&amp;ERROR=..." string, or "" when all of them pass. The order is: settings load,
    ''' settings error, API and admin switches, service password, admin name and password present,
    ''' admin exists and is an administrator, admin password, then the identity. As side effects it
    ''' fills my_AdminUserID, my_IdentityUserID and, depending on isGetSD and isGetFPW,
    ''' my_IdentitySD and my_IdentityFPW.
    ''' </summary>
    Function GeneralChecks(ByVal RequiresLoginName As Boolean) As String

        If Not lclWebService.LoadValues Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & lclWebService.ErrorMsg
        End If

        Dim rc As Integer

        ' VB turns the Integer Length into a Boolean, so any nonzero length, meaning any message
        ' left after a successful load, stops the request.
        If lclWebService.ErrorMsg.Length Then
            rc = 99
            Return "RC=" & rc & "&ERROR=" & lclWebService.ErrorMsg
        End If


        If Not lclWebService.EnableCATAPIServices Then
            rc = 99
            Return "RC=" & rc & "&ERROR=CAT API Services are disabled."
        End If

        If Not lclWebService.EnableAdminServices Then
            rc = 99
            Return "RC=" & rc & "&ERROR=Admin Services are disabled."
        End If


        ' Only the supplied password is trimmed; both sides are uppercased, so "abc " matches a
        ' stored "ABC", but spaces in the stored setting are kept.
        If my_ServicePassword.Trim.ToUpper <> lclWebService.SyvaVexServicePassword.ToUpper Then
            rc = 99
            Return "RC=" & rc & "&ERROR=Wrong Service Password"
        End If

        If my_AdminLoginName.Length = 0 Then
            rc = 99
            Return "RC=" & rc & "&ERROR=Missing Admin Login Name"
        End If

        If my_AdminPassword.Length = 0 Then
            rc = 99
            Return "RC=" & rc & "&ERROR=Missing Admin Password"
        End If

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

            'check Admin Login Name and Password
            Dim User As CATSERVERDLL2Lib.User = Nothing
            Dim result As Integer = lclValidator.IsUser(my_AdminLoginName)
            If result <> 1 Then
                Return "RC=99&ERROR=AdminLoginName does not exist"
            End If

            result = lclValidator.GetUser(my_AdminLoginName, User)
            If result <> 0 Then
                Return "RC=" & result & "&ERROR=" & lclGlobals.GetErrorString(result)
            End If

            ' Administrator is numeric: zero rejects the caller with RC=98, and any nonzero value
            ' passes.
            If User.Administrator = 0 Then
                Return "RC=98&ERROR=The Admin Login Name: " & User.LoginName & " does not belong to an adimistrator. Admin value is: " & User.Administrator
            End If

            my_AdminUserID = User.UserID

            ' Name and password are trimmed before the partial logon, which also receives a fixed
            ' application label and the caller's address; any nonzero result rejects the request.
            result = lclValidator.CheckPartialLogon(my_AdminLoginName.Trim, my_AdminPassword.Trim, "CAT AS API Service", my_CallingIP)
            If result <> 0 Then
                Return "RC=" & result & "&ERROR=Checking Admin Password: " & lclGlobals.GetErrorString(result)
            End If

            ' RequiresLoginName only turns an empty name into an error; a supplied name is checked
            ' below either way.
            If RequiresLoginName Then
                If my_LoginName.Length = 0 Then
                    rc = 99
                    Return "RC=" & rc & "&ERROR=Missing Login Name"
                End If
            End If

            'check identity LoginName
            If my_LoginName.Length > 0 Then
                ' Runs whenever a name was supplied, even with RequiresLoginName False; IsUser
                ' must return 1, as for the administrator.
                result = lclValidator.IsUser(my_LoginName.Trim)
                If result <> 1 Then
                    Return "RC=99&ERROR=Identity LoginName does not exist"
                End If

                ' User is reused here, so from this point it describes the identity rather than
                ' the administrator.
                result = lclValidator.GetUser(my_LoginName, User)
                If result <> 0 Then
                    Return "RC=" & result & "&ERROR=" & lclGlobals.GetErrorString(result)
                End If

                ' Any identity with a nonzero Administrator value is refused, so these operations
                ' never act on an administrator account, including the caller's own.
                If User.Administrator <> 0 Then
                    Return "RC=99&ERROR=For security reasons, Admin Services do not work on Administrators. "
                End If

                my_IdentityUserID = User.UserID

                If isGetSD Then
                    my_IdentitySD = User.SecretData
                End If

                If isGetFPW Then
                    ' An identity not on a fixed password is rejected instead of having its OTP
                    ' field returned.
                    If Not User.OnFixedPassword Then
                        Return "RC=99&ERROR=Identity is not set to Fixed Password"
                    End If

                    my_IdentityFPW = User.OTP
                End If
            End If

        Catch ex As Exception
            ' Validator exceptions are returned as RC=99 with the exception message.
            Return "RC=99&ERROR=" & ex.Message
        End Try

        ' An empty string is the only success signal; callers test its Length.
        Return ""

    End Function


End Class
