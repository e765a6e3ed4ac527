Imports System.IO
Imports System.Reflection
Imports System.Xml

''' <summary>
''' The CAT AS API web service's settings: one XML file (the "Settings file") that the management console
''' writes and the web service reads. Both reach it at the same fixed place, SettingsFilePath: the file named
''' by the CATASAPI_SETTINGS_FILE environment variable when it is set, otherwise
''' SyvaVex/CATASAPIService/Settings.xml under the common application data folder.
''' New loads the stored values, so a caller sets only what it changes and SaveSettings writes them all back.
''' ErrorMsg is empty after New or LoadValues when the stored settings were read.
''' </summary>
Public Class clsWebService
    ''' <summary>
    ''' Cleared at the start of each LoadValues and SaveSettings call, so it only ever describes the
    ''' latest one. After New it holds the outcome of the load that New runs, for example the
    ''' not-found message when no Settings file exists yet.
    ''' </summary>
    Private my_ErrorMsg As String = ""

    ''' <summary>
    ''' Every field initializer below is the value a setting keeps when the Settings file is missing
    ''' or has no element for it, because LoadValues only overwrites the settings it finds. A field
    ''' is stored only through a public property with both Get and Set, since SettingProperties
    ''' picks those by reflection.
    ''' </summary>
    Private my_EnableCATAPIServices As Boolean = False
    Private my_EnableAdminServices As Boolean = False
    Private my_EnableExternalRegistration As Boolean = False
    Private my_EnableSendOTPService As Boolean = False
    Private my_ADAuthenticationEnabled As Boolean = False
    Private my_UsingFixedPW As Boolean = False
    Private my_UseADForSMSOnly As Boolean = False
    Private my_ResetSDWhenViewed As Boolean = False
    Private my_SendOTPUseSMS As Boolean = False
    Private my_SendOTPUseEmail As Boolean = False
    Private my_SendOTPUseASP As Boolean = False
    Private my_EmailTextIsHTML As Boolean = False
    Private my_SendingSMSUseASP As Boolean = False
    Private my_SendingSMSUseEmail As Boolean = False
    Private my_EnableSMSServices As Boolean = False
    Private my_EnableEmailServices As Boolean = False
    Private my_EnableUsingASP As Boolean = False
    Private my_EnableCATDeployment As Boolean = False
    Private my_CreatLog As Boolean = False
    Private my_ExtendedLog As Boolean = False
    ''' <summary>
    ''' Integer settings come back through Val in LoadValues, so stored text "2" gives 2, an empty
    ''' element gives 0 and "12x" gives 12.
    ''' </summary>
    Private my_DBType As Integer = 0
    Private my_WebServiceDBType As Integer = 0
    ''' <summary>
    ''' Stays 6 until a Settings file supplies another value; neither this class nor the OTPLength
    ''' setter enforces a range.
    ''' </summary>
    Private my_OTPLength As Integer = 6
    Private my_PWType As Integer = 0
    Private my_DefDSN As String = ""
    Private my_WebServiceDSN As String = ""
    ''' <summary>
    ''' "NoPassword" survives only while the file lacks a DefaultPW element; an empty DefaultPW
    ''' element loads as "" and replaces it.
    ''' </summary>
    Private my_DefaultPW As String = "NoPassword"
    Private my_SyvaVexServicePassword As String = ""
    Private my_AdminID As String = ""
    Private my_AdminPW As String = ""
    Private my_CATKey As String = ""
    Private my_CATAPIIP As String = ""
    Private my_CATASAPIServiceURL As String = ""
    Private my_ADAuthDomainPath As String = ""
    ''' <summary>
    ''' Same rule as the other string defaults: a missing element keeps "/", while an empty one
    ''' replaces it with "".
    ''' </summary>
    Private my_ADAuthSeparator As String = "/"
    Private my_SentOTPMessage As String = ""
    Private my_UsingASPURL As String = ""
    Private my_UsingASPParameters As String = ""
    Private my_SMTPHost As String = ""
    Private my_SMTPUserID As String = ""
    Private my_SMTPPassword As String = ""
    Private my_FromEmail As String = ""
    Private my_AdminCopyEmail As String = ""
    Private my_SMSSendByEmailParameters As String = ""
    Private my_DefaultDeploymentEmailSubject As String = ""
    Private my_DefaultDeploymentEmailFileLocation As String = ""
    Private my_DefaultDeploymentSMSMessage As String = ""
    Private my_DownloadCATURL As String = ""
    ''' <summary>
    ''' Kept as text, not a number: it is saved and loaded verbatim, so nothing checks that it
    ''' parses as a count.
    ''' </summary>
    Private my_DeployedTokenIsValidFor As String = "24"
    Private my_WebServiceName As String = ""
    Private my_DefaultJadName As String = ""

    ''' <summary>
    ''' LoadValues runs first, so the url argument only matters when no URL came from the file. Its
    ''' Boolean result is not kept, so callers read ErrorMsg instead. Example: with no Settings
    ''' file, LoadValues sets the not-found message and leaves the URL field at "", a non-empty url
    ''' is then taken, and the message stays in ErrorMsg.
    ''' </summary>
    Public Sub New(ByVal url As String)
        LoadValues()
        ' A console that already knows the service's URL keeps it when nothing is stored yet.
        If my_CATASAPIServiceURL.Length = 0 And Not String.IsNullOrEmpty(url) Then
            my_CATASAPIServiceURL = url
        End If
    End Sub

    Public ReadOnly Property ErrorMsg() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    ''' <summary>
    ''' Shared and recomputed on every access, so changing the environment variable between calls
    ''' redirects the next load or save of every instance. An empty variable counts as unset.
    ''' </summary>
    Public Shared ReadOnly Property SettingsFilePath() As String
        Get
            Dim envPath As String = Environment.GetEnvironmentVariable("CATASAPI_SETTINGS_FILE")
            If Not String.IsNullOrEmpty(envPath) Then
                Return envPath
            End If
            ' Without the variable, the path sits under the machine-wide common application data
            ' folder, so every process on the machine resolves the same file.
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SyvaVex", "CATASAPIService", "Settings.xml")
        End Get
    End Property

    ''' <summary>
    ''' Reads every stored setting; one that the file lacks keeps its current value. Returns False, with the
    ''' reason in ErrorMsg, when the file is missing or can't be read.
    ''' </summary>
    Public Function LoadValues() As Boolean
        my_ErrorMsg = ""
        Dim fileName As String = SettingsFilePath
        ' A missing file leaves every field as it was; only ErrorMsg and the False result report
        ' it.
        If Not File.Exists(fileName) Then
            my_ErrorMsg = "Settings file not found: " & fileName
            Return False
        End If
        Try
            Dim doc As New XmlDocument
            ' Malformed XML throws here and is reported through the Catch below.
            doc.Load(fileName)
            ' Each setting is looked up as a child element of the root named exactly as its
            ' property. Element order in the file therefore doesn't matter, the root's own name is
            ' not checked, and when an element appears twice the first one wins.
            For Each prop As PropertyInfo In SettingProperties()
                Dim node As XmlNode = doc.DocumentElement.SelectSingleNode(prop.Name)
                If node IsNot Nothing Then
                    Select Case Type.GetTypeCode(prop.PropertyType)
                        Case TypeCode.Boolean
                            ' The trimmed text is compared case-insensitively with "TRUE", so
                            ' "True" as written by SaveSettings and " true " both give True, while
                            ' "1", "yes" or an empty element give False.
                            prop.SetValue(Me, node.InnerText.Trim.ToUpper = "TRUE", Nothing)
                        Case TypeCode.Int32
                            ' CInt rounds what Val reads to the nearest even integer on a tie, so
                            ' "2.5" gives 2 and "3.5" gives 4. A number beyond Integer range
                            ' throws OverflowException and ends the load in the Catch.
                            prop.SetValue(Me, CInt(Val(node.InnerText)), Nothing)
                        Case Else
                            ' String settings take the element's text unchanged and untrimmed. XML
                            ' escaping on save and unescaping on load let values such as
                            ' "Svc&Pw<1>" round-trip exactly.
                            prop.SetValue(Me, node.InnerText, Nothing)
                    End Select
                End If
            Next
        Catch ex As Exception
            ' The reason carries the exception's own message. Settings already assigned earlier in
            ' the loop keep their new values, so the instance may be left partly loaded.
            my_ErrorMsg = "Could not read the Settings file " & fileName & ". Reason: " & ex.Message
            Return False
        End Try
        ' Reached only when the file parsed and every element found was assigned to its property.
        Return True
    End Function

    ''' <summary>
    ''' Writes every setting to the Settings file, creating its folder when needed. Returns False, with the
    ''' reason in ErrorMsg, when the file can't be written.
    ''' </summary>
    Public Function SaveSettings() As Boolean
        ' Cleared first, so a successful save also clears a not-found message left by New.
        my_ErrorMsg = ""
        Dim fileName As String = SettingsFilePath
        Try
            ' A bare file name yields an empty folder, which skips creation and writes the file
            ' relative to the current directory.
            Dim folder As String = Path.GetDirectoryName(fileName)
            If folder.Length > 0 And Not Directory.Exists(folder) Then
                Directory.CreateDirectory(folder)
            End If
            Dim doc As New XmlDocument
            ' The declaration records UTF-8 as the encoding of the saved file.
            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            ' The root is named Settings, although LoadValues accepts any root name.
            Dim root As XmlElement = doc.CreateElement("Settings")
            doc.AppendChild(root)
            ' Every stored property is written, changed or not, so a save replaces the whole file
            ' with this instance's values. Two instances saving in turn keep each other's changes
            ' only if the second was created, or reloaded with LoadValues, after the first one
            ' saved.
            For Each prop As PropertyInfo In SettingProperties()
                Dim elem As XmlElement = doc.CreateElement(prop.Name)
                ' CStr turns Booleans into "True" or "False" and Integers into plain decimal text,
                ' which are the forms LoadValues parses back.
                elem.InnerText = CStr(prop.GetValue(Me, Nothing))
                root.AppendChild(elem)
            Next
            ' Written beside the file first and then moved in place, so a reader never sees half a file.
            Dim tempName As String = fileName & ".tmp"
            ' An older temporary file left at this name is overwritten.
            doc.Save(tempName)
            ' File.Move does not overwrite an existing destination, so the old file is deleted
            ' first.
            If File.Exists(fileName) Then
                File.Delete(fileName)
            End If
            File.Move(tempName, fileName)
        Catch ex As Exception
            ' Any failure from folder creation to the final move ends here, for example when the
            ' settings path names an existing folder rather than a file.
            my_ErrorMsg = "Could not save the Settings file " & fileName & ". Reason: " & ex.Message
            Return False
        End Try
        Return True
    End Function

    ' The stored settings are the public properties that can be both read and set.
    Private Function SettingProperties() As List(Of PropertyInfo)
        Dim result As New List(Of PropertyInfo)
        ' Public instance properties only, so the Shared SettingsFilePath is never included.
        ' ErrorMsg is dropped by the check below because it has no setter.
        For Each prop As PropertyInfo In Me.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            ' Indexed properties are excluded because GetValue and SetValue, as called in
            ' LoadValues and SaveSettings, pass no index arguments.
            If prop.CanRead And prop.CanWrite And prop.GetIndexParameters.Length = 0 Then
                result.Add(prop)
            End If
        Next
        ' Reflection returns properties in no guaranteed order. That only affects the order of
        ' elements in a saved file, since loading looks each one up by name.
        Return result
    End Function

    ''' <summary>
    ''' Each property from here on is a plain get and set with no checks, and its name is its
    ''' element name in the Settings file. Renaming one leaves the value stored under the old name
    ''' unread, so the setting falls back to its field default until the next save writes the new
    ''' name.
    ''' </summary>
    Public Property EnableCATAPIServices() As Boolean
        Get
            Return my_EnableCATAPIServices
        End Get
        Set(ByVal value As Boolean)
            my_EnableCATAPIServices = value
        End Set
    End Property
    Public Property EnableAdminServices() As Boolean
        Get
            Return my_EnableAdminServices
        End Get
        Set(ByVal value As Boolean)
            my_EnableAdminServices = value
        End Set
    End Property
    Public Property EnableExternalRegistration() As Boolean
        Get
            Return my_EnableExternalRegistration
        End Get
        Set(ByVal value As Boolean)
            my_EnableExternalRegistration = value
        End Set
    End Property
    Public Property EnableSendOTPService() As Boolean
        Get
            Return my_EnableSendOTPService
        End Get
        Set(ByVal value As Boolean)
            my_EnableSendOTPService = value
        End Set
    End Property
    Public Property ADAuthenticationEnabled() As Boolean
        Get
            Return my_ADAuthenticationEnabled
        End Get
        Set(ByVal value As Boolean)
            my_ADAuthenticationEnabled = value
        End Set
    End Property
    Public Property UsingFixedPW() As Boolean
        Get
            Return my_UsingFixedPW
        End Get
        Set(ByVal value As Boolean)
            my_UsingFixedPW = value
        End Set
    End Property
    Public Property UseADForSMSOnly() As Boolean
        Get
            Return my_UseADForSMSOnly
        End Get
        Set(ByVal value As Boolean)
            my_UseADForSMSOnly = value
        End Set
    End Property
    Public Property ResetSDWhenViewed() As Boolean
        Get
            Return my_ResetSDWhenViewed
        End Get
        Set(ByVal value As Boolean)
            my_ResetSDWhenViewed = value
        End Set
    End Property
    Public Property SendOTPUseSMS() As Boolean
        Get
            Return my_SendOTPUseSMS
        End Get
        Set(ByVal value As Boolean)
            my_SendOTPUseSMS = value
        End Set
    End Property
    Public Property SendOTPUseEmail() As Boolean
        Get
            Return my_SendOTPUseEmail
        End Get
        Set(ByVal value As Boolean)
            my_SendOTPUseEmail = value
        End Set
    End Property
    Public Property SendOTPUseASP() As Boolean
        Get
            Return my_SendOTPUseASP
        End Get
        Set(ByVal value As Boolean)
            my_SendOTPUseASP = value
        End Set
    End Property
    Public Property EmailTextIsHTML() As Boolean
        Get
            Return my_EmailTextIsHTML
        End Get
        Set(ByVal value As Boolean)
            my_EmailTextIsHTML = value
        End Set
    End Property
    Public Property SendingSMSUseASP() As Boolean
        Get
            Return my_SendingSMSUseASP
        End Get
        Set(ByVal value As Boolean)
            my_SendingSMSUseASP = value
        End Set
    End Property
    Public Property SendingSMSUseEmail() As Boolean
        Get
            Return my_SendingSMSUseEmail
        End Get
        Set(ByVal value As Boolean)
            my_SendingSMSUseEmail = value
        End Set
    End Property
    Public Property EnableSMSServices() As Boolean
        Get
            Return my_EnableSMSServices
        End Get
        Set(ByVal value As Boolean)
            my_EnableSMSServices = value
        End Set
    End Property
    Public Property EnableEmailServices() As Boolean
        Get
            Return my_EnableEmailServices
        End Get
        Set(ByVal value As Boolean)
            my_EnableEmailServices = value
        End Set
    End Property
    Public Property EnableUsingASP() As Boolean
        Get
            Return my_EnableUsingASP
        End Get
        Set(ByVal value As Boolean)
            my_EnableUsingASP = value
        End Set
    End Property
    Public Property EnableCATDeployment() As Boolean
        Get
            Return my_EnableCATDeployment
        End Get
        Set(ByVal value As Boolean)
            my_EnableCATDeployment = value
        End Set
    End Property
    Public Property CreatLog() As Boolean
        Get
            Return my_CreatLog
        End Get
        Set(ByVal value As Boolean)
            my_CreatLog = value
        End Set
    End Property
    Public Property ExtendedLog() As Boolean
        Get
            Return my_ExtendedLog
        End Get
        Set(ByVal value As Boolean)
            my_ExtendedLog = value
        End Set
    End Property
    ''' <summary>
    ''' No range check: any Integer is accepted, saved, and loaded back as it is.
    ''' </summary>
    Public Property DBType() As Integer
        Get
            Return my_DBType
        End Get
        Set(ByVal value As Integer)
            my_DBType = value
        End Set
    End Property
    Public Property WebServiceDBType() As Integer
        Get
            Return my_WebServiceDBType
        End Get
        Set(ByVal value As Integer)
            my_WebServiceDBType = value
        End Set
    End Property
    Public Property OTPLength() As Integer
        Get
            Return my_OTPLength
        End Get
        Set(ByVal value As Integer)
            my_OTPLength = value
        End Set
    End Property
    Public Property PWType() As Integer
        Get
            Return my_PWType
        End Get
        Set(ByVal value As Integer)
            my_PWType = value
        End Set
    End Property
    Public Property DefDSN() As String
        Get
            Return my_DefDSN
        End Get
        Set(ByVal value As String)
            my_DefDSN = value
        End Set
    End Property
    Public Property WebServiceDSN() As String
        Get
            Return my_WebServiceDSN
        End Get
        Set(ByVal value As String)
            my_WebServiceDSN = value
        End Set
    End Property
    Public Property DefaultPW() As String
        Get
            Return my_DefaultPW
        End Get
        Set(ByVal value As String)
            my_DefaultPW = value
        End Set
    End Property
    Public Property SyvaVexServicePassword() As String
        Get
            Return my_SyvaVexServicePassword
        End Get
        Set(ByVal value As String)
            my_SyvaVexServicePassword = value
        End Set
    End Property
    Public Property AdminID() As String
        Get
            Return my_AdminID
        End Get
        Set(ByVal value As String)
            my_AdminID = value
        End Set
    End Property
    Public Property AdminPW() As String
        Get
            Return my_AdminPW
        End Get
        Set(ByVal value As String)
            my_AdminPW = value
        End Set
    End Property
    Public Property CATKey() As String
        Get
            Return my_CATKey
        End Get
        Set(ByVal value As String)
            my_CATKey = value
        End Set
    End Property
    Public Property CATAPIIP() As String
        Get
            Return my_CATAPIIP
        End Get
        Set(ByVal value As String)
            my_CATAPIIP = value
        End Set
    End Property
    ''' <summary>
    ''' Also filled by New from its url argument when the loaded value is empty.
    ''' </summary>
    Public Property CATASAPIServiceURL() As String
        Get
            Return my_CATASAPIServiceURL
        End Get
        Set(ByVal value As String)
            my_CATASAPIServiceURL = value
        End Set
    End Property
    Public Property ADAuthDomainPath() As String
        Get
            Return my_ADAuthDomainPath
        End Get
        Set(ByVal value As String)
            my_ADAuthDomainPath = value
        End Set
    End Property
    Public Property ADAuthSeparator() As String
        Get
            Return my_ADAuthSeparator
        End Get
        Set(ByVal value As String)
            my_ADAuthSeparator = value
        End Set
    End Property
    Public Property SentOTPMessage() As String
        Get
            Return my_SentOTPMessage
        End Get
        Set(ByVal value As String)
            my_SentOTPMessage = value
        End Set
    End Property
    Public Property UsingASPURL() As String
        Get
            Return my_UsingASPURL
        End Get
        Set(ByVal value As String)
            my_UsingASPURL = value
        End Set
    End Property
    Public Property UsingASPParameters() As String
        Get
            Return my_UsingASPParameters
        End Get
        Set(ByVal value As String)
            my_UsingASPParameters = value
        End Set
    End Property
    Public Property SMTPHost() As String
        Get
            Return my_SMTPHost
        End Get
        Set(ByVal value As String)
            my_SMTPHost = value
        End Set
    End Property
    Public Property SMTPUserID() As String
        Get
            Return my_SMTPUserID
        End Get
        Set(ByVal value As String)
            my_SMTPUserID = value
        End Set
    End Property
    Public Property SMTPPassword() As String
        Get
            Return my_SMTPPassword
        End Get
        Set(ByVal value As String)
            my_SMTPPassword = value
        End Set
    End Property
    Public Property FromEmail() As String
        Get
            Return my_FromEmail
        End Get
        Set(ByVal value As String)
            my_FromEmail = value
        End Set
    End Property
    Public Property AdminCopyEmail() As String
        Get
            Return my_AdminCopyEmail
        End Get
        Set(ByVal value As String)
            my_AdminCopyEmail = value
        End Set
    End Property
    Public Property SMSSendByEmailParameters() As String
        Get
            Return my_SMSSendByEmailParameters
        End Get
        Set(ByVal value As String)
            my_SMSSendByEmailParameters = value
        End Set
    End Property
    Public Property DefaultDeploymentEmailSubject() As String
        Get
            Return my_DefaultDeploymentEmailSubject
        End Get
        Set(ByVal value As String)
            my_DefaultDeploymentEmailSubject = value
        End Set
    End Property
    Public Property DefaultDeploymentEmailFileLocation() As String
        Get
            Return my_DefaultDeploymentEmailFileLocation
        End Get
        Set(ByVal value As String)
            my_DefaultDeploymentEmailFileLocation = value
        End Set
    End Property
    Public Property DefaultDeploymentSMSMessage() As String
        Get
            Return my_DefaultDeploymentSMSMessage
        End Get
        Set(ByVal value As String)
            my_DefaultDeploymentSMSMessage = value
        End Set
    End Property
    Public Property DownloadCATURL() As String
        Get
            Return my_DownloadCATURL
        End Get
        Set(ByVal value As String)
            my_DownloadCATURL = value
        End Set
    End Property
    Public Property DeployedTokenIsValidFor() As String
        Get
            Return my_DeployedTokenIsValidFor
        End Get
        Set(ByVal value As String)
            my_DeployedTokenIsValidFor = value
        End Set
    End Property
    Public Property WebServiceName() As String
        Get
            Return my_WebServiceName
        End Get
        Set(ByVal value As String)
            my_WebServiceName = value
        End Set
    End Property
    ''' <summary>
    ''' A public property added with both Get and Set becomes a stored setting with no other change.
    ''' Boolean and Integer properties get their own parsing in LoadValues; every other type reaches
    ''' the string branch, where SetValue with text fails unless the property accepts a String.
    ''' </summary>
    Public Property DefaultJadName() As String
        Get
            Return my_DefaultJadName
        End Get
        Set(ByVal value As String)
            my_DefaultJadName = value
        End Set
    End Property

End Class
