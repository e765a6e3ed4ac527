Imports System.Security.Cryptography

''' <summary>
''' Holds one user account's data as plain read/write properties. Setters store the value unchanged
''' with no checks, so the defaults below hold only until a property is assigned, and Nothing can
''' replace an empty-string default.
''' </summary>
Public Class clsUserAccount
    ''' <summary>
    ''' The string ID is kept separately from the numeric UserID; this class does not link or check
    ''' the two.
    ''' </summary>
    Private m_ID As String = ""
    Private m_SiteName As String = ""
    Private m_LoginName As String = ""
    Private m_SD As String = ""
    ''' <summary>
    ''' Numeric and flag defaults are PWType 0, Length 6, UserID 0 and IsEncrypted False.
    ''' </summary>
    Private m_PWType As Integer = 0
    Private m_Length As Integer = 6
    Private m_ServiceURL As String = ""
    Private m_IsEncrypted As Boolean = False
    Private m_Email As String = ""
    Private m_CellularNumber As String = ""
    Private m_UserID As Int64 = 0
    Private m_FullName As String = ""
    Private m_VerificationText As String = ""
    Private m_EncryptPW As String = ""

    ''' <summary>
    ''' The encryption password and verification text are stored as given; nothing in this class
    ''' encrypts them or checks them against IsEncrypted.
    ''' </summary>
    Public Property EncryptPW As String
        Get
            Return m_EncryptPW
        End Get
        Set(ByVal value As String)
            m_EncryptPW = value
        End Set
    End Property

    Public Property VerificationText As String
        Get
            Return m_VerificationText
        End Get
        Set(ByVal value As String)
            m_VerificationText = value
        End Set
    End Property

    Public Property FullName As String
        Get
            Return m_FullName
        End Get
        Set(ByVal value As String)
            m_FullName = value
        End Set
    End Property

    Public Property UserID As Int64
        Get
            Return m_UserID
        End Get
        Set(ByVal value As Int64)
            m_UserID = value
        End Set
    End Property

    Public Property CellularNumber As String
        Get
            Return m_CellularNumber
        End Get
        Set(ByVal value As String)
            m_CellularNumber = value
        End Set
    End Property

    Public Property Email As String
        Get
            Return m_Email
        End Get
        Set(ByVal value As String)
            m_Email = value
        End Set
    End Property

    Public Property IsEncrypted As Boolean
        Get
            Return m_IsEncrypted
        End Get
        Set(ByVal value As Boolean)
            m_IsEncrypted = value
        End Set
    End Property


    Public Property LoginName As String
        Get
            Return m_LoginName
        End Get
        Set(ByVal value As String)
            m_LoginName = value
        End Set
    End Property


    Public Property SiteName As String
        Get
            Return m_SiteName
        End Get
        Set(ByVal value As String)
            m_SiteName = value
        End Set
    End Property

    Public Property ID As String
        Get
            Return m_ID
        End Get
        Set(ByVal value As String)
            m_ID = value
        End Set
    End Property

    ''' <summary>
    ''' SD holds whatever text is assigned; the class does no encoding or encryption of it.
    ''' </summary>
    Public Property SD As String
        Get
            Return m_SD
        End Get
        Set(ByVal value As String)
            m_SD = value
        End Set
    End Property

    Public Property PWType As Integer
        Get
            Return m_PWType
        End Get
        Set(ByVal value As Integer)
            m_PWType = value
        End Set
    End Property

    ''' <summary>
    ''' Length starts at 6 and accepts any integer, including zero or negative values.
    ''' </summary>
    Public Property Length As Integer
        Get
            Return m_Length
        End Get
        Set(ByVal value As Integer)
            m_Length = value
        End Set
    End Property

    ''' <summary>
    ''' ServiceURL is stored as plain text and is not checked for URL form.
    ''' </summary>
    Public Property ServiceURL As String
        Get
            Return m_ServiceURL
        End Get
        Set(ByVal value As String)
            m_ServiceURL = value
        End Set
    End Property

End Class
