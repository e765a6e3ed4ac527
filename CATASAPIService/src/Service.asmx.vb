' Exposes an ASMX web service in which each web method loads the API service settings and returns
' an "RC=99&ERROR=..." string when they cannot be loaded or a required feature switch is off.
' Requests that pass these gates go to a helper object created for that call, and the helper's
' result string is returned to the client unchanged. Every reply uses a query-string-like format
' that starts with an RC code, and RC=0 marks success. The file also holds clsCheckIdentityExists,
' which asks a validator component whether a login exists. It also holds clsCATKey, which decrypts
' a key string and derives a user limit, an edition label and an expiry date from its characters.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports CATUtilities
Imports System.DirectoryServices

''' <summary>
''' Every web method except QueryClock reads the caller address first. Each method builds its own
''' clsWebService, calls LoadValues, and only then tests the Enable flags, so one request's settings
''' are never shared with another.
''' </summary>
<System.Web.Services.WebService(Namespace:="http://syvavex.com/catasapiservice/")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Public Class Service
    Inherits System.Web.Services.WebService

#Region "Enums"
    ''' <summary>
    ''' RegisterNewUser passes this to AddAccount unchanged.
    ''' </summary>
    Public Enum SendType
        Donotsend = 0
        byEmail = 1
        bySMS = 2
    End Enum

    ''' <summary>
    ''' RegisterNewUser hands this to AddAccount as given. SetIdentityProperties takes its password
    ''' type as plain text instead.
    ''' </summary>
    Public Enum PasswordTypes
        otp = 0
        fixed = 1
        sms = 2
    End Enum

    Public Enum SendOtpType
        No = 0
        Email = 1
        SMS = 2
    End Enum
#End Region

    ''' <summary>
    ''' The clsVerifyOTP helper is created before the gates but is used only after both have passed.
    ''' It receives the caller address through CallingIP rather than as an argument.
    ''' </summary>
    <WebMethod()> _
    Public Function VerifyOTP(ByVal UserID As String, ByVal OTP As String, ByVal ServicePassword As String) As String

        Dim strCallingIP As String
        ' REMOTE_ADDR is the address of the connection IIS received. When a proxy sits in front,
        ' this is the proxy's address, not the end client's.
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim vVerifyOTP As New clsVerifyOTP
        Dim objWS As New clsWebService("")

        ' The settings load is checked before the feature flags, so a load failure reports its own
        ' reason instead of showing up as a disabled service.
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If

        vVerifyOTP.CallingIP = strCallingIP
        ' Assigning to the function name sets the VB return value, so the helper's reply is passed
        ' back exactly as produced.
        VerifyOTP = vVerifyOTP.VerifyOTP(UserID, OTP, ServicePassword)

    End Function

    ''' <summary>
    ''' clsCheckIdentityExists repeats the settings load and switch checks itself, then checks the
    ''' service password before it asks the validator.
    ''' </summary>
    <WebMethod()> _
    Public Function CheckIdentityExist(ByVal UserID As String, ByVal ServicePassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim vCheckIdentityExists As New clsCheckIdentityExists
        Dim objWS As New clsWebService("")

        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If

        vCheckIdentityExists.CallingIP = strCallingIP
        CheckIdentityExist = vCheckIdentityExists.CheckIdentityExists(UserID, ServicePassword)

    End Function

    ''' <summary>
    ''' Registration needs both the master API switch and the external-registration switch. All
    ''' arguments, including the two enum choices, go straight to AddAccount.
    ''' </summary>
    <WebMethod()> _
    Public Function RegisterNewUser(ByVal LoginName As String, ByVal FullName As String, ByVal Email As String, ByVal Cellular As String, ByVal EcryptPW As String, ByVal ServicePassword As String, ByVal SendCAT As SendType, ByVal PasswordType As PasswordTypes) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If

        If objWS.EnableExternalRegistration = False Then
            Return "RC=99&ERROR=Enable External Registration SERVICE NOT ENABLED"
        End If

        Dim vRegisterNewUser As New clsRegsiterNewUser
        RegisterNewUser = vRegisterNewUser.AddAccount(LoginName, FullName, Email, Cellular, EcryptPW, ServicePassword, SendCAT, PasswordType)

    End Function

    ''' <summary>
    ''' Needs no password. The yyyyMMddHHmm pattern gives twelve digits of server local time, year
    ''' first, with a 24-hour clock and precision to the minute.
    ''' </summary>
    <WebMethod()> _
    Public Function QueryClock() As String

        Dim objWS As New clsWebService("")

        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If

        Dim strTime As String = Format(Now, "yyyyMMddHHmm")

        Return "RC=0&TIME=" & strTime

    End Function

    ''' <summary>
    ''' Adds a third gate, EnableSendOTPService. Unlike the other helpers, clsSendOTP receives the
    ''' caller address as a method argument.
    ''' </summary>
    <WebMethod()> _
    Public Function RequestSendOTP(ByVal LoginName As String, ByVal ServicePassword As String, ByVal OTPRequestPassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If

        If objWS.EnableSendOTPService = False Then
            Return "RC=99&ERROR=Send OTP SERVICE NOT ENABLED"
        End If

        Dim vSendOTP As New clsSendOTP
        RequestSendOTP = vSendOTP.SendOTP(LoginName, ServicePassword, strCallingIP, OTPRequestPassword)

    End Function

    ''' <summary>
    ''' Only the settings load and the master API switch gate this call. Credential checks are left
    ''' to clsGetSDResponse.
    ''' </summary>
    <WebMethod()> _
    Public Function RequestSDResponse(ByVal LoginName As String, ByVal EcryptPW As String, ByVal ServicePassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If

        Dim vRequestSDResponse As New clsGetSDResponse
        vRequestSDResponse.CallingIP = strCallingIP
        RequestSDResponse = vRequestSDResponse.GetSDResponse(LoginName, EcryptPW, ServicePassword)

    End Function

    ''' <summary>
    ''' The site key is the only input. vGetToken's type is inferred from the New expression.
    ''' </summary>
    <WebMethod()> _
    Public Function GetCATToken(ByVal siteKey As String) As String
        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If

        Dim vGetToken = New clsGetToken
        vGetToken.CallingIP = strCallingIP
        GetCATToken = vGetToken.GetCATToken(siteKey)
    End Function
#Region "Admin Services"

#Region "Admin Delete Identity"

    ''' <summary>
    ''' Admin methods also need EnableAdminServices. Each string argument is trimmed before it is
    ''' stored, so surrounding spaces in credentials are ignored. Trim also means no argument may be
    ''' Nothing.
    ''' </summary>
    <WebMethod()> _
    Public Function AdminDeleteIdentity(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strDeleteLoginName As String, ByVal strServicePassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If
        If objWS.EnableAdminServices = False Then
            Return "RC=99&ERROR=Admin Services NOT ENABLED"
        End If

        Dim vDeleteIdnetity As New clsAdminServices
        vDeleteIdnetity.CallingIP = strCallingIP
        vDeleteIdnetity.AdminLoginName = strAdminLoginName.Trim
        vDeleteIdnetity.AdminPassword = strAdminPassword.Trim
        vDeleteIdnetity.LoginName = strDeleteLoginName.Trim
        vDeleteIdnetity.ServicePassword = strServicePassword.Trim

        ' The clsAdminServices action methods take no arguments and read the properties set above,
        ' so every setter must run before the call.
        AdminDeleteIdentity = vDeleteIdnetity.AdminDeleteIdentity

    End Function
#End Region

#Region "Admin Disable Identity"
    ''' <summary>
    ''' Follows the same gate and property sequence as AdminDeleteIdentity, but ends with the
    ''' disable action on the named login.
    ''' </summary>
    <WebMethod()> _
    Public Function AdminDisableIdentity(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strDisableLoginName As String, ByVal strServicePassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If
        If objWS.EnableAdminServices = False Then
            Return "RC=99&ERROR=Admin Services NOT ENABLED"
        End If

        Dim vDisableIdentity As New clsAdminServices
        vDisableIdentity.CallingIP = strCallingIP
        vDisableIdentity.AdminLoginName = strAdminLoginName.Trim
        vDisableIdentity.AdminPassword = strAdminPassword.Trim
        vDisableIdentity.LoginName = strDisableLoginName.Trim
        vDisableIdentity.ServicePassword = strServicePassword.Trim

        AdminDisableIdentity = vDisableIdentity.AdminDisableIdentity

    End Function
#End Region

#Region "Admin Enable Identity"
    ''' <summary>
    ''' Follows the same sequence, but the final call re-enables the named login.
    ''' </summary>
    <WebMethod()> _
    Public Function AdminEnableIdentity(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strEnableLoginName As String, ByVal strServicePassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If
        If objWS.EnableAdminServices = False Then
            Return "RC=99&ERROR=Admin Services NOT ENABLED"
        End If

        Dim vEnableIdentity As New clsAdminServices
        vEnableIdentity.CallingIP = strCallingIP
        vEnableIdentity.AdminLoginName = strAdminLoginName.Trim
        vEnableIdentity.AdminPassword = strAdminPassword.Trim
        vEnableIdentity.LoginName = strEnableLoginName.Trim
        vEnableIdentity.ServicePassword = strServicePassword.Trim

        AdminEnableIdentity = vEnableIdentity.AdminEnableIdentity

    End Function
#End Region

#Region "Admin Get Identity SD"
    ''' <summary>
    ''' Follows the same sequence, and the final call returns whatever AdminGetIdentitySD produces
    ''' for the target login.
    ''' </summary>
    <WebMethod()> _
    Public Function AdminGetIdentitySD(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strLoginName As String, ByVal strServicePassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If
        If objWS.EnableAdminServices = False Then
            Return "RC=99&ERROR=Admin Services NOT ENABLED"
        End If

        Dim vGetIdentitySD As New clsAdminServices
        vGetIdentitySD.CallingIP = strCallingIP
        vGetIdentitySD.AdminLoginName = strAdminLoginName.Trim
        vGetIdentitySD.AdminPassword = strAdminPassword.Trim
        vGetIdentitySD.LoginName = strLoginName.Trim
        vGetIdentitySD.ServicePassword = strServicePassword.Trim

        AdminGetIdentitySD = vGetIdentitySD.AdminGetIdentitySD

    End Function
#End Region

#Region "Admin Get Fixed Password"
    ''' <summary>
    ''' Follows the same sequence, and the final call returns whatever AdminGetFixedPW produces for
    ''' the target login.
    ''' </summary>
    <WebMethod()> _
    Public Function AdminGetFixedPW(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strLoginName As String, ByVal strServicePassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If
        If objWS.EnableAdminServices = False Then
            Return "RC=99&ERROR=Admin Services NOT ENABLED"
        End If

        Dim vGetFixedPW As New clsAdminServices
        vGetFixedPW.CallingIP = strCallingIP
        vGetFixedPW.AdminLoginName = strAdminLoginName.Trim
        vGetFixedPW.AdminPassword = strAdminPassword.Trim
        vGetFixedPW.LoginName = strLoginName.Trim
        vGetFixedPW.ServicePassword = strServicePassword.Trim

        AdminGetFixedPW = vGetFixedPW.AdminGetFixedPW

    End Function
#End Region

#Region "Admin Login"
    ''' <summary>
    ''' No target login is set here. Only the admin credentials, service password and caller address
    ''' reach GeneralChecks.
    ''' </summary>
    <WebMethod()> _
    Public Function AdminLogin(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strServicePassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim objWS As New clsWebService("")
        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If
        If objWS.EnableAdminServices = False Then
            Return "RC=99&ERROR=Admin Services NOT ENABLED"
        End If

        Dim vAdminCheck As New clsAdminServices
        vAdminCheck.CallingIP = strCallingIP
        vAdminCheck.AdminLoginName = strAdminLoginName.Trim
        vAdminCheck.AdminPassword = strAdminPassword.Trim
        vAdminCheck.ServicePassword = strServicePassword.Trim

        ' GeneralChecks returns an empty string on success and the full error reply otherwise.
        ' That error reply is passed through as is, and success becomes "RC=0".
        Dim strPASSFAIL As String = vAdminCheck.GeneralChecks(False)
        If strPASSFAIL.Length > 0 Then
            Return strPASSFAIL
        Else
            Return "RC=0"
        End If

    End Function
#End Region

#End Region

#Region "Get Identity Properties"

    ''' <summary>
    ''' Gated only by the settings load and the master API switch. The credential check is left to
    ''' clsGetIdentityProperties.
    ''' </summary>
    <WebMethod()> _
    Public Function GetIdentityProperties(ByVal UserID As String, ByVal ServicePassword As String) As String

        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")

        Dim vGetIdentityProperties As New clsGetIdentityProperties
        Dim objWS As New clsWebService("")

        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If

        vGetIdentityProperties.CallingIP = strCallingIP
        GetIdentityProperties = vGetIdentityProperties.GetIdentityProperties(UserID, ServicePassword)

    End Function

#End Region

#Region "Set Identity Properties"
    ''' <summary>
    ''' PasswordType arrives here as free text, not as the PasswordTypes enum, and is handed on
    ''' unchecked.
    ''' </summary>
    <WebMethod()>
    Public Function SetIdentityProperties(ByVal UserID As String, ByVal ServicePassword As String, ByVal Email As String, ByVal CellularNo As String, ByVal FullName As String, ByVal PasswordType As String) As String
        Dim strCallingIP As String
        strCallingIP = Context.Request.ServerVariables("REMOTE_ADDR")
        Dim vSetIdentityProperties As New clsSetIdentityProperties
        Dim objWS As New clsWebService("")

        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            Return "RC=99&ERROR=API SERVICE NOT ENABLED"
        End If

        vSetIdentityProperties.CallingIP = strCallingIP
        SetIdentityProperties = vSetIdentityProperties.SetIdentityProperties(UserID, ServicePassword, Email, CellularNo, FullName, PasswordType)
    End Function
#End Region

End Class

'*****************************************************************************************************************
'*****************************************************************************************************************
'Service Support Classes
'*****************************************************************************************************************
'*****************************************************************************************************************
#Region "Verify Identity Exists"

''' <summary>
''' Answers whether a login exists, after its own checks on settings, the API switch, the service
''' password and the input.
''' </summary>
Public Class clsCheckIdentityExists
    Dim my_ErrorMsg As String
    Dim my_CallingIP As String

    ReadOnly Property ErrorMsg() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    ''' <summary>
    ''' An empty address is stored as "UnKnown". The setter reads Length, so it must not be given
    ''' Nothing.
    ''' </summary>
    Property CallingIP() As String
        Get
            Return my_CallingIP
        End Get
        Set(ByVal value As String)
            my_CallingIP = value
            If my_CallingIP.Length = 0 Then
                my_CallingIP = "UnKnown"
            End If
        End Set
    End Property

    ''' <summary>
    ''' The checks run in this order: settings load, leftover settings error, API switch, service
    ''' password, empty UserID, then the validator lookup. The first failure returns at once.
    ''' </summary>
    Public Function CheckIdentityExists(ByVal UserID As String, ByVal ServicePassword As String) As String

        Dim vErrors As New clsGlobals
        Dim objWS As New clsWebService("")

        Dim DefaultServicePassword As String = objWS.DefaultPW

        If objWS.LoadValues = False Then
            Return "RC=99&ERROR=Could not open API Service Settings. Reason: " & objWS.ErrorMsg
        End If

        Dim ERRC As Integer

        ' Even when LoadValues reports success, any text left in ErrorMsg still stops the request
        ' with RC=99.
        If objWS.ErrorMsg.Length <> 0 Then
            ERRC = 99
            Return "RC=" & ERRC & "&ERROR=" & objWS.ErrorMsg
        End If

        If objWS.EnableCATAPIServices = False Then
            ERRC = 99
            Return "RC=" & ERRC & "&ERROR=CAT API Services are disabled."
        End If

        ' The comparison ignores case and trims only the supplied value. For example, " abc "
        ' matches a stored "ABC", but a stored value with surrounding spaces would never match.
        If ServicePassword.Trim.ToUpper <> objWS.SyvaVexServicePassword.ToUpper Then
            ERRC = 99
            Return "RC=" & ERRC & "&ERROR=Wrong Service Password for Check Identity Exists Service"
        End If

        ' A blank or all-space UserID returns RC=20, with its text looked up from clsGlobals.
        If UserID.Trim().Length = 0 Then
            ERRC = 20
            Return "RC=" & ERRC & "&ERROR=" & vErrors.GetErrorString(ERRC)
        End If

        Try

            ' DSN and DBType must be set on the validator before IsUser is called.
            Dim objValidator As New CATSERVERDLL2Lib.Validator
            objValidator.DSN = objWS.DefDSN
            ' Val reads the leading number of the DBType text, so "1" selects SQL. Any value other
            ' than 0, 1 or 2 leaves the validator's DBType untouched.
            Select Case Val(objWS.DBType)
                Case 0 : objValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.Access
                Case 1 : objValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.SQL
                Case 2 : objValidator.DBType = CATSERVERDLL2Lib.DBTypeEnum.Oracle
            End Select
            ' A zero from IsUser means not found and gives RC=1. Every other return value counts
            ' as found and falls through to RC=0.
            ERRC = objValidator.IsUser(UserID.Trim)
            If ERRC = 0 Then
                'This identity does not exist. 
                Return "RC=1&ERROR=" & vErrors.GetErrorString(1)
            End If
            'Identity exists.
        Catch ex As Exception
            ' Any exception from the validator, including a failure to create it, comes back as
            ' RC=99 carrying the exception message.
            Return "RC=" & 99 & "&ERROR=" & ex.Message
        End Try

        Return "RC=0"

    End Function

End Class

#End Region
''' <summary>
''' Holds a key in encrypted and plain form. Validate decrypts the key and then ValidateDecrypted
''' parses the plain text to fill IsValid, Type, MaxUsers, ExpDate and ErrorMessage.
''' </summary>
Class clsCATKey

    Private my_EncryptedKey As String
    Private my_DecryptedKey As String
    Private my_Type As String 'Enterprise or SMB as a string
    ''' <summary>
    ''' Set to midnight on the 15th of the encoded month when the date text parses.
    ''' </summary>
    Private my_ExpDate As Date
    Private my_MaxUsers As Int64
    Private my_Error As String
    Private my_IsValid As Boolean

    ReadOnly Property ErrorMessage() As String
        Get
            Return my_Error
        End Get
    End Property

    ReadOnly Property Type() As String
        Get
            Return my_Type
        End Get
    End Property

    ReadOnly Property IsValid() As Boolean
        Get
            Return my_IsValid
        End Get
    End Property

    ReadOnly Property ExpDate() As Date
        Get
            Return my_ExpDate
        End Get
    End Property

    ReadOnly Property MaxUsers() As Int64
        Get
            Return my_MaxUsers
        End Get
    End Property

    ''' <summary>
    ''' Assigning this stores the text Validate will decrypt. Reading it returns the decrypted
    ''' result and clears ErrorMessage.
    ''' </summary>
    Property CATKey() As String
        Get
            my_Error = ""
            Return my_DecryptedKey
        End Get
        Set(ByVal value As String)
            my_EncryptedKey = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning this stores the text EncryptKey will encrypt. Reading it returns EncryptKey's
    ''' output.
    ''' </summary>
    Property CATKeyEncrypted() As String
        Get
            Return my_EncryptedKey
        End Get
        Set(ByVal value As String)
            my_DecryptedKey = value
        End Set
    End Property

    ''' <summary>
    ''' Triple-DES-encrypts the stored plain key into the encrypted field. It returns True in every
    ''' case, so callers read CATKeyEncrypted for the result.
    ''' </summary>
    Public Function EncryptKey() As Boolean

        Dim Errorsx As New clsGlobals
        Dim ActiveValidatorPW As String = ""

        Dim objCrypto As New clsCryptoClass
        objCrypto.Password = ActiveValidatorPW
        my_EncryptedKey = objCrypto.EncryptTripleDES(my_DecryptedKey)

        Return True

    End Function

    ''' <summary>
    ''' Clears IsValid and the plain key first, so a failed decryption leaves no stale data from an
    ''' earlier call. Any crypto error text counts as failure.
    ''' </summary>
    Public Function Validate() As Boolean

        my_IsValid = False
        my_DecryptedKey = ""
        Dim Errorsx As New clsGlobals
        Dim ActiveValidatorPW As String = ""

        Dim objCrypto As New clsCryptoClass
        objCrypto.Password = ActiveValidatorPW
        my_DecryptedKey = objCrypto.DecryptTripleDES(my_EncryptedKey)

        If objCrypto.ErrorMsg.Length > 0 Then
            my_Error = "Invalid Key. Failed decryption."
            Return False
        End If

        Return ValidateDecrypted(my_DecryptedKey)

    End Function


    ''' <summary>
    ''' Checks the layout first: not "DEMO", at least three hyphens, and exactly one digit after the
    ''' last hyphen. That digit picks a row of PW, and the fields between the hyphens are then read
    ''' against that row.
    ''' </summary>
    Public Function ValidateDecrypted(ByVal my_Key As String) As Boolean

        my_IsValid = False

        If my_Key.Length = 0 Then
            my_Error = "Empty CAT Key"
            Return False
        End If

        Dim NLetters As Integer = 13                     'Number of letters used in license creation
        Dim PW(5) As String
        PW(0) = "YOI2USX7WTKZP8M6Q1AC"
        PW(1) = "483UJGAPZ1KCTRHLS5F2"
        PW(2) = "DLTWRM01CK3OP8GQA57V"
        PW(3) = "6FDJ82REOYKXSP5QWHIT"
        PW(4) = "8YA0347OJ26KNZSVQFGR"

        Dim i, j As Integer, iArray As Integer
        Dim idx As Integer
        Dim Sum1 As Double, Sum2 As Double

        ' This is the default result, and each explicit Return below replaces it.
        ValidateDecrypted = True

        ' "DEMO" is rejected in any letter case.
        If UCase(my_Key) = "DEMO" Then
            my_Error = "Demo not Valid Key"
            Return False
        End If
        j = 0
        ' Each search starts one past the previous hyphen, so three distinct hyphens must be
        ' present.
        For i = 1 To 3
            j = InStr(j + 1, my_Key, "-")
            If j = 0 Then
                my_Error = "Key is not valid"
                Return False
            End If
        Next
        j = InStrRev(my_Key, "-")
        ' Zero characters after the last hyphen also fail, because IsNumeric of an empty string is
        ' False.
        If my_Key.Length - j > 1 Or Not IsNumeric(Mid(my_Key, j + 1)) Then
            my_Error = "Key is not valid"
            Return False
        End If

        If Not IsNumeric(Mid(my_Key, Len(my_Key), 1)) Then Exit Function

        iArray = Val(Mid(my_Key, Len(my_Key), 1))
        Sum1 = 0
        ' Reads the field from position 6 up to the next hyphen as a base-13 number, least
        ' significant digit first. Each digit is the character's zero-based position in the chosen
        ' row. For example, a two-character field with digits 2 and 1 gives 2 + 1*13 = 15.
        For i = 6 To InStr(6, my_Key, "-") - 1
            idx = InStr(PW(iArray), Mid(my_Key, i, 1)) - 1        ' the -1 ensures a zero-based index
            Sum1 = Sum1 + (idx * NLetters ^ (i - 6))
        Next

        Sum2 = 0
        j = InStr(6, my_Key, "-")
        ' The field after that hyphen, up to the following one, is read in the same base-13 way.
        For i = j + 1 To InStr(j + 1, my_Key, "-") - 1
            idx = InStr(PW(iArray), Mid(my_Key, i, 1)) - 1        ' the -1 ensures a zero-based index
            Sum2 = Sum2 + (idx * NLetters ^ (i - j - 1))
        Next

        ' Sum1/Sum2 is a Double that is rounded when it is stored in the Int64 field. For example,
        ' 390/15 gives 26 users.
        my_MaxUsers = Sum1 / Sum2

        Dim Sum3 As Long = 0
        Dim Sum4 As Long = 0
        ' Each of the first three characters counts by its alphabet position, A=1 through Z=26, or
        ' 0 if it is not a letter. Sum3 weights these by powers of 20, and Sum4 adds them plainly.
        For i = 1 To 3
            Sum3 = Sum3 + InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(Mid(my_Key, i, 1))) * 20 ^ (i - 1)
            Sum4 = Sum4 + InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(Mid(my_Key, i, 1)))
        Next
        ' When the loop ends, i is 4, so this adds the fourth character with weight 8000. For
        ' "ABCD", Sum3 = 1 + 40 + 1200 + 32000 = 33241.
        Sum3 = Sum3 + InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(Mid(my_Key, i, 1))) * 20 ^ (i - 1)
        i = InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(Mid(my_Key, 4, 1)))
        ' Sum4 adds the fourth character too, so for "ABCD" it comes to 10.
        Sum4 = Sum4 + i

        ' Sum4 is at most 104, so it can never be a multiple of both 7 and 15. When it is a
        ' multiple of neither, as with 10, Type keeps its previous value.
        If Sum4 Mod 7 = 0 Then my_Type = "Enterprise"
        If Sum4 Mod 15 = 0 Then my_Type = "SMB"
        ' Sum2/Sum3 as text, with one zero added in front when it is shorter than six characters.
        ' A five-digit ratio starting with 7 becomes "07...", so month 07 is read from the first
        ' two characters and the year from the rest.
        Dim Myear As String = (Sum2 / Sum3) & ""
        If Myear.Length < 6 Then Myear = "0" & Myear

        Dim Months() As String = New String(11) {"Jan", "Feb", "Mar", "Apr",
        "May", "Jun", "Jul", "Aug",
        "Sep", "Oct", "Nov", "Dec"}

        ' The month number indexes Months from 1. The day is always 15, giving text such as "Jul
        ' 15, " followed by the year part.
        Dim Tdate As String = If(IsNumeric(Mid(Myear, 1, 2)), Months(Val(Mid(Myear, 1, 2)) - 1) & " 15, " & Mid(Myear, 3), "")

        ' IsDate and CDate parse using the current culture, so the built text must be readable
        ' there.
        If IsDate(Tdate) Then
            Try
                my_ExpDate = CDate(Tdate)
            Catch ex As Exception
                ' This fallback date lies in the past, so the expiry check below then rejects the
                ' key.
                my_ExpDate = CDate("11/2/1956")
                MsgBox("An error was logged: " & ex.Message)
            End Try
            ' The comparison uses server local time. A key stays valid until midnight at the start
            ' of its 15th.
            If my_ExpDate < Now Then
                my_Error = "Key is out of date"
                Return False
            Else
                my_IsValid = True : Return True
            End If
        Else
            my_IsValid = False
            my_Error = "Key has a date problem. Please consult with SyvaVex Ltd."
            Return False
        End If

    End Function

End Class 'clsCATKey
