' Wraps a remote SOAP service that handles one-time passwords, user registration, tokens and admin
' changes to identities, with one blocking function and two asynchronous overloads for each remote
' operation. The blocking function puts its arguments, in order, into an object array, passes it
' to Invoke, and casts the first returned element to String. The short asynchronous overload
' forwards with a Nothing userState. The long one creates a SendOrPostCallback field once and
' hands it to InvokeAsync, whose completion handler repackages the base InvokeCompletedEventArgs
' and raises the operation's event only when it has subscribers. The constructor reads the
' endpoint from application settings, and the shadowed Url and UseDefaultCredentials properties
' share one flag that decides when default credentials are switched on or cleared.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CATASAPIService
    
    ''' <summary>
    ''' The binding namespace here is the same one that every SoapDocumentMethod attribute below
    ''' uses for its SOAP action and its request and response elements, so a change to the service
    ''' namespace has to be made in all of them. DebuggerStepThrough makes the debugger step over
    ''' these members rather than into them. The designer category makes design tools open the class
    ''' as code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://syvavex.com/catasapiservice/")>  _
    Public Class Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these thirteen callback fields holds the completion delegate for one operation.
        ''' A field stays Nothing until that operation's first asynchronous call creates it, and
        ''' every later asynchronous call of the same operation reuses the same delegate instance.
        ''' </summary>
        Private VerifyOTPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CheckIdentityExistOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RegisterNewUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private QueryClockOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestSendOTPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RequestSDResponseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCATTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AdminDeleteIdentityOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AdminDisableIdentityOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AdminEnableIdentityOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AdminGetIdentitySDOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetIdentityPropertiesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetIdentityPropertiesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This is False only while the constructor's automatic choice of default credentials for a
        ''' local endpoint is still in force. It becomes True when the starting endpoint is not
        ''' local, or after any assignment to UseDefaultCredentials through this class. The Url
        ''' setter reads it to decide whether an automatically enabled credential setting may be
        ''' cleared again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This assignment runs the shadowed Url setter below, while the flag still holds its
            ' default False. The setting must parse as an absolute URI, or the New Uri call inside
            ' IsLocalFileSystemWebService throws and construction fails.
            Me.Url = My.MySettings.Default.CATServerMSV1_CATASAPIService_Service
            ' For example, a localhost endpoint on port 8080 gives True here and turns default
            ' credentials on. The same host on port 80, or any other host name, gives False.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed UseDefaultCredentials setter, which also sets the
                ' flag to True.
                Me.UseDefaultCredentials = true
                ' This line must come after the assignment above, because that setter has just set
                ' the flag to True. Resetting it marks the credentials as chosen automatically, so
                ' a later move to a non-local Url can clear them; with the two lines swapped, the
                ' flag would stay True.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' When the endpoint is not local, the current credential setting counts as
                ' explicit, so later Url changes never alter it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This shadows the base Url so that a change of endpoint can undo default credentials that
        ''' were switched on only because the old endpoint was local. Code that reaches the object
        ''' through a base-class reference calls the base property and skips this logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold: the current endpoint is local, the credentials were
                ' turned on automatically, and the new endpoint is not local. For example, moving
                ' from localhost on port 8080 to a remote host clears the setting, while moving
                ' between two localhost endpoints leaves it alone. Because AndAlso short-circuits,
                ' the new value is parsed only when the first two tests pass, so a malformed value
                ' can throw here only in that case.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' The base property is set directly so the flag stays False and the automatic
                    ' state is kept.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The endpoint is stored only after the check above, because that check has to
                ' read the old address from MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' This shadows the base property so that any assignment made through this class is
        ''' recorded as an explicit choice.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment counts as explicit, even setting the value it already had or
                ' setting False. After that, the Url setter never changes the credential setting
                ' again.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised from the matching On...OperationCompleted handler,
        ''' through the synchronization context that InvokeAsync captured when the call began. In a
        ''' UI application, handlers therefore run on the thread that started the call.
        ''' </summary>
        Public Event VerifyOTPCompleted As VerifyOTPCompletedEventHandler
        
        Public Event CheckIdentityExistCompleted As CheckIdentityExistCompletedEventHandler
        
        Public Event RegisterNewUserCompleted As RegisterNewUserCompletedEventHandler
        
        Public Event QueryClockCompleted As QueryClockCompletedEventHandler
        
        Public Event RequestSendOTPCompleted As RequestSendOTPCompletedEventHandler
        
        Public Event RequestSDResponseCompleted As RequestSDResponseCompletedEventHandler
        
        Public Event GetCATTokenCompleted As GetCATTokenCompletedEventHandler
        
        Public Event AdminDeleteIdentityCompleted As AdminDeleteIdentityCompletedEventHandler
        
        Public Event AdminDisableIdentityCompleted As AdminDisableIdentityCompletedEventHandler
        
        Public Event AdminEnableIdentityCompleted As AdminEnableIdentityCompletedEventHandler
        
        Public Event AdminGetIdentitySDCompleted As AdminGetIdentitySDCompletedEventHandler
        
        Public Event GetIdentityPropertiesCompleted As GetIdentityPropertiesCompletedEventHandler
        
        Public Event SetIdentityPropertiesCompleted As SetIdentityPropertiesCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action, the document/literal binding and the wrapped parameter style fix the
        ''' shape of the message, so the parameter names and their order must match what the service
        ''' expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/VerifyOTP", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VerifyOTP(ByVal UserID As String, ByVal OTP As String, ByVal ServicePassword As String) As String
            ' Invoke finds this client method by the name string to read its serialization
            ' attributes, so the string must match the function name. The array order must also
            ' follow the parameter order. A SOAP fault from the server is thrown here as a
            ' SoapException.
            Dim results() As Object = Me.Invoke("VerifyOTP", New Object() {UserID, OTP, ServicePassword})
            ' Element zero holds the deserialized return value. If the response carries no value,
            ' CType of Nothing returns Nothing rather than throwing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub VerifyOTPAsync(ByVal UserID As String, ByVal OTP As String, ByVal ServicePassword As String)
            Me.VerifyOTPAsync(UserID, OTP, ServicePassword, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState tells apart concurrent calls of the same operation, and the base class rejects
        ''' a userState that still belongs to a pending call.
        ''' </summary>
        Public Overloads Sub VerifyOTPAsync(ByVal UserID As String, ByVal OTP As String, ByVal ServicePassword As String, ByVal userState As Object)
            ' The delegate is created on the first call only, so every pending VerifyOTP call
            ' shares one completion path.
            If (Me.VerifyOTPOperationCompleted Is Nothing) Then
                Me.VerifyOTPOperationCompleted = AddressOf Me.OnVerifyOTPOperationCompleted
            End If
            Me.InvokeAsync("VerifyOTP", New Object() {UserID, OTP, ServicePassword}, Me.VerifyOTPOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The arg parameter is the InvokeCompletedEventArgs that the base class builds when the
        ''' call finishes, fails or is cancelled.
        ''' </summary>
        Private Sub OnVerifyOTPOperationCompleted(ByVal arg As Object)
            ' VerifyOTPCompletedEvent is the delegate field behind the VerifyOTPCompleted event.
            ' When no handler is attached, the result is dropped, and so is any error, without
            ' being reported.
            If (Not (Me.VerifyOTPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged, so handlers see
                ' exactly what the base class recorded.
                RaiseEvent VerifyOTPCompleted(Me, New VerifyOTPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/CheckIdentityExist", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckIdentityExist(ByVal UserID As String, ByVal ServicePassword As String) As String
            ' This is the same pattern with two arguments. The user ID goes first and the service
            ' password second in the message.
            Dim results() As Object = Me.Invoke("CheckIdentityExist", New Object() {UserID, ServicePassword})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub CheckIdentityExistAsync(ByVal UserID As String, ByVal ServicePassword As String)
            Me.CheckIdentityExistAsync(UserID, ServicePassword, Nothing)
        End Sub
        
        ''' <summary>
        ''' The userState given here comes back unchanged in the CheckIdentityExistCompleted event,
        ''' so callers can match each result to its request.
        ''' </summary>
        Public Overloads Sub CheckIdentityExistAsync(ByVal UserID As String, ByVal ServicePassword As String, ByVal userState As Object)
            If (Me.CheckIdentityExistOperationCompleted Is Nothing) Then
                Me.CheckIdentityExistOperationCompleted = AddressOf Me.OnCheckIdentityExistOperationCompleted
            End If
            Me.InvokeAsync("CheckIdentityExist", New Object() {UserID, ServicePassword}, Me.CheckIdentityExistOperationCompleted, userState)
        End Sub
        
        Private Sub OnCheckIdentityExistOperationCompleted(ByVal arg As Object)
            ' When the CheckIdentityExistCompleted event has no subscribers, the completed call
            ' has no effect.
            If (Not (Me.CheckIdentityExistCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckIdentityExistCompleted(Me, New CheckIdentityExistCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/RegisterNewUser", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RegisterNewUser(ByVal LoginName As String, ByVal FullName As String, ByVal Email As String, ByVal Cellular As String, ByVal EcryptPW As String, ByVal ServicePassword As String, ByVal SendCAT As SendType, ByVal PasswordType As PasswordTypes) As String
            ' SendCAT and PasswordType go into the array as they are, with the six strings, and
            ' the XML serializer writes them into the message in this order. The password is
            ' passed in the EcryptPW argument without any change on this side.
            Dim results() As Object = Me.Invoke("RegisterNewUser", New Object() {LoginName, FullName, Email, Cellular, EcryptPW, ServicePassword, SendCAT, PasswordType})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RegisterNewUserAsync(ByVal LoginName As String, ByVal FullName As String, ByVal Email As String, ByVal Cellular As String, ByVal EcryptPW As String, ByVal ServicePassword As String, ByVal SendCAT As SendType, ByVal PasswordType As PasswordTypes)
            Me.RegisterNewUserAsync(LoginName, FullName, Email, Cellular, EcryptPW, ServicePassword, SendCAT, PasswordType, Nothing)
        End Sub
        
        ''' <summary>
        ''' This overload takes the same eight values in the same order as the blocking call, plus
        ''' userState.
        ''' </summary>
        Public Overloads Sub RegisterNewUserAsync(ByVal LoginName As String, ByVal FullName As String, ByVal Email As String, ByVal Cellular As String, ByVal EcryptPW As String, ByVal ServicePassword As String, ByVal SendCAT As SendType, ByVal PasswordType As PasswordTypes, ByVal userState As Object)
            If (Me.RegisterNewUserOperationCompleted Is Nothing) Then
                Me.RegisterNewUserOperationCompleted = AddressOf Me.OnRegisterNewUserOperationCompleted
            End If
            ' The async array must list the arguments in the same order as the array in
            ' RegisterNewUser, because both are serialized against that method's signature.
            Me.InvokeAsync("RegisterNewUser", New Object() {LoginName, FullName, Email, Cellular, EcryptPW, ServicePassword, SendCAT, PasswordType}, Me.RegisterNewUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnRegisterNewUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.RegisterNewUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RegisterNewUserCompleted(Me, New RegisterNewUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/QueryClock", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function QueryClock() As String
            ' New Object(-1) {} makes an array with upper bound -1, which means zero elements, so
            ' the request carries no parameters.
            Dim results() As Object = Me.Invoke("QueryClock", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub QueryClockAsync()
            Me.QueryClockAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' With no arguments, userState is the only thing that tells apart overlapping QueryClock
        ''' calls.
        ''' </summary>
        Public Overloads Sub QueryClockAsync(ByVal userState As Object)
            If (Me.QueryClockOperationCompleted Is Nothing) Then
                Me.QueryClockOperationCompleted = AddressOf Me.OnQueryClockOperationCompleted
            End If
            ' An empty array is passed here too. Passing Nothing instead would not describe an
            ' empty parameter list.
            Me.InvokeAsync("QueryClock", New Object(-1) {}, Me.QueryClockOperationCompleted, userState)
        End Sub
        
        Private Sub OnQueryClockOperationCompleted(ByVal arg As Object)
            If (Not (Me.QueryClockCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent QueryClockCompleted(Me, New QueryClockCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/RequestSendOTP", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestSendOTP(ByVal LoginName As String, ByVal ServicePassword As String, ByVal OTPRequestPassword As String) As String
            ' Three strings go out in this order: login name, service password, then OTP request
            ' password.
            Dim results() As Object = Me.Invoke("RequestSendOTP", New Object() {LoginName, ServicePassword, OTPRequestPassword})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RequestSendOTPAsync(ByVal LoginName As String, ByVal ServicePassword As String, ByVal OTPRequestPassword As String)
            Me.RequestSendOTPAsync(LoginName, ServicePassword, OTPRequestPassword, Nothing)
        End Sub
        
        ''' <summary>
        ''' This follows the same lazy-delegate pattern. Only the callback field and the operation
        ''' name differ from the other operations.
        ''' </summary>
        Public Overloads Sub RequestSendOTPAsync(ByVal LoginName As String, ByVal ServicePassword As String, ByVal OTPRequestPassword As String, ByVal userState As Object)
            If (Me.RequestSendOTPOperationCompleted Is Nothing) Then
                Me.RequestSendOTPOperationCompleted = AddressOf Me.OnRequestSendOTPOperationCompleted
            End If
            Me.InvokeAsync("RequestSendOTP", New Object() {LoginName, ServicePassword, OTPRequestPassword}, Me.RequestSendOTPOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestSendOTPOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestSendOTPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestSendOTPCompleted(Me, New RequestSendOTPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/RequestSDResponse", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RequestSDResponse(ByVal LoginName As String, ByVal EcryptPW As String, ByVal ServicePassword As String) As String
            ' The login name, encrypted password and service password are sent in that order, and
            ' the reply comes back as one string.
            Dim results() As Object = Me.Invoke("RequestSDResponse", New Object() {LoginName, EcryptPW, ServicePassword})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RequestSDResponseAsync(ByVal LoginName As String, ByVal EcryptPW As String, ByVal ServicePassword As String)
            Me.RequestSDResponseAsync(LoginName, EcryptPW, ServicePassword, Nothing)
        End Sub
        
        Public Overloads Sub RequestSDResponseAsync(ByVal LoginName As String, ByVal EcryptPW As String, ByVal ServicePassword As String, ByVal userState As Object)
            If (Me.RequestSDResponseOperationCompleted Is Nothing) Then
                Me.RequestSDResponseOperationCompleted = AddressOf Me.OnRequestSDResponseOperationCompleted
            End If
            Me.InvokeAsync("RequestSDResponse", New Object() {LoginName, EcryptPW, ServicePassword}, Me.RequestSDResponseOperationCompleted, userState)
        End Sub
        
        Private Sub OnRequestSDResponseOperationCompleted(ByVal arg As Object)
            If (Not (Me.RequestSDResponseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RequestSDResponseCompleted(Me, New RequestSDResponseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/GetCATToken", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCATToken(ByVal siteKey As String) As String
            ' siteKey is the only argument, and its name must stay as declared because the wrapped
            ' parameter style uses it as the element name.
            Dim results() As Object = Me.Invoke("GetCATToken", New Object() {siteKey})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetCATTokenAsync(ByVal siteKey As String)
            Me.GetCATTokenAsync(siteKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' This overload has the same single siteKey argument, plus userState.
        ''' </summary>
        Public Overloads Sub GetCATTokenAsync(ByVal siteKey As String, ByVal userState As Object)
            If (Me.GetCATTokenOperationCompleted Is Nothing) Then
                Me.GetCATTokenOperationCompleted = AddressOf Me.OnGetCATTokenOperationCompleted
            End If
            Me.InvokeAsync("GetCATToken", New Object() {siteKey}, Me.GetCATTokenOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCATTokenOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCATTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCATTokenCompleted(Me, New GetCATTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/AdminDeleteIdentity", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AdminDeleteIdentity(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strDeleteLoginName As String, ByVal strServicePassword As String) As String
            ' In every Admin operation, the admin login name and password come first, then the
            ' target login name, and the service password last.
            Dim results() As Object = Me.Invoke("AdminDeleteIdentity", New Object() {strAdminLoginName, strAdminPassword, strDeleteLoginName, strServicePassword})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AdminDeleteIdentityAsync(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strDeleteLoginName As String, ByVal strServicePassword As String)
            Me.AdminDeleteIdentityAsync(strAdminLoginName, strAdminPassword, strDeleteLoginName, strServicePassword, Nothing)
        End Sub
        
        ''' <summary>
        ''' Four strings plus userState are passed, in the same order as the blocking
        ''' AdminDeleteIdentity call.
        ''' </summary>
        Public Overloads Sub AdminDeleteIdentityAsync(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strDeleteLoginName As String, ByVal strServicePassword As String, ByVal userState As Object)
            If (Me.AdminDeleteIdentityOperationCompleted Is Nothing) Then
                Me.AdminDeleteIdentityOperationCompleted = AddressOf Me.OnAdminDeleteIdentityOperationCompleted
            End If
            Me.InvokeAsync("AdminDeleteIdentity", New Object() {strAdminLoginName, strAdminPassword, strDeleteLoginName, strServicePassword}, Me.AdminDeleteIdentityOperationCompleted, userState)
        End Sub
        
        Private Sub OnAdminDeleteIdentityOperationCompleted(ByVal arg As Object)
            If (Not (Me.AdminDeleteIdentityCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AdminDeleteIdentityCompleted(Me, New AdminDeleteIdentityCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/AdminDisableIdentity", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AdminDisableIdentity(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strDisableLoginName As String, ByVal strServicePassword As String) As String
            ' This uses the same four-argument layout as AdminDeleteIdentity, with the login name
            ' to disable in third place.
            Dim results() As Object = Me.Invoke("AdminDisableIdentity", New Object() {strAdminLoginName, strAdminPassword, strDisableLoginName, strServicePassword})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AdminDisableIdentityAsync(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strDisableLoginName As String, ByVal strServicePassword As String)
            Me.AdminDisableIdentityAsync(strAdminLoginName, strAdminPassword, strDisableLoginName, strServicePassword, Nothing)
        End Sub
        
        Public Overloads Sub AdminDisableIdentityAsync(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strDisableLoginName As String, ByVal strServicePassword As String, ByVal userState As Object)
            If (Me.AdminDisableIdentityOperationCompleted Is Nothing) Then
                Me.AdminDisableIdentityOperationCompleted = AddressOf Me.OnAdminDisableIdentityOperationCompleted
            End If
            Me.InvokeAsync("AdminDisableIdentity", New Object() {strAdminLoginName, strAdminPassword, strDisableLoginName, strServicePassword}, Me.AdminDisableIdentityOperationCompleted, userState)
        End Sub
        
        Private Sub OnAdminDisableIdentityOperationCompleted(ByVal arg As Object)
            If (Not (Me.AdminDisableIdentityCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AdminDisableIdentityCompleted(Me, New AdminDisableIdentityCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/AdminEnableIdentity", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AdminEnableIdentity(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strEnableLoginName As String, ByVal strServicePassword As String) As String
            ' This uses the same four-argument layout, with the login name to enable in third
            ' place.
            Dim results() As Object = Me.Invoke("AdminEnableIdentity", New Object() {strAdminLoginName, strAdminPassword, strEnableLoginName, strServicePassword})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AdminEnableIdentityAsync(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strEnableLoginName As String, ByVal strServicePassword As String)
            Me.AdminEnableIdentityAsync(strAdminLoginName, strAdminPassword, strEnableLoginName, strServicePassword, Nothing)
        End Sub
        
        Public Overloads Sub AdminEnableIdentityAsync(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strEnableLoginName As String, ByVal strServicePassword As String, ByVal userState As Object)
            If (Me.AdminEnableIdentityOperationCompleted Is Nothing) Then
                Me.AdminEnableIdentityOperationCompleted = AddressOf Me.OnAdminEnableIdentityOperationCompleted
            End If
            Me.InvokeAsync("AdminEnableIdentity", New Object() {strAdminLoginName, strAdminPassword, strEnableLoginName, strServicePassword}, Me.AdminEnableIdentityOperationCompleted, userState)
        End Sub
        
        Private Sub OnAdminEnableIdentityOperationCompleted(ByVal arg As Object)
            If (Not (Me.AdminEnableIdentityCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AdminEnableIdentityCompleted(Me, New AdminEnableIdentityCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/AdminGetIdentitySD", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AdminGetIdentitySD(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strLoginName As String, ByVal strServicePassword As String) As String
            ' This uses the same four-argument layout, with the login name to look up in third
            ' place. The result is returned as a raw string for the caller to interpret.
            Dim results() As Object = Me.Invoke("AdminGetIdentitySD", New Object() {strAdminLoginName, strAdminPassword, strLoginName, strServicePassword})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AdminGetIdentitySDAsync(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strLoginName As String, ByVal strServicePassword As String)
            Me.AdminGetIdentitySDAsync(strAdminLoginName, strAdminPassword, strLoginName, strServicePassword, Nothing)
        End Sub
        
        Public Overloads Sub AdminGetIdentitySDAsync(ByVal strAdminLoginName As String, ByVal strAdminPassword As String, ByVal strLoginName As String, ByVal strServicePassword As String, ByVal userState As Object)
            If (Me.AdminGetIdentitySDOperationCompleted Is Nothing) Then
                Me.AdminGetIdentitySDOperationCompleted = AddressOf Me.OnAdminGetIdentitySDOperationCompleted
            End If
            Me.InvokeAsync("AdminGetIdentitySD", New Object() {strAdminLoginName, strAdminPassword, strLoginName, strServicePassword}, Me.AdminGetIdentitySDOperationCompleted, userState)
        End Sub
        
        Private Sub OnAdminGetIdentitySDOperationCompleted(ByVal arg As Object)
            If (Not (Me.AdminGetIdentitySDCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AdminGetIdentitySDCompleted(Me, New AdminGetIdentitySDCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/GetIdentityProperties", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetIdentityProperties(ByVal UserID As String, ByVal ServicePassword As String) As String
            ' The user ID and service password are sent, and the properties come back as a single
            ' string for the caller to interpret.
            Dim results() As Object = Me.Invoke("GetIdentityProperties", New Object() {UserID, ServicePassword})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetIdentityPropertiesAsync(ByVal UserID As String, ByVal ServicePassword As String)
            Me.GetIdentityPropertiesAsync(UserID, ServicePassword, Nothing)
        End Sub
        
        Public Overloads Sub GetIdentityPropertiesAsync(ByVal UserID As String, ByVal ServicePassword As String, ByVal userState As Object)
            If (Me.GetIdentityPropertiesOperationCompleted Is Nothing) Then
                Me.GetIdentityPropertiesOperationCompleted = AddressOf Me.OnGetIdentityPropertiesOperationCompleted
            End If
            Me.InvokeAsync("GetIdentityProperties", New Object() {UserID, ServicePassword}, Me.GetIdentityPropertiesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetIdentityPropertiesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetIdentityPropertiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetIdentityPropertiesCompleted(Me, New GetIdentityPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://syvavex.com/catasapiservice/SetIdentityProperties", RequestNamespace:="http://syvavex.com/catasapiservice/", ResponseNamespace:="http://syvavex.com/catasapiservice/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetIdentityProperties(ByVal UserID As String, ByVal ServicePassword As String, ByVal Email As String, ByVal CellularNo As String, ByVal FullName As String, ByVal PasswordType As String) As String
            ' Six strings are sent in this order. Here PasswordType is a String, while
            ' RegisterNewUser takes a PasswordTypes value, so the two calls are not
            ' interchangeable.
            Dim results() As Object = Me.Invoke("SetIdentityProperties", New Object() {UserID, ServicePassword, Email, CellularNo, FullName, PasswordType})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SetIdentityPropertiesAsync(ByVal UserID As String, ByVal ServicePassword As String, ByVal Email As String, ByVal CellularNo As String, ByVal FullName As String, ByVal PasswordType As String)
            Me.SetIdentityPropertiesAsync(UserID, ServicePassword, Email, CellularNo, FullName, PasswordType, Nothing)
        End Sub
        
        ''' <summary>
        ''' This overload takes the same six strings in the same order, plus userState.
        ''' </summary>
        Public Overloads Sub SetIdentityPropertiesAsync(ByVal UserID As String, ByVal ServicePassword As String, ByVal Email As String, ByVal CellularNo As String, ByVal FullName As String, ByVal PasswordType As String, ByVal userState As Object)
            If (Me.SetIdentityPropertiesOperationCompleted Is Nothing) Then
                Me.SetIdentityPropertiesOperationCompleted = AddressOf Me.OnSetIdentityPropertiesOperationCompleted
            End If
            Me.InvokeAsync("SetIdentityProperties", New Object() {UserID, ServicePassword, Email, CellularNo, FullName, PasswordType}, Me.SetIdentityPropertiesOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetIdentityPropertiesOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetIdentityPropertiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetIdentityPropertiesCompleted(Me, New SetIdentityPropertiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This forwards to the base class, which cancels the pending call that was started with
        ''' this same userState object; the caller has to keep that object to cancel a specific
        ''' request.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' This returns True only for a URI whose host is localhost, compared without regard to
        ''' case, and whose port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and String.Empty return False before any parsing.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes New Uri throw UriFormatException, and this
            ' method does not catch it, so the exception reaches the constructor or the Url
            ' setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When a URI gives no port, Port holds the scheme's default, such as 80 for http, so
            ' such a URI fails the port test. A numeric loopback address also fails, because only
            ' the literal host name is compared.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
