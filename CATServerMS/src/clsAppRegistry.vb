' Keeps the server's configuration as typed properties over private fields, with one named
' registry value per setting. Writes go through SaveKey, which stores everything as text. Refresh
' reads each value back through GetKey with a fallback default and converts it with CovBoolean,
' Val or an implicit cast. Failures never reach the caller: they are logged and left in the shared
' my_Error field, which many getters clear again, so ErrorMessage must be read right after the
' call of interest. Setting CompanyCATKey also derives and saves SystemType, and the AD
' credentials are written encrypted through clsCryptoClass and decrypted during Refresh.
Imports Microsoft.Win32

''' <summary>
''' Holds every server setting in memory and mirrors it to HKLM\Software\SyvaVex\Settings. The
''' constructor loads all values through Refresh, and each setter writes its value to the registry
''' at once. Another instance, or an outside edit, is not seen until Refresh runs again.
''' </summary>
Friend Class clsAppRegistry

    ''' <summary>
    ''' Like the other persisted setters here, the field is assigned before SaveKey runs. If the
    ''' registry write fails, the in-memory value has still changed and only ErrorMessage shows the
    ''' failure. The getter clears my_Error, which also wipes any error left by an earlier call.
    ''' </summary>
    Public Property SendOTPUseSMS() As Boolean
        Get
            my_Error = ""
            SendOTPUseSMS = my_SendOTPUseSMS
        End Get
        Set(ByVal value As Boolean)
            my_SendOTPUseSMS = value
            SaveKey("SendOTPUseSMS", value)
        End Set
    End Property

    Public Property SendOTPUseEmail() As Boolean
        Get
            my_Error = ""
            SendOTPUseEmail = my_SendOTPUseEmail
        End Get
        Set(ByVal value As Boolean)
            my_SendOTPUseEmail = value
            SaveKey("SendOTPUseEmail", value)
        End Set
    End Property

    Public Property SendOTPUseASP() As Boolean
        Get
            my_Error = ""
            SendOTPUseASP = my_SendOTPUseASP
        End Get
        Set(ByVal value As Boolean)
            my_SendOTPUseASP = value
            SaveKey("SendOTPUseASP", value)
        End Set
    End Property

    Public Property EnableSendOTPService() As Boolean
        Get
            my_Error = ""
            EnableSendOTPService = my_EnableSendOTPService
        End Get
        Set(ByVal value As Boolean)
            my_EnableSendOTPService = value
            SaveKey("EnableSendOTPService", value)
        End Set
    End Property

    Public Property SendingSMSUseEmail() As Boolean
        Get
            my_Error = ""
            SendingSMSUseEmail = my_SendingSMSUseEmail
        End Get
        Set(ByVal value As Boolean)
            my_SendingSMSUseEmail = value
            SaveKey("SendingSMSUseEmail", value)
        End Set
    End Property

    Public Property SendingSMSUseASP() As Boolean
        Get
            my_Error = ""
            SendingSMSUseASP = my_SendingSMSUseASP
        End Get
        Set(ByVal value As Boolean)
            my_SendingSMSUseASP = value
            SaveKey("SendingSMSUseASP", value)
        End Set
    End Property

    Public Property UsingASPParameters() As String
        Get
            my_Error = ""
            UsingASPParameters = my_UsingASPParameters
        End Get
        Set(ByVal value As String)
            my_UsingASPParameters = value
            SaveKey("UsingASPParameters", value)
        End Set
    End Property

    Public Property UsingASPURL() As String
        Get
            my_Error = ""
            UsingASPURL = my_UsingASPURL
        End Get
        Set(ByVal value As String)
            my_UsingASPURL = value
            SaveKey("UsingASPURL", value)
        End Set
    End Property

    Public Property UseADForSMSOnly() As Boolean
        Get
            my_Error = ""
            UseADForSMSOnly = my_UseADForSMSOnly
        End Get
        Set(ByVal value As Boolean)
            my_UseADForSMSOnly = value
            SaveKey("UseADForSMSOnly", value)
        End Set
    End Property

    Public ReadOnly Property CATInstallationType() As String
        Get
            CATInstallationType = my_CATInstallationType
        End Get
    End Property

    ''' <summary>
    ''' Defaults to NoPassword and is not touched by Refresh. A value set here lasts only for the
    ''' life of this instance, and a new instance starts again from the initializer.
    ''' </summary>
    Public Property DefaultPassword() As String
        Get
            DefaultPassword = my_DefaultPassword
        End Get
        Set(ByVal value As String)
            my_DefaultPassword = value
            ' Not stored on the registery
        End Set
    End Property

    Public Property ResetSDWhenViewed() As Boolean
        Get
            my_Error = ""
            ResetSDWhenViewed = my_ResetSDWhenViewed
        End Get
        Set(ByVal value As Boolean)
            my_ResetSDWhenViewed = value
            SaveKey("ResetSDWhenViewed", value)
        End Set
    End Property

    ''' <summary>
    ''' Kept as text rather than passed through CovBoolean, so whatever string is stored reaches the
    ''' caller unchanged, with "TRUE" as the text default both in the initializer and in Refresh.
    ''' </summary>
    Public Property HideOTPText() As String
        Get
            my_Error = ""
            HideOTPText = my_HideOTPText
        End Get
        Set(ByVal value As String)
            my_HideOTPText = value
            SaveKey("HideOTPText", value)
        End Set
    End Property

    Public Property RadiusLogFilePath() As String
        Get
            my_Error = ""
            RadiusLogFilePath = my_RadiusLogFilePath
        End Get
        Set(ByVal value As String)
            my_RadiusLogFilePath = value
            SaveKey("RadiusLogFilePath", value)
        End Set
    End Property


    ''' <summary>
    ''' Exposed as RadiusPort but stored under the value name RadiusAuthPort. A rename on either
    ''' side must keep this setter and the Refresh read in step. The port is kept as text, with
    ''' "1812" as the default when the value is absent.
    ''' </summary>
    Public Property RadiusPort() As String
        Get
            my_Error = ""
            RadiusPort = my_RadiusAuthPort
        End Get
        Set(ByVal value As String)
            my_RadiusAuthPort = value
            SaveKey("RadiusAuthPort", value)
        End Set
    End Property

    ''' <summary>
    ''' Held as text with "24" as the default both here and in Refresh; no numeric check is made, so
    ''' any string the caller sets is saved and returned as is.
    ''' </summary>
    Public Property DeployedTokenIsValidFor() As String
        Get
            DeployedTokenIsValidFor = my_DeployedTokenIsValidFor
        End Get
        Set(ByVal value As String)
            my_DeployedTokenIsValidFor = value
            SaveKey("DeployedTokenIsValidFor", value)
        End Set
    End Property

    Public Property DefaultDeploymentEmailSubject() As String
        Get
            DefaultDeploymentEmailSubject = my_DefaultDeploymentEmailSubject
        End Get
        Set(ByVal value As String)
            my_DefaultDeploymentEmailSubject = value
            SaveKey("DefaultDeploymentEmailSubject", value)
        End Set
    End Property

    Public Property DefaultDeploymentEmailFileLocation() As String
        Get
            DefaultDeploymentEmailFileLocation = my_DefaultDeploymentEmailFileLocation
        End Get
        Set(ByVal value As String)
            my_DefaultDeploymentEmailFileLocation = value
            SaveKey("DefaultDeploymentEmailFileLocation", value)
        End Set
    End Property

    Public Property DefaultDeploymentSMSMessage() As String
        Get
            DefaultDeploymentSMSMessage = my_DefaultDeploymentSMSMessage
        End Get
        Set(ByVal value As String)
            my_DefaultDeploymentSMSMessage = value
            SaveKey("DefaultDeploymentSMSMessage", value)
        End Set
    End Property

    ''' <summary>
    ''' Saved and reloaded as given, with no call to clsCryptoClass, unlike the AD credentials
    ''' written by SetADRemoteIDPW.
    ''' </summary>
    Public Property SMTPPassword() As String
        Get
            SMTPPassword = my_SMTPPassword
        End Get
        Set(ByVal value As String)
            my_SMTPPassword = value
            SaveKey("SMTPPassword", value)
        End Set
    End Property

    Public Property SMTPUserID() As String
        Get
            SMTPUserID = my_SMTPUserID
        End Get
        Set(ByVal value As String)
            my_SMTPUserID = value
            SaveKey("SMTPUserID", value)
        End Set
    End Property

    Public Property SMTPHost() As String
        Get
            SMTPHost = my_SMTPHost
        End Get
        Set(ByVal value As String)
            my_SMTPHost = value
            SaveKey("SMTPHost", value)
        End Set
    End Property

    Public Property FromEmail() As String
        Get
            FromEmail = my_FromEmail
        End Get
        Set(ByVal value As String)
            my_FromEmail = value
            SaveKey("FromEmail", value)
        End Set
    End Property

    Public Property AdminCopyEmail() As String
        Get
            AdminCopyEmail = my_AdminCopyEmail
        End Get
        Set(ByVal value As String)
            my_AdminCopyEmail = value
            SaveKey("AdminCopyEmail", value)
        End Set
    End Property

    Public Property DefaultDeploymentEmailTextIsHTML() As Boolean
        Get
            DefaultDeploymentEmailTextIsHTML = my_DefaultDeploymentEmailTextIsHTML
        End Get
        Set(ByVal value As Boolean)
            my_DefaultDeploymentEmailTextIsHTML = value
            SaveKey("DefaultDeploymentEmailTextIsHTML", value)
        End Set
    End Property

    Public Property EnableEmailServices() As Boolean
        Get
            EnableEmailServices = my_EnableEmailServices
        End Get
        Set(ByVal value As Boolean)
            my_EnableEmailServices = value
            SaveKey("EnableEmailServices", value)
        End Set
    End Property

    Public Property EnableUsingASP() As Boolean
        Get
            EnableUsingASP = my_EnableUsingASP
        End Get
        Set(ByVal value As Boolean)
            my_EnableUsingASP = value
            SaveKey("EnableUsingASP", value)
        End Set
    End Property

    Public Property DisableShowSD() As Boolean
        Get
            DisableShowSD = my_DisableShowSD
        End Get
        Set(ByVal value As Boolean)
            my_DisableShowSD = value
            SaveKey("DisableShowSD", value)
        End Set
    End Property

    Public Property SystemVersion() As String
        Get
            SystemVersion = my_SystemVersion
        End Get
        Set(ByVal value As String)
            my_SystemVersion = value
            SaveKey("SystemVersion", value)
        End Set
    End Property

    Public Property ADAuthSeparator() As String
        Get
            ADAuthSeparator = my_ADAuthSeparator
        End Get
        Set(ByVal value As String)
            my_ADAuthSeparator = value
            SaveKey("ADAuthSeparator", value)
        End Set
    End Property

    Public Property ADAuthDomainPath() As String
        Get
            ADAuthDomainPath = my_ADAuthDomainPath
        End Get
        Set(ByVal value As String)
            my_ADAuthDomainPath = value
            SaveKey("ADAuthDomainPath", value)
        End Set
    End Property

    Public Property ADAuthenticationEnabled() As Boolean
        Get
            ADAuthenticationEnabled = my_ADAuthenticationEnabled
        End Get
        Set(ByVal value As Boolean)
            my_ADAuthenticationEnabled = value
            SaveKey("ADAuthenticationEnabled", value)
        End Set
    End Property

    Public Property SentOTPValidTime() As Integer
        Get
            SentOTPValidTime = my_SentOTPValidTime
        End Get
        Set(ByVal value As Integer)
            my_SentOTPValidTime = value
            SaveKey("SentOTPValidTime", value)
        End Set
    End Property

    Public Property SentOTPMessage() As String
        Get
            SentOTPMessage = my_SentOTPMessage
        End Get
        Set(ByVal value As String)
            my_SentOTPMessage = value
            SaveKey("SentOTPMessage", value)
        End Set
    End Property

    Public Property SMSSendByEmailParameters() As String
        Get
            SMSSendByEmailParameters = my_SMSSendByEmailParameters
        End Get
        Set(ByVal value As String)
            my_SMSSendByEmailParameters = value
            SaveKey("SMSSendByEmailParameters", value)
        End Set
    End Property

    Public Property DownloadCATURL() As String
        Get
            DownloadCATURL = my_DownloadCATURL
        End Get
        Set(ByVal value As String)
            my_DownloadCATURL = value
            SaveKey("DownloadCATURL", value)
        End Set
    End Property

    Public Property SMSFeatureLicenseKey() As String
        Get
            SMSFeatureLicenseKey = my_SMSFeatureLicenseKey
        End Get
        Set(ByVal value As String)
            my_SMSFeatureLicenseKey = value
            SaveKey("SMSFeatureLicenseKey", value)
        End Set
    End Property

    Public Property EnableSMSServices() As Boolean
        Get
            EnableSMSServices = my_EnableSMSServices
        End Get
        Set(ByVal value As Boolean)
            my_EnableSMSServices = value
            SaveKey("EnableSMSServices", value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as ClockGracePlus, not TimeGracePlus, and Refresh reads the same name, so both must
    ''' change together. The Integer passes through SaveKey's String parameter as its decimal text,
    ''' so 3 is written as "3".
    ''' </summary>
    Public Property TimeGracePlus() As Integer
        Get
            TimeGracePlus = my_TimeGracePlus
        End Get
        Set(ByVal value As Integer)
            my_TimeGracePlus = value
            SaveKey("ClockGracePlus", value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as ClockGraceMinus, the name Refresh reads back; the property name and the registry
    ''' name differ here as well.
    ''' </summary>
    Public Property TimeGraceMinus() As Integer
        Get
            TimeGraceMinus = my_TimeGraceMinus
        End Get
        Set(ByVal value As Integer)
            my_TimeGraceMinus = value
            SaveKey("ClockGraceMinus", value)
        End Set
    End Property

    ''' <summary>
    ''' The initializer and the Refresh default are both 6, so the length is the same whether or not
    ''' Refresh has run and the value is absent.
    ''' </summary>
    Public Property OTPLength() As Integer
        Get
            OTPLength = my_OTPLength
        End Get
        Set(ByVal value As Integer)
            my_OTPLength = value
            SaveKey("OTPLength", value)
        End Set
    End Property

    Public Property OTPType() As Integer
        Get
            OTPType = my_OTPType
        End Get
        Set(ByVal value As Integer)
            my_OTPType = value
            SaveKey("OTPType", value)
        End Set
    End Property

    Public Property DeployedCATSiteName() As String
        Get
            Return my_DeployedCATSiteName
        End Get
        Set(ByVal value As String)
            my_DeployedCATSiteName = value
            SaveKey("DeployedCATSiteName", value)
        End Set
    End Property
    Public Property CATASAPIServicesURL() As String
        Get
            Return my_CATASAPIServicesURL
        End Get
        Set(ByVal value As String)
            my_CATASAPIServicesURL = value
            SaveKey("CATASAPIServicesURL", value)
        End Set
    End Property

    Public Property EnableCATDeploymentServices() As Boolean
        Get
            Return my_EnableCATDeploymentServices
        End Get
        Set(ByVal value As Boolean)
            my_EnableCATDeploymentServices = value
            SaveKey("EnableCATDeploymentServices", value)
        End Set
    End Property

    Public Property EnableCATAPIServices() As Boolean
        Get
            Return my_EnableCATAPIServices
        End Get
        Set(ByVal value As Boolean)
            my_EnableCATAPIServices = value
            SaveKey("EnableCATAPIServices", value)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to 0 when absent. Refresh assigns the stored text to this Integer by implicit
    ''' conversion, so text that is not a number stops Refresh at that read.
    ''' </summary>
    Public Property MaxLoginTries() As Integer
        Get
            my_Error = ""
            MaxLoginTries = my_MaxLoginTries
        End Get
        Set(ByVal value As Integer)
            my_MaxLoginTries = value
            SaveKey("MaxLoginTries", value)
        End Set
    End Property

    Public Property RadiusLogInvalidID() As Boolean
        Get
            my_Error = ""
            RadiusLogInvalidID = my_RadiusLogInvalidID
        End Get
        Set(ByVal value As Boolean)
            my_RadiusLogInvalidID = value
            SaveKey("RadiusLogInvalidID", value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Write-only. Refresh never reads ADFirstSync, so my_ADFirstSync holds True from its
    ''' initializer until this setter runs. The value saved to the registry is not loaded back into
    ''' any field of this class.
    ''' </summary>
    Public WriteOnly Property ADFirstSync() As Boolean
        Set(ByVal value As Boolean)
            my_ADFirstSync = value
            SaveKey("ADFirstSync", value.ToString)
        End Set
    End Property

    Public Property ADRemoveMissing() As Boolean
        Get
            my_Error = ""
            ADRemoveMissing = my_ADRemoveMissing
        End Get
        Set(ByVal value As Boolean)
            my_ADRemoveMissing = value
            SaveKey("ADRemoveMissing", value.ToString)
        End Set
    End Property

    Public Property ADGroupsFilter() As String
        Get
            my_Error = ""
            ADGroupsFilter = my_ADGroupsFilter
        End Get
        Set(ByVal value As String)
            my_ADGroupsFilter = value
            SaveKey("ADGroupsFilter", value)
        End Set
    End Property

    Public Property ADLastGroupsFilter() As String
        Get
            my_Error = ""
            ADLastGroupsFilter = my_ADLastGroupsFilter
        End Get
        Set(ByVal value As String)
            my_ADLastGroupsFilter = value
            SaveKey("ADLastGroupsFilter", value)
        End Set
    End Property


    Public Property ADOUFilter() As String
        Get
            my_Error = ""
            ADOUFilter = my_ADOUFilter
        End Get
        Set(ByVal value As String)
            my_ADOUFilter = value
            SaveKey("ADOUFilter", value)
        End Set
    End Property
    Public Property ADLastOUFilter() As String
        Get
            my_Error = ""
            ADLastOUFilter = my_ADLastOUFilter
        End Get
        Set(ByVal value As String)
            my_ADLastOUFilter = value
            SaveKey("ADLastOUFilter", value)
        End Set
    End Property
    Public Property ADExtendedLog() As Boolean
        Get
            my_Error = ""
            ADExtendedLog = my_ADExtendedLog
        End Get
        Set(ByVal value As Boolean)
            my_ADExtendedLog = value
            SaveKey("ADExtendedLog", value.ToString)
        End Set
    End Property

    Public Property ADDisableMissingIDS() As Boolean
        Get
            my_Error = ""
            ADDisableMissingIDS = my_ADDisableMissingIDS
        End Get
        Set(ByVal value As Boolean)
            my_ADDisableMissingIDS = value
            SaveKey("ADDisableMissingIDS", value.ToString)
        End Set
    End Property

    Public Property ADUseAnotherID() As Boolean
        Get
            my_Error = ""
            ADUseAnotherID = my_ADUseAnotherID
        End Get
        Set(ByVal value As Boolean)
            my_ADUseAnotherID = value
            SaveKey("ADUseAnotherID", value.ToString)
        End Set
    End Property

    Public Property ADSyncFromLastSync() As Boolean
        Get
            my_Error = ""
            ADSyncFromLastSync = my_ADSyncFromLastSync
        End Get
        Set(ByVal value As Boolean)
            my_ADSyncFromLastSync = value
            SaveKey("ADSyncFromLastSync", value.ToString)
        End Set
    End Property

    Public Property ADSyncEnabledOnly() As Boolean
        Get
            my_Error = ""
            ADSyncEnabledOnly = my_ADSyncEnabledOnly
        End Get
        Set(ByVal value As Boolean)
            my_ADSyncEnabledOnly = value
            SaveKey("ADSyncEnabledOnly", value.ToString)
        End Set
    End Property

    Public Property ADSyncUnLockedOnly() As Boolean
        Get
            my_Error = ""
            ADSyncUnLockedOnly = my_ADSyncUnLockedOnly
        End Get
        Set(ByVal value As Boolean)
            my_ADSyncUnLockedOnly = value
            SaveKey("ADSyncUnLockedOnly", value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Saved with Date.ToString in the current culture's format, time included. Refresh parses it
    ''' back with IsDate and CDate under whatever culture is then active, and skips text that does
    ''' not parse.
    ''' </summary>
    Public Property ADLastSyncDate() As Date
        Get
            my_Error = ""
            ADLastSyncDate = my_ADLastSyncDate
        End Get
        Set(ByVal value As Date)
            my_ADLastSyncDate = value
            SaveKey("ADLastSyncDate", value.ToString)
        End Set
    End Property

    Public Property ADSyncPeriod() As Integer
        Get
            my_Error = ""
            ADSyncPeriod = my_ADSyncPeriod
        End Get
        Set(ByVal value As Integer)
            my_ADSyncPeriod = value
            SaveKey("ADSyncPeriod", value)
        End Set
    End Property

    Public Property ADSyncTime() As Integer
        Get
            my_Error = ""
            ADSyncTime = my_ADSyncTime
        End Get
        Set(ByVal value As Integer)
            my_ADSyncTime = value
            SaveKey("ADSyncTime", value)
        End Set
    End Property

    Public Property ADSyncDay() As Integer
        Get
            my_Error = ""
            ADSyncDay = my_ADSyncDay
        End Get
        Set(ByVal value As Integer)
            my_ADSyncDay = value
            SaveKey("ADSyncDay", value)
        End Set
    End Property

    Public Property ADScheduleType() As Integer
        Get
            my_Error = ""
            ADScheduleType = my_ADScheduleType
        End Get
        Set(ByVal value As Integer)
            my_ADScheduleType = value
            SaveKey("ADScheduleType", value)
        End Set
    End Property

    Public Property ADImportType() As Integer
        Get
            my_Error = ""
            ADImportType = my_ADImportType
        End Get
        Set(ByVal value As Integer)
            my_ADImportType = value
            SaveKey("ADImportType", value)
        End Set
    End Property

    Public Property ADSyncActive() As Boolean
        Get
            my_Error = ""
            ADSyncActive = my_ADSyncActive
        End Get
        Set(ByVal value As Boolean)
            my_ADSyncActive = value
            SaveKey("ADSyncActive", value.ToString)
        End Set
    End Property

    Public Property ADCreatLog() As Boolean
        Get
            my_Error = ""
            ADCreatLog = my_ADCreatLog
        End Get
        Set(ByVal value As Boolean)
            my_ADCreatLog = value
            SaveKey("ADCreatLog", value.ToString)
        End Set
    End Property

    Public Property ADPath() As String
        Get
            my_Error = ""
            ADPath = my_ADPath
        End Get
        Set(ByVal value As String)
            my_ADPath = value
            SaveKey("ADPath", value)
        End Set
    End Property

    Public Property ADLogPath() As String
        Get
            my_Error = ""
            ADLogPath = my_ADLogPath
        End Get
        Set(ByVal value As String)
            my_ADLogPath = value
            SaveKey("ADLogPath", value)
        End Set
    End Property

    ''' <summary>
    ''' Has no setter. The value changes only through SetSystemType, which runs from the
    ''' CompanyCATKey setter, or when Refresh reloads the SystemType value.
    ''' </summary>
    Public ReadOnly Property SystemType() As String
        Get
            my_Error = ""
            SystemType = my_SystemType

        End Get
    End Property

    Public Property ExpDateNotice() As Integer
        Get
            ExpDateNotice = my_ExpDateNotice
        End Get
        Set(ByVal value As Integer)
            my_ExpDateNotice = value
            SaveKey("ExpDateNotice", value)
        End Set
    End Property

    Public Property DefDSN() As String
        Get
            DefDSN = my_DefDSN
        End Get
        Set(ByVal value As String)
            my_DefDSN = value
            SaveKey("DefDSN", value)
        End Set
    End Property
    ''' <summary>
    ''' Returns the message of the most recent failed registry call, but the value is short-lived.
    ''' SaveKey, GetKey and DeleteAll reset it on entry, and many getters reset it too. For example,
    ''' after a failed CompanyName set, reading SMTPHost leaves the message in place, while reading
    ''' CompanyName clears it.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            ErrorMessage = my_Error
        End Get
    End Property

    ''' <summary>
    ''' Written to the registry as given and reloaded unchanged by Refresh, with no call to
    ''' clsCryptoClass on either path.
    ''' </summary>
    Public Property Password() As String
        Get
            my_Error = ""
            Password = my_Password
        End Get
        Set(ByVal value As String)
            my_Password = value
            SaveKey("Password", value)
        End Set
    End Property

    Public Property RadiusMode() As String
        Get
            my_Error = ""
            RadiusMode = my_RadiusMode
        End Get
        Set(ByVal value As String)
            my_RadiusMode = value
            SaveKey("RadiusMode", value)
        End Set
    End Property

    Public Property CompanyName() As String
        Get
            my_Error = ""
            CompanyName = my_CompanyName
        End Get
        Set(ByVal value As String)
            my_CompanyName = value
            SaveKey("CompanyName", value)
        End Set
    End Property

    Public Property CompanyAdmin() As String
        Get
            my_Error = ""
            CompanyAdmin = my_CompanyAdmin
        End Get
        Set(ByVal value As String)
            my_CompanyAdmin = value
            SaveKey("CompanyAdmin", value)
        End Set
    End Property
    Public Property CompanyLogoPath() As String
        Get
            my_Error = ""
            CompanyLogoPath = my_CompanyLogoPath
        End Get
        Set(ByVal value As String)
            my_CompanyLogoPath = value
            SaveKey("CompanyLogoPath", value)
        End Set
    End Property
 
    ''' <summary>
    ''' The field must be assigned before SetSystemType, because that method reads my_CompanyCATKey
    ''' to derive the type. SystemType is therefore saved before the key itself. Since each SaveKey
    ''' clears my_Error, ErrorMessage afterwards reflects only the save of CompanyCATKey.
    ''' </summary>
    Public Property CompanyCATKey() As String
        Get
            my_Error = ""
            CompanyCATKey = my_CompanyCATKey
        End Get
        Set(ByVal value As String)
            my_CompanyCATKey = value
            SetSystemType()
            SaveKey("CompanyCATKey", value)
        End Set
    End Property

    ''' <summary>
    ''' Saved as text through ToString and read back by Refresh with Val rather than an implicit
    ''' cast, so unreadable stored text yields 0 instead of stopping Refresh.
    ''' </summary>
    Public Property DBType() As Integer
        Get
            my_Error = ""
            DBType = my_DBType
        End Get
        Set(ByVal value As Integer)
            my_DBType = value
            SaveKey("DBType", value.ToString)
        End Set
    End Property

    Public Property UsingRadius() As Boolean
        Get
            my_Error = ""
            UsingRadius = my_UsingRadius
        End Get
        Set(ByVal value As Boolean)
            my_UsingRadius = value
            SaveKey("UsingRadius", value.ToString)
        End Set
    End Property

    Public Property UsingFixedPW() As Boolean
        Get
            my_Error = ""
            UsingFixedPW = my_UsingFixedPW
        End Get
        Set(ByVal value As Boolean)
            my_UsingFixedPW = value
            SaveKey("UsingFixedPW", value)
        End Set
    End Property


    Public Property RadiusLastSS() As String
        Get
            my_Error = ""
            RadiusLastSS = my_RadiusLastSS
        End Get
        Set(ByVal value As String)
            my_RadiusLastSS = value
            SaveKey("RadiusLastSS", value)
        End Set
    End Property

    Public Property FirstTime() As Boolean
        Get
            my_Error = ""
            FirstTime = my_FirstTime
        End Get
        Set(ByVal value As Boolean)
            my_FirstTime = value
            SaveKey("FirstTime", value.ToString)
        End Set
    End Property

    ''' <summary>
    ''' Saved with ToString, time of day included; Refresh reloads it with DateValue, so only the
    ''' date part survives a reload.
    ''' </summary>
    Public Property InstallationDate() As Date
        Get
            my_Error = ""
            InstallationDate = my_InstallationDate
        End Get
        Set(ByVal value As Date)
            my_InstallationDate = value
            SaveKey("InstallationDate", value.ToString)
        End Set
    End Property

    Public Property RadiusAutoStart() As Boolean
        Get
            my_Error = ""
            RadiusAutoStart = my_RadiusAutoStart
        End Get
        Set(ByVal value As Boolean)
            my_RadiusAutoStart = value
            SaveKey("RadiusAutoStart", value.ToString)
        End Set
    End Property

    Public Property AppAutoStart() As Boolean
        Get
            my_Error = ""
            AppAutoStart = my_AppAutoStart
        End Get
        Set(ByVal value As Boolean)
            my_AppAutoStart = value
            SaveKey("AppAutoStart", value.ToString)
        End Set
    End Property

    Private my_Error As String
    Private my_DefDSN As String
    Private my_Password As String
    Private my_CompanyName As String
    Private my_CompanyAdmin As String
    Private my_CompanyLogoPath As String

    Private my_FirstTime As Boolean = True
    Private my_InstallationDate As Date
    Private my_AppAutoStart As Boolean = False

    Private my_SystemType As String = "SMB"
    Private my_ExpDateNotice As Integer = 45
    '**************************************
    'Debug mode
    '**************************************
    Private my_DebugModeFileLocation As String = ""
    ''' <summary>
    ''' On a read with no stored path, builds a default next to the executable and caches it in the
    ''' field without saving it to the registry. Removing "\bin\Debug" lifts the file out of a
    ''' development build folder: a startup path ending in \bin\Debug yields CATExtendedLog.txt in
    ''' that folder's grandparent, and any other startup path is used unchanged.
    ''' </summary>
    Public Property DebugModeFileLocation() As String
        Get
            my_Error = ""
            ' The Length check relies on the field never being Nothing: it starts as an empty
            ' string, and GetKey returns its default rather than Nothing.
            If my_DebugModeFileLocation.Length = 0 Then
                my_DebugModeFileLocation = Replace(Application.StartupPath & "\CATExtendedLog.txt", "\bin\Debug", "")
            End If
            DebugModeFileLocation = my_DebugModeFileLocation

        End Get
        Set(ByVal value As String)
            my_DebugModeFileLocation = value
            SaveKey("DebugModeFileLocation", value)
        End Set
    End Property
    '**************************************
    '---- My AD Settings --- 
    '**************************************

    Private my_ADSyncEnabled As Boolean = False
    ''' <summary>
    ''' These initializers are the values seen before Refresh runs; afterwards each field read by
    ''' Refresh holds the registry value or the default passed to GetKey. The two do not always
    ''' agree: ADSyncTime starts at 0 but loads as 12 when absent.
    ''' </summary>
    Private my_ADSyncActive As Boolean = False
    Private my_ADPath As String = ""
    Private my_ADImportType As Integer = 2
    Private my_ADCreatLog As Boolean = False
    Private my_ADLogPath As String = ""
    Private my_ADScheduleType As Integer = 0
    Private my_ADSyncDay As Integer = 0
    Private my_ADSyncTime As Integer = 0
    Private my_ADSyncPeriod As Integer = 0
    Private my_ADLastSyncDate As Date = Now
    Private my_ADSyncEnabledOnly As Boolean = False
    Private my_ADSyncUnLockedOnly As Boolean = False
    Private my_ADSyncFromLastSync As Boolean = False
    Private my_ADUseAnotherID As Boolean = False
    Private my_ADUserID As String = ""
    Private my_ADPassword As String = ""
    Private my_ADDisableMissingIDS As Boolean = False
    Private my_ADGroupsFilter As String = ""
    Private my_ADOUFilter As String = ""
    Private my_ADLastGroupsFilter As String = ""
    Private my_ADLastOUFilter As String = ""
    Private my_ADExtendedLog As Boolean = False
    Private my_ADRemoveMissing As Boolean = False
    Private my_ADFirstSync As Boolean = True

    Private my_SystemVersion As String = ""
    Private my_DisableShowSD As Boolean = False

    Private my_MaxLoginTries As Integer = 0

    Private my_OTPType As Integer = 0
    Private my_OTPLength As Integer = 6

    Private my_TimeGraceMinus As Integer = 3
    Private my_TimeGracePlus As Integer = 3
    Private my_ResetSDWhenViewed As Boolean = True

    Private my_CompanyCATKey As String
    Private my_DBType As Integer = 0


    Private my_UsingRadius As Boolean = False

    Private my_EnableCATAPIServices As Boolean = False
    Private my_CATASAPIServicesURL As String = ""
    Private my_SMSFeatureLicenseKey As String = ""

    Private my_EnableUsingASP As Boolean = False
    Private my_UsingASPURL As String = ""
    Private my_UsingASPParameters As String = ""

    Private my_EnableSMSServices As Boolean = False
    Private my_SendingSMSUseASP As Boolean = False
    Private my_SendingSMSUseEmail As Boolean = False
    Private my_SMSSendByEmailParameters As String = ""

    Private my_EnableSendOTPService As Boolean = False
    Private my_SentOTPValidTime As Integer = 30
    Private my_SentOTPMessage As String = ""
    Private my_SendOTPUseASP As Boolean = False
    Private my_SendOTPUseEmail As Boolean = False
    Private my_SendOTPUseSMS As Boolean = False

    Private my_ADAuthenticationEnabled As Boolean = False
    Private my_UsingFixedPW As Boolean = False
    Private my_ADAuthDomainPath As String = ""
    ''' <summary>
    ''' The initializer and the Refresh default are both "/", so the separator is the same whether
    ''' or not Refresh has run and the value is absent.
    ''' </summary>
    Private my_ADAuthSeparator As String = "/"

    Private my_UseADForSMSOnly As Boolean = False

    Private my_EnableEmailServices As Boolean = False
    Private my_AdminCopyEmail As String = ""
    Private my_FromEmail As String = ""
    Private my_SMTPHost As String = ""
    Private my_SMTPUserID As String = ""
    Private my_SMTPPassword As String = ""

    Private my_EnableCATDeploymentServices As Boolean = False

    Private my_DefaultDeploymentEmailTextIsHTML As Boolean = False
    Private my_DefaultDeploymentEmailFileLocation As String = ""
    Private my_DefaultDeploymentSMSMessage As String = ""
    Private my_DefaultDeploymentEmailSubject As String = ""
    Private my_DownloadCATURL As String = ""
    Private my_DeployedTokenIsValidFor As String = "24"
    Private my_DeployedCATSiteName As String = ""
    Private my_RadiusLogInvalidID As Boolean = False
    Private my_RadiusAuthPort As String = "1812"
    Private my_RadiusLastSS As String = ""
    Private my_RadiusAutoStart As Boolean = False

    Private my_RadiusMode As String = "Normal"
    Private my_RadiusLogFilePath As String = ""

    Private my_HideOTPText As String = "TRUE"

    Private my_DefaultPassword As String = "NoPassword"
    Private my_CATInstallationType As String = "Full"
    ''' <summary>
    ''' Opens the Settings key with CreateSubKey, which creates it when missing and returns it
    ''' opened for writing. Each call opens and closes the key, so a run of setters costs one
    ''' registry round trip per value. A write under LocalMachine can be refused for an account
    ''' without the needed rights; the exception is logged and kept in my_Error, and the caller gets
    ''' no other signal.
    ''' </summary>
    Private Sub SaveKey(ByVal SKey As String, ByVal Value As String)
        my_Error = ""
        Try
            Dim rKey As RegistryKey
            rKey = Registry.LocalMachine.CreateSubKey("Software\SyvaVex\Settings", RegistryKeyPermissionCheck.Default)
            ' The parameter is a String, so SetValue always writes a string value. Booleans arrive
            ' as "True" or "False" and numbers as their decimal text, whether or not the caller
            ' used ToString.
            rKey.SetValue(SKey, Value)
            rKey.Close()
        Catch ex As Exception
            AddToLog("Registry values. Save to Registery key: " & SKey & " Problem : " & ex.Message, "DEBUG")
            my_Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Maps stored text to a Boolean without regard to case: "true", "TRUE" or "1" give True, while
    ''' "FALSE", "0" and an empty string give False. Any other text, such as "yes", also ends as
    ''' False through the assignment on the first line.
    ''' </summary>
    Private Function CovBoolean(ByVal val As String) As Boolean
        CovBoolean = False
        Select Case UCase(val)
            Case "TRUE", "1" : CovBoolean = True
            Case "FALSE", "0", "" : CovBoolean = False
        End Select

    End Function

    ''' <summary>
    ''' Returns the named value as text from keyPath under LocalMachine, or DefVal when the key or
    ''' the value is missing or the read throws. A non-string registry value is converted to text on
    ''' assignment, so a DWORD holding 6 comes back as "6".
    ''' </summary>
    Private Function GetKey(ByVal SKey As String, Optional ByVal DefVal As String = "", Optional ByVal keyPath As String = "Software\SyvaVex\Settings") As String
        my_Error = ""
        ' Seeding the result with DefVal means an exception thrown before the assignment below
        ' still returns the default.
        GetKey = DefVal
        Try
            Dim rKey As RegistryKey
            ' A read opens the key read-only, so no write access to LocalMachine is needed and a
            ' missing key gives the default.
            rKey = Registry.LocalMachine.OpenSubKey(keyPath)
            ' OpenSubKey returns Nothing when the key does not exist, so this check leaves the
            ' default in place instead of throwing.
            If rKey IsNot Nothing Then
                ' GetValue yields Nothing when the value name is absent; the check after the Try
                ' turns that back into DefVal.
                GetKey = rKey.GetValue(SKey)
                rKey.Close()
            End If
        Catch ex As Exception
            AddToLog("Registry values. Get Registery key: " & SKey & " Problem : " & ex.Message, "DEBUG")
            my_Error = ex.Message
        End Try
        If IsNothing(GetKey) Then GetKey = DefVal

    End Function

    Public Property ADSyncEnabled() As Boolean
        Get
            my_Error = ""
            ADSyncEnabled = my_ADSyncEnabled
        End Get
        Set(ByVal value As Boolean)
            my_ADSyncEnabled = value
            SaveKey("ADSyncEnabled", value.ToString)
        End Set
    End Property

    Public ReadOnly Property ADUserID() As String
        Get
            my_Error = ""
            ADUserID = my_ADUserID
        End Get
    End Property

    Public ReadOnly Property ADPassword() As String
        Get
            my_Error = ""
            ADPassword = my_ADPassword
        End Get
    End Property

    ''' <summary>
    ''' Loading happens in the constructor, so each new instance reads the whole settings key, which
    ''' needs only read access. A failure partway through is logged by Refresh rather than raised,
    ''' and the fields not yet reached keep their initializers.
    ''' </summary>
    Public Sub New()

        Refresh()

    End Sub

    ''' <summary>
    ''' Removes the whole settings subtree, but the in-memory fields keep their current values until
    ''' Refresh. CATInstallationType sits one level up under Software\SyvaVex and is not removed.
    ''' Deleting a key that does not exist throws, and that error ends up in ErrorMessage.
    ''' </summary>
    Public Sub DeleteAll()
        my_Error = ""
        Try
            Registry.LocalMachine.DeleteSubKeyTree("Software\SyvaVex\Settings")
        Catch ex As Exception
            AddToLog("Registry values. DeleteAll Problem : " & ex.Message, "DEBUG")
            my_Error = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Derives SystemType from the current company key. The key is handed to a new clsCATKey and
    ''' Validate is called, then the Type that object reports is both cached and saved under
    ''' SystemType.
    ''' </summary>
    Private Sub SetSystemType()

        Dim cKey As New clsCATKey
        cKey.CATKey = my_CompanyCATKey
        cKey.Validate()
        my_SystemType = cKey.Type
        SaveKey("SystemType", my_SystemType)

    End Sub

    ''' <summary>
    ''' Encrypts both strings with one clsCryptoClass instance and saves them under AD123 and AD456;
    ''' the ADUserID and ADPassword fields are not changed. The result is False when encryption
    ''' throws. A failed registry write still returns True, because SaveKey catches its own errors,
    ''' and is visible only through ErrorMessage. The id is saved before the password is encrypted,
    ''' so a failure on the password can leave the new id stored alone.
    ''' </summary>
    Public Function SetADIDPW(ByVal id As String, ByVal pw As String) As Boolean
        SetADIDPW = False
        Try
            Dim cCrypt As New clsCryptoClass
            id = cCrypt.EncryptTripleDES(id)
            SaveKey("AD123", id)
            pw = cCrypt.EncryptTripleDES(pw)
            SaveKey("AD456", pw)
            SetADIDPW = True
        Catch ex As Exception
            AddToLog("Registry values. SetADIDPW Problem : " & ex.Message)
            my_Error = ex.Message
            SetADIDPW = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the encrypted pair under ADUserID and ADPassword, the two values Refresh decrypts
    ''' into the read-only ADUserID and ADPassword properties. The new credentials appear there only
    ''' after the next Refresh. The return value follows the same rule as SetADIDPW: registry
    ''' failures still return True and show only in ErrorMessage.
    ''' </summary>
    Public Function SetADRemoteIDPW(ByVal id As String, ByVal pw As String) As Boolean
        SetADRemoteIDPW = False
        Try
            Dim cCrypt As New clsCryptoClass
            id = cCrypt.EncryptTripleDES(id)
            SaveKey("ADUserID", id)
            pw = cCrypt.EncryptTripleDES(pw)
            SaveKey("ADPassword", pw)
            SetADRemoteIDPW = True
        Catch ex As Exception
            AddToLog("Registry values. SetADIDPW Problem : " & ex.Message, "DEBUG")
            my_Error = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Reads every persisted value in a fixed order inside one Try. The first exception, such as an
    ''' implicit cast of non-numeric text to an Integer field or a failed decryption, ends the
    ''' method, and fields after that point keep whatever they held before. Each GetKey clears
    ''' my_Error, and the Catch here does not set it, so after Refresh ErrorMessage reflects at most
    ''' the last GetKey error.
    ''' </summary>
    Public Sub Refresh()
        my_Error = ""
        Try
            'Read the Authentication Admin informations
            my_DefDSN = GetKey("DefDSN")
            my_Password = GetKey("Password")
            my_CompanyName = GetKey("CompanyName")
            my_CompanyAdmin = GetKey("CompanyAdmin")
            my_CompanyLogoPath = GetKey("CompanyLogoPath")
            my_CompanyCATKey = GetKey("CompanyCATKey")
            ' Val reads leading digits and ignores the rest, so "3abc" gives 3 and "abc" gives 0.
            ' The implicit casts used for the other Integer fields below throw on such text
            ' instead.
            my_DBType = Val(GetKey("DBType", "0"))
            my_UsingRadius = CovBoolean(GetKey("UsingRadius", "False"))
            my_UsingFixedPW = CovBoolean(GetKey("UsingFixedPW", "False"))
            my_RadiusLastSS = GetKey("RadiusLastSS")

            ' No default is passed, so a missing FirstTime value reaches CovBoolean as an empty
            ' string and loads as False, overriding the True initializer.
            my_FirstTime = CovBoolean(GetKey("FirstTime"))
            Dim sDate As String = GetKey("InstallationDate")
            ' DateValue drops the time of day the setter saved, so a reloaded InstallationDate
            ' always sits at midnight. Text that does not parse leaves the field at its previous
            ' value.
            If IsDate(sDate) Then my_InstallationDate = DateValue(sDate)

            my_RadiusAutoStart = CovBoolean(GetKey("RadiusAutoStart", "False"))
            my_AppAutoStart = CovBoolean(GetKey("AppAutoStart", "False"))


            my_RadiusMode = GetKey("RadiusMode", "Normal")

            ' The default here is an empty string, so when no SystemType value is stored the "SMB"
            ' initializer is replaced by empty text.
            my_SystemType = GetKey("SystemType") 'System - Full / SMB /Application

            'AD Synchronization
            my_ADSyncEnabled = CovBoolean(GetKey("ADSyncEnabled", "False"))
            my_ADSyncActive = CovBoolean(GetKey("ADSyncActive", "False"))
            my_ADPath = GetKey("ADPath")
            ' The string from GetKey is cast implicitly to Integer here and in the similar numeric
            ' reads below. "2" loads as 2, but non-numeric text throws and ends Refresh at that
            ' line.
            my_ADImportType = GetKey("ADImportType", "2")
            my_ADCreatLog = CovBoolean(GetKey("ADCreatLog", "False"))
            my_ADLogPath = GetKey("ADLogPath")
            my_ADScheduleType = GetKey("ADScheduleType", "0")
            my_ADSyncDay = GetKey("ADSyncDay", "0")
            ' Defaults to 12 when absent while the field initializer is 0, so a fresh instance
            ' reports 12 once Refresh has run.
            my_ADSyncTime = GetKey("ADSyncTime", "12")
            my_ADSyncPeriod = GetKey("ADSyncPeriod", "0")
            my_ADSyncEnabledOnly = CovBoolean(GetKey("ADSyncEnabledOnly", "False"))
            my_ADSyncUnLockedOnly = CovBoolean(GetKey("ADSyncUnLockedOnly", "False"))
            ' sDate is reused from the InstallationDate read. Unlike that read, CDate is used
            ' here, so the time part is kept.
            sDate = GetKey("ADLastSyncDate")
            ' CDate keeps both the date and the time saved by the setter.
            ' With no valid stored date, the field keeps Now from construction.
            If IsDate(sDate) Then my_ADLastSyncDate = CDate(sDate)
            my_ADSyncFromLastSync = CovBoolean(GetKey("ADSyncFromLastSync", "False"))
            my_ADUseAnotherID = CovBoolean(GetKey("ADUseAnotherID", "False"))
            my_ADDisableMissingIDS = CovBoolean(GetKey("ADDisableMissingIDS", "False"))
            my_ADRemoveMissing = CovBoolean(GetKey("ADRemoveMissing", "False"))
            my_ADExtendedLog = CovBoolean(GetKey("ADExtendedLog", "False"))
            my_ADGroupsFilter = GetKey("ADGroupsFilter")
            my_ADOUFilter = GetKey("ADOUFilter")
            my_ADLastGroupsFilter = GetKey("ADLastGroupsFilter")
            my_ADLastOUFilter = GetKey("ADLastOUFilter")

            ' These hold the encrypted text written by SetADRemoteIDPW until the block below
            ' decrypts them.
            my_ADUserID = GetKey("ADUserID")
            my_ADPassword = GetKey("ADPassword")

            ' Decryption runs only when a user ID is stored, and the password is decrypted with
            ' it. With no user ID, both fields keep the raw text just read. If decryption throws,
            ' Refresh stops here, and every setting read after this point keeps its earlier value.
            If my_ADUserID.Length > 0 Then
                Dim cCrypt As New clsCryptoClass
                my_ADUserID = cCrypt.DecryptTripleDES(my_ADUserID)
                my_ADPassword = cCrypt.DecryptTripleDES(my_ADPassword)
            End If

            my_RadiusLogInvalidID = CovBoolean(GetKey("RadiusLogInvalidID", "False"))

            'Application Settings
            my_MaxLoginTries = GetKey("MaxLoginTries", "0")

            my_EnableCATDeploymentServices = CovBoolean(GetKey("EnableCATDeploymentServices", "False"))

            my_EnableCATAPIServices = CovBoolean(GetKey("EnableCATAPIServices", "False"))

            my_CATASAPIServicesURL = GetKey("CATASAPIServicesURL")
            my_DeployedCATSiteName = GetKey("DeployedCATSiteName")

            my_OTPType = GetKey("OTPType", "0")
            my_OTPLength = GetKey("OTPLength", "6")

            ' Read from ClockGraceMinus and ClockGracePlus, the names the TimeGraceMinus and
            ' TimeGracePlus setters write, not the property names.
            my_TimeGraceMinus = GetKey("ClockGraceMinus", "3")
            my_TimeGracePlus = GetKey("ClockGracePlus", "3")

            my_EnableSMSServices = CovBoolean(GetKey("EnableSMSServices", "False"))
            my_SMSFeatureLicenseKey = GetKey("SMSFeatureLicenseKey")
            my_SentOTPValidTime = GetKey("SentOTPValidTime", "30")
            my_SentOTPMessage = GetKey("SentOTPMessage")

            my_SMSSendByEmailParameters = GetKey("SMSSendByEmailParameters")

            my_DownloadCATURL = GetKey("DownloadCATURL")

            my_ADAuthenticationEnabled = CovBoolean(GetKey("ADAuthenticationEnabled", "False"))
            my_ADAuthDomainPath = GetKey("ADAuthDomainPath")
            my_ADAuthSeparator = GetKey("ADAuthSeparator", "/")

            my_SystemVersion = GetKey("SystemVersion")
            my_DisableShowSD = CovBoolean(GetKey("DisableShowSD", "False"))
            my_EnableEmailServices = CovBoolean(GetKey("EnableEmailServices", "False"))
            my_DefaultDeploymentEmailTextIsHTML = CovBoolean(GetKey("DefaultDeploymentEmailTextIsHTML", "False"))
            my_AdminCopyEmail = GetKey("AdminCopyEmail")
            my_FromEmail = GetKey("FromEmail")
            my_SMTPHost = GetKey("SMTPHost")
            my_SMTPUserID = GetKey("SMTPUserID")
            my_SMTPPassword = GetKey("SMTPPassword")
            my_DefaultDeploymentEmailFileLocation = GetKey("DefaultDeploymentEmailFileLocation")
            my_DefaultDeploymentSMSMessage = GetKey("DefaultDeploymentSMSMessage")
            my_DefaultDeploymentEmailSubject = GetKey("DefaultDeploymentEmailSubject")
            my_DeployedTokenIsValidFor = GetKey("DeployedTokenIsValidFor", "24")
            my_RadiusLogFilePath = GetKey("RadiusLogFilePath")
            ' Read from RadiusAuthPort, the name the RadiusPort setter writes, with "1812"
            ' matching the field initializer.
            my_RadiusAuthPort = GetKey("RadiusAuthPort", "1812")
            my_ExpDateNotice = GetKey("ExpDateNotice", "45")
            my_HideOTPText = GetKey("HideOTPText", "TRUE")

            ' The default is passed as the text "True", so CovBoolean yields True when the value
            ' is absent, matching the field initializer.
            my_ResetSDWhenViewed = CovBoolean(GetKey("ResetSDWhenViewed", "True"))
            ' Read from the parent key Software\SyvaVex, not from Settings, and never written by
            ' this class.
            my_CATInstallationType = GetKey("CATInstallationType", "Full", "Software\SyvaVex")
            my_UseADForSMSOnly = CovBoolean(GetKey("UseADForSMSOnly", "False"))
            my_EnableUsingASP = CovBoolean(GetKey("EnableUsingASP", "False"))
            my_UsingASPParameters = GetKey("UsingASPParameters")
            my_UsingASPURL = GetKey("UsingASPURL")

            my_SendingSMSUseASP = CovBoolean(GetKey("SendingSMSUseASP", "False"))
            my_SendingSMSUseEmail = CovBoolean(GetKey("SendingSMSUseEmail", "False"))
            my_EnableSendOTPService = CovBoolean(GetKey("EnableSendOTPService", "False"))
            my_SendOTPUseASP = CovBoolean(GetKey("SendOTPUseASP", "False"))
            my_SendOTPUseEmail = CovBoolean(GetKey("SendOTPUseEmail", "False"))
            my_SendOTPUseSMS = CovBoolean(GetKey("SendOTPUseSMS", "False"))
            ' Read with an empty default; the DebugModeFileLocation getter then supplies the path
            ' next to the executable on its first read.
            my_DebugModeFileLocation = GetKey("DebugModeFileLocation")
        Catch ex As Exception
            ' The error is logged but not kept in my_Error, and no exception reaches the caller or
            ' the constructor.
            AddToLog("Error trying to read Registry values. Reason: " & ex.Message)
            Exit Sub

        End Try

    End Sub
End Class
