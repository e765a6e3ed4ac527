' Declares the types a caller uses with asynchronous calls to a SOAP web service: one
' AsyncCompletedEventArgs subclass and one matching handler delegate per operation, plus two enums
' exchanged as XML. Each event-args class takes the raw results array, the exception, the cancel
' flag and the caller's state object in its Friend constructor. Its Result property returns the
' first array element as a String. Reading Result first runs RaiseExceptionIfNecessary, so a
' failed or cancelled call throws instead of returning data. The enums carry XmlType attributes so
' that XmlSerializer writes them under the service's namespace.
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
    ''' DesignerCategory("code") makes the IDE open this class as plain code instead of a design
    ''' surface, and DebuggerStepThrough makes the debugger step over its members. Neither attribute
    ''' changes what the class does at run time.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Class VerifyOTPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Stores the caller's array by reference, not a copy, so any later change to that array by
        ''' its owner shows through Result.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend means only code in this assembly can create these args. The base constructor
        ''' stores the exception, cancel flag and state object that Error, Cancelled and UserState
        ''' expose.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' If the call failed, this throws a TargetInvocationException wrapping Error. If
                ' it was cancelled, it throws an InvalidOperationException. Either way, results is
                ' read only after a successful call.
                Me.RaiseExceptionIfNecessary
                ' Only element 0 is used. A Nothing element yields Nothing, and a non-String
                ' element is converted by CType, so an Integer 5 becomes "5". A Nothing or empty
                ' array throws at this point.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the VerifyOTP completion; any Sub taking an Object and
    ''' VerifyOTPCompletedEventArgs can be attached.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub VerifyOTPCompletedEventHandler(ByVal sender As Object, ByVal e As VerifyOTPCompletedEventArgs)
    
    ''' <summary>
    ''' XmlType puts this enum's schema type in the service namespace. Since there are no XmlEnum
    ''' attributes, XmlSerializer writes member names such as otp rather than the numbers, so
    ''' renaming a member changes the XML on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1015"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.example/catasapiservice/")>  _
    Public Enum PasswordTypes
        
        ''' <summary>
        ''' Being 0, this is also the value of any PasswordTypes variable that was never assigned.
        ''' </summary>
        otp = 0
        
        fixed = 1
        
        sms = 2
    End Enum
    
    ''' <summary>
    ''' Follows the same pattern as VerifyOTPCompletedEventArgs. A handler can read Error, which
    ''' never throws, to test for failure before touching Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Class CheckIdentityExistCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' userState comes back as UserState. Every CheckIdentityExist completion uses this one
        ''' class, so this value is what lets a handler tell overlapping completions apart.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary is Protected in AsyncCompletedEventArgs, so only
                ' subclasses like this one can run the check.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the CheckIdentityExist completion; e carries the outcome, the error
    ''' and the cancel flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CheckIdentityExistCompletedEventHandler(ByVal sender As Object, ByVal e As CheckIdentityExistCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for RegisterNewUser. The outcome arrives only as a String; any structure
    ''' inside it is left to the handler to interpret.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class RegisterNewUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' ReadOnly with no setter, so a handler can read the outcome but cannot replace it for
        ''' other handlers that receive the same args object.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the RegisterNewUser completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RegisterNewUserCompletedEventHandler(ByVal sender As Object, ByVal e As RegisterNewUserCompletedEventArgs)
    
    ''' <summary>
    ''' Serialized by member name under the service namespace, just like PasswordTypes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1015"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://service.example/catasapiservice/")>  _
    Public Enum SendType
        
        ''' <summary>
        ''' Being 0, this is the default for any SendType field left unset.
        ''' </summary>
        Donotsend = 0
        
        byEmail = 1
        
        bySMS = 2
    End Enum
    
    ''' <summary>
    ''' Completion args for QueryClock. Like the others, its answer is typed only as String, and any
    ''' conversion to another type is up to the caller.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class QueryClockCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Each read of Result repeats the error check and the cast; the value is not
                ' cached.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the QueryClock completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub QueryClockCompletedEventHandler(ByVal sender As Object, ByVal e As QueryClockCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for RequestSendOTP; its Result behaves the same way as
    ''' VerifyOTPCompletedEventArgs.Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Class RequestSendOTPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the RequestSendOTP completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RequestSendOTPCompletedEventHandler(ByVal sender As Object, ByVal e As RequestSendOTPCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for RequestSDResponse, holding the same results, error and cancel data as
    ''' the other classes here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Class RequestSDResponseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' If Error is set and Cancelled is also True, the wrapped error is what gets
                ' thrown, because the error is checked first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the RequestSDResponse completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RequestSDResponseCompletedEventHandler(ByVal sender As Object, ByVal e As RequestSDResponseCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for GetCATToken. Its Result is the first results element as a String, and it
    ''' is available only after a successful call.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetCATTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' A results array longer than one element is accepted, but every element after
                ' index 0 is ignored.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the GetCATToken completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetCATTokenCompletedEventHandler(ByVal sender As Object, ByVal e As GetCATTokenCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for AdminDeleteIdentity. A cancelled call makes Result throw even if results
    ''' already holds a value.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AdminDeleteIdentityCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the AdminDeleteIdentity completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AdminDeleteIdentityCompletedEventHandler(ByVal sender As Object, ByVal e As AdminDeleteIdentityCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for AdminDisableIdentity, built the same way as
    ''' AdminEnableIdentityCompletedEventArgs.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class AdminDisableIdentityCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the AdminDisableIdentity completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AdminDisableIdentityCompletedEventHandler(ByVal sender As Object, ByVal e As AdminDisableIdentityCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for AdminEnableIdentity. The failure state sits in the inherited Error
    ''' property, not in the results array.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Class AdminEnableIdentityCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the AdminEnableIdentity completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AdminEnableIdentityCompletedEventHandler(ByVal sender As Object, ByVal e As AdminEnableIdentityCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for AdminGetIdentitySD. The outcome is typed only as a String, with no
    ''' further structure enforced here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class AdminGetIdentitySDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the AdminGetIdentitySD completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AdminGetIdentitySDCompletedEventHandler(ByVal sender As Object, ByVal e As AdminGetIdentitySDCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for GetIdentityProperties. However many properties are requested, they come
    ''' back through a single String in Result.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetIdentityPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the GetIdentityProperties completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetIdentityPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As GetIdentityPropertiesCompletedEventArgs)
    
    ''' <summary>
    ''' Completion args for SetIdentityProperties, which is the counterpart of GetIdentityProperties
    ''' and returns a single String result.
    ''' </summary>
    <System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class SetIdentityPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading this inside a handler without first checking Error or Cancelled can raise an
        ''' exception on that handler's thread.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handler signature for the SetIdentityProperties completion, the last of the
    ''' operation-specific delegates.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SetIdentityPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As SetIdentityPropertiesCompletedEventArgs)
    
End Namespace
