' Keeps the application's settings in memory and mirrors each one to a named value under one fixed
' subkey of HKEY_LOCAL_MACHINE. The constructor calls Refresh, which reads every value through
' GetKey and converts it. Each property setter assigns its field and then writes the new value
' back through SaveKey, while getters return the cached field without reading the registry;
' ADSyncNow is the one exception. Booleans are stored as the text "True" or "False" and read back
' through CovBoolean, and two pairs of credential values are decrypted on load. The shared
' my_Error field holds the message from the most recent failed registry call, and most getters and
' every helper clear it.
Imports Microsoft.Win32


Friend Class cAppRegistry
    ''' <summary>
    ''' Holds the last exception message from SaveKey, GetKey or DeleteAll, or an empty string. Most
    ''' getters and every helper reset it first, so ErrorMessage must be read straight after the
    ''' operation whose outcome matters.
    ''' </summary>
    Private my_Error As String
    Private my_DefDSN As String
    Private my_Password As String
    Private my_CompanyName As String
    Private my_CompanyAdmin As String
    Private my_CompanyLogoPath As String
    Private my_CompanyCATKey As String
    Private my_DBType As Integer = 0
    Private my_UsingRadius As Boolean = False
    Private my_UsingFixedPW As Boolean = False
    ''' <summary>
    ''' If the registry has no value for this, Refresh overwrites the initializer with an empty
    ''' string, so this literal only lasts until the constructor runs.
    ''' </summary>
    Private my_RadiusPATH As String = "C:\SyvaVex\CATManagementSystem\RADIUS"
    ''' <summary>
    ''' Refresh passes this field's current value as the default, so unlike most initializers this
    ''' one survives when no port is stored.
    ''' </summary>
    Private my_RadiusDefaultPort As String = "1812"
    Private my_RadiusLastSS As String
    ''' <summary>
    ''' Starts as True, but Refresh sets it to False when the registry lacks the value, because
    ''' CovBoolean turns the empty default into False.
    ''' </summary>
    Private my_FirstTime As Boolean = True
    Private my_InstallationDate As Date
    Private my_RadiusAutoStart As Boolean = False
    Private my_AppAutoStart As Boolean = False
    ''' <summary>
    ''' Like SystemType below, this is replaced by an empty string on Refresh when no value is
    ''' stored.
    ''' </summary>
    Private my_RadiusMode As String = "Normal"
    Private my_SystemType As String = "SMB"
    Private my_ExpDateNotice As Integer = 45
    Private my_ADSyncEnabled As Boolean = False
    Private my_ADSyncActive As Boolean = False
    Private my_ADPath As String = ""
    Private my_ADImportType As Integer = 0
    Private my_ADCreatLog As Boolean = False
    Private my_ADLogPath As String = ""
    Private my_ADScheduleType As Integer = 0
    Private my_ADSyncDay As Integer = 0
    Private my_ADSyncTime As Integer = 0
    Private my_ADSyncPeriod As Integer = 0
    Private my_ADLastSyncDate As Date
    Private my_ADID As String = ""
    Private my_ADPW As String = ""
    Private my_ADSyncEnabledOnly As Boolean = False
    Private my_ADSyncUnLockedOnly As Boolean = False
    Private my_ADSyncNow As Boolean = False
    Private my_ADSyncFromLastSync As Boolean = False
    Private my_ADUseAnotherID As Boolean = False
    Private my_ADUserID As String = ""
    Private my_ADPassword As String = ""
    Private my_ADDisableMissingIDS As Boolean = False
    Private my_ADGroupsFilter As String = ""
    Private my_ADOUFilter As String
    Private my_ADExtendedLog As Boolean = False
    Private my_ADFirstSync As Boolean = True
    Private my_ADRemoveMissing As Boolean = False
    Private my_SystemVersion As String = ""
    ''' <summary>
    ''' This class never reads or writes this value to the registry, so the initializer is its only
    ''' source.
    ''' </summary>
    Private my_DefaultPassword As String = "NoPassword"

    Public ReadOnly Property DefaultPassword As String
        Get
            Return my_DefaultPassword
        End Get
    End Property

    Public ReadOnly Property SystemVersion As String
        Get
            Return my_SystemVersion
        End Get
    End Property

    Public Property ADRemoveMissing As Boolean
        Get
            my_Error = ""
            Return my_ADRemoveMissing
        End Get
        Set(ByVal Value As Boolean)
            my_ADRemoveMissing = Value
            SaveKey("ADRemoveMissing", Value.ToString())
        End Set
    End Property

    Public Property ADFirstSync As Boolean
        Get
            my_Error = ""
            Return my_ADFirstSync
        End Get
        Set(ByVal Value As Boolean)
            my_ADFirstSync = Value
            SaveKey("ADFirstSync", Value.ToString())
        End Set
    End Property

    Public Property ADGroupsFilter As String
        Get
            my_Error = ""
            Return my_ADGroupsFilter
        End Get
        Set(ByVal Value As String)
            my_ADGroupsFilter = Value
            SaveKey("ADGroupsFilter", Value)
        End Set
    End Property

    Public Property ADOUFilter As String
        Get
            my_Error = ""
            Return my_ADOUFilter
        End Get
        Set(ByVal Value As String)
            my_ADOUFilter = Value
            SaveKey("ADOUFilter", Value)
        End Set
    End Property

    Public Property ADExtendedLog As Boolean
        Get
            my_Error = ""
            Return my_ADExtendedLog
        End Get
        Set(ByVal Value As Boolean)
            my_ADExtendedLog = Value
            SaveKey("ADExtendedLog", Value.ToString())
        End Set
    End Property

    Public Property ADDisableMissingIDS As Boolean
        Get
            my_Error = ""
            Return my_ADDisableMissingIDS
        End Get
        Set(ByVal Value As Boolean)
            my_ADDisableMissingIDS = Value
            SaveKey("ADDisableMissingIDS", Value.ToString())
        End Set
    End Property

    ''' <summary>
    ''' ADUseAnotherID, ADUserID and ADPassword have no setters and only reflect what Refresh
    ''' loaded. The last two are already decrypted whenever the stored ADUserID text was non-empty.
    ''' </summary>
    Public ReadOnly Property ADUseAnotherID As Boolean
        Get
            my_Error = ""
            Return my_ADUseAnotherID
        End Get
    End Property
    Public ReadOnly Property ADUserID As String
        Get
            my_Error = ""
            Return my_ADUserID
        End Get
    End Property
    Public ReadOnly Property ADPassword As String
        Get
            my_Error = ""
            Return my_ADPassword
        End Get
    End Property

    Public Property ADSyncFromLastSync As Boolean
        Get
            my_Error = ""
            Return my_ADSyncFromLastSync
        End Get
        Set(ByVal Value As Boolean)
            my_ADSyncFromLastSync = Value
            SaveKey("ADSyncFromLastSync", Value.ToString())
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other getters, this one reads the registry again on every access, so it sees a
    ''' value written by another instance or process. A missing value reads as False, and the GetKey
    ''' call also clears or sets my_Error.
    ''' </summary>
    Public Property ADSyncNow As Boolean
        Get
            my_ADSyncNow = CovBoolean(GetKey("ADSyncNow", "False"))
            Return my_ADSyncNow
        End Get
        Set(ByVal Value As Boolean)
            my_ADSyncNow = Value
            SaveKey("ADSyncNow", Value.ToString())
        End Set
    End Property
    Public Property ADSyncEnabledOnly As Boolean
        Get
            my_Error = ""
            Return my_ADSyncEnabledOnly
        End Get
        Set(ByVal Value As Boolean)
            my_ADSyncEnabledOnly = Value
            SaveKey("ADSyncEnabledOnly", Value.ToString())
        End Set
    End Property
    Public Property ADSyncUnLockedOnly As Boolean
        Get
            my_Error = ""
            Return my_ADSyncUnLockedOnly
        End Get
        Set(ByVal Value As Boolean)
            my_ADSyncUnLockedOnly = Value
            SaveKey("ADSyncUnLockedOnly", Value.ToString())
        End Set
    End Property
    ''' <summary>
    ''' ADpw and ADID return the values decrypted in Refresh. Unlike most getters, they leave
    ''' my_Error as it is.
    ''' </summary>
    Public ReadOnly Property ADpw As String
        Get
            Return my_ADPW
        End Get

    End Property

    Public ReadOnly Property ADID As String
        Get
            Return my_ADID
        End Get
    End Property
    Public Property ADLastSyncDate As Date
        Get
            my_Error = ""
            Return my_ADLastSyncDate
        End Get
        Set(ByVal Value As Date)
            my_ADLastSyncDate = Value
            ' Date.ToString follows the current culture, and Refresh parses the text back with
            ' IsDate and DateValue, so the round trip relies on both sides using the same culture.
            ' Refresh also discards the stored value while ADFirstSync is True.
            SaveKey("ADLastSyncDate", Value.ToString())
        End Set
    End Property

    Public Property ADSyncPeriod As Integer
        Get
            my_Error = ""
            Return my_ADSyncPeriod
        End Get
        Set(ByVal Value As Integer)
            my_ADSyncPeriod = Value
            ' The Integer is converted implicitly to its decimal text, so 30 is stored as the
            ' string value "30". Refresh converts that text back when it loads.
            SaveKey("ADSyncPeriod", Value)
        End Set
    End Property
    Public Property ADSyncTime As Integer
        Get
            my_Error = ""
            Return my_ADSyncTime
        End Get
        Set(ByVal Value As Integer)
            my_ADSyncTime = Value
            SaveKey("ADSyncTime", Value)
        End Set
    End Property
    Public Property ADSyncDay As Integer
        Get
            my_Error = ""
            Return my_ADSyncDay
        End Get
        Set(ByVal Value As Integer)
            my_ADSyncDay = Value
            SaveKey("ADSyncDay", Value)
        End Set
    End Property
    Public Property ADScheduleType As Integer
        Get
            my_Error = ""
            Return my_ADScheduleType
        End Get
        Set(ByVal Value As Integer)
            my_ADScheduleType = Value
            SaveKey("ADScheduleType", Value)
        End Set
    End Property
    Public Property ADImportType As Integer
        Get
            my_Error = ""
            Return my_ADImportType
        End Get
        Set(ByVal Value As Integer)
            my_ADImportType = Value
            SaveKey("ADImportType", Value)
        End Set
    End Property

    Public Property ADSyncActive As Boolean
        Get
            my_Error = ""
            Return my_ADSyncActive
        End Get
        Set(ByVal Value As Boolean)
            my_ADSyncActive = Value
            SaveKey("ADSyncActive", Value.ToString())
        End Set
    End Property

    Public Property ADCreatLog As Boolean
        Get
            my_Error = ""
            Return my_ADCreatLog
        End Get
        Set(ByVal Value As Boolean)
            my_ADCreatLog = Value
            SaveKey("ADCreatLog", Value.ToString())
        End Set
    End Property
    Public Property ADPath As String
        Get
            my_Error = ""
            Return my_ADPath
        End Get
        Set(ByVal Value As String)
            my_ADPath = Value
            SaveKey("ADPath", Value)
        End Set
    End Property

    Public Property ADLogPath As String
        Get
            my_Error = ""
            Return my_ADLogPath
        End Get
        Set(ByVal Value As String)
            my_ADLogPath = Value
            SaveKey("ADLogPath", Value)
        End Set
    End Property

    Public ReadOnly Property SystemType As String
        Get
            my_Error = ""
            Return my_SystemType
        End Get
    End Property

    Public Property RadiusDefaultPort As String
        Get
            my_Error = ""
            Return my_RadiusDefaultPort
        End Get
        Set(ByVal value As String)
            my_RadiusDefaultPort = value
            SaveKey("RadiusDefaultPort", value)
        End Set
    End Property

    Public Property ExpDateNotice As Integer
        Get
            my_Error = ""
            Return my_ExpDateNotice
        End Get
        Set(ByVal value As Integer)
            my_ExpDateNotice = value
            SaveKey("ExpDateNotice", value)
        End Set
    End Property

    Public Property DefDSN As String
        Get
            my_Error = ""
            Return my_DefDSN
        End Get
        Set(ByVal value As String)
            my_DefDSN = value
            SaveKey("DefDSN", value)
        End Set
    End Property

    ''' <summary>
    ''' Empty after any successful registry helper call and after reading most other properties, so
    ''' it only reports a failure when read right away.
    ''' </summary>
    Public ReadOnly Property ErrorMessage As String
        Get
            Return my_Error
        End Get
    End Property

    Public Property Password As String
        Get
            my_Error = ""
            Return my_Password
        End Get
        Set(ByVal value As String)
            my_Password = value
            SaveKey("Password", value)
        End Set
    End Property
    Public Property RadiusMode As String
        Get
            my_Error = ""
            Return my_RadiusMode
        End Get
        Set(ByVal value As String)
            my_RadiusMode = value
            SaveKey("RadiusMode", value)
        End Set
    End Property
    Public Property CompanyName As String
        Get
            my_Error = ""
            Return my_CompanyName
        End Get
        Set(ByVal value As String)
            my_CompanyName = value
            SaveKey("CompanyName", value)
        End Set
    End Property

    Public Property CompanyAdmin As String
        Get
            my_Error = ""
            Return my_CompanyAdmin
        End Get
        Set(ByVal value As String)
            my_CompanyAdmin = value
            SaveKey("CompanyAdmin", value)
        End Set
    End Property

    Public Property CompanyLogoPath As String
        Get
            my_Error = ""
            Return my_CompanyLogoPath
        End Get
        Set(ByVal value As String)
            my_CompanyLogoPath = value
            SaveKey("CompanyLogoPath", value)
        End Set
    End Property
    Public ReadOnly Property CompanyCATKey As String
        Get
            my_Error = ""
            Return my_CompanyCATKey
        End Get
    End Property
    Public Property DBType As Integer
        Get
            my_Error = ""
            Return my_DBType
        End Get
        Set(ByVal value As Integer)
            my_DBType = value
            SaveKey("DBType", value.ToString())
        End Set
    End Property
    Public Property UsingRadius As Boolean
        Get
            my_Error = ""
            Return my_UsingRadius
        End Get
        Set(ByVal value As Boolean)
            my_UsingRadius = value
            SaveKey("UsingRadius", value.ToString())
        End Set
    End Property
    ''' <summary>
    ''' A String over a Boolean field. Get yields "True" or "False". Set needs text that VB can
    ''' convert to Boolean, and it saves the converted value as "True" or "False".
    ''' </summary>
    Public Property UsingFixedPW As String
        Get
            my_Error = ""
            Return my_UsingFixedPW
        End Get
        Set(ByVal value As String)
            ' The CBool conversion happens before SaveKey, so text that cannot be converted throws
            ' here and neither the field nor the registry changes.
            my_UsingFixedPW = value
            SaveKey("UsingFixedPW", my_UsingFixedPW.ToString())
        End Set
    End Property
    Public Property RadiusPATH As String
        Get
            my_Error = ""
            Return my_RadiusPATH
        End Get
        Set(ByVal value As String)
            my_RadiusPATH = value
            SaveKey("RadiusPATH", value)
        End Set
    End Property
    Public Property RadiusLastSS As String
        Get
            my_Error = ""
            Return my_RadiusLastSS
        End Get
        Set(ByVal value As String)
            my_RadiusLastSS = value
            SaveKey("RadiusLastSS", value)
        End Set
    End Property

    Public Property FirstTime As Boolean
        Get
            my_Error = ""
            Return my_FirstTime
        End Get
        Set(ByVal value As Boolean)
            my_FirstTime = value
            SaveKey("FirstTime", value.ToString)
        End Set
    End Property

    Public Property InstallationDate As Date
        Get
            my_Error = ""
            Return my_InstallationDate
        End Get
        Set(ByVal value As Date)
            my_InstallationDate = value
            SaveKey("InstallationDate", value.ToString())
        End Set
    End Property


    Public Property RadiusAutoStart As Boolean
        Get
            my_Error = ""
            Return my_RadiusAutoStart
        End Get
        Set(ByVal value As Boolean)
            my_RadiusAutoStart = value
            SaveKey("RadiusAutoStart", value.ToString())
        End Set
    End Property

    Public Property AppAutoStart As Boolean
        Get
            my_Error = ""
            Return my_AppAutoStart
        End Get
        Set(ByVal value As Boolean)
            my_AppAutoStart = value
            SaveKey("AppAutoStart", value.ToString())
        End Set
    End Property


    ''' <summary>
    ''' Opens the settings subkey for writing, creating it if absent, and stores Value as a string
    ''' value named SKey. Failures, such as missing rights to HKEY_LOCAL_MACHINE, are caught, logged
    ''' and left in my_Error rather than thrown. Callers therefore see no exception, and the field
    ''' they already assigned keeps the new value even though the registry does not.
    ''' </summary>
    Private Sub SaveKey(ByVal SKey As String, ByVal Value As String)
        Dim AppAuth As RegistryKey = Nothing
        my_Error = ""

        Try
            AppAuth = Registry.LocalMachine.CreateSubKey("Software\SyvaVex\Settings", RegistryKeyPermissionCheck.Default)
            AppAuth.SetValue(SKey, Value)
        Catch ex As Exception
            ADSyncGlobal.AddToLog("Registry values. Save to Registery key: " & SKey & " Problem : " & ex.Message, False)
            my_Error = ex.Message
        Finally
            ' Closes the handle whether or not the write failed. AppAuth stays Nothing when
            ' CreateSubKey itself threw, which this check allows for.
            If AppAuth IsNot Nothing Then AppAuth.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Only a case-insensitive "TRUE" gives True, so "true", "True" and "TRUE" all map to True.
    ''' "1", "yes", "" and any other text map to False, which matches the "True" or "False" that
    ''' Boolean.ToString writes in the setters.
    ''' </summary>
    Private Function CovBoolean(ByVal val As String) As Boolean
        Dim RetVal As Boolean
        Dim ret As String
        RetVal = False

        ret = UCase(val)
        Select Case ret
            Case "TRUE"
                RetVal = True
            Case Else
                RetVal = False
        End Select
        Return RetVal
    End Function

    ''' <summary>
    ''' Returns the named value as text, or DefVal when the value is missing or the read fails.
    ''' CreateSubKey is used here for reading too, so the subkey is created if it does not yet
    ''' exist. For example, GetKey("ADSyncTime", "12") with nothing stored returns "12".
    ''' </summary>
    Private Function GetKey(ByVal SKey As String, Optional ByVal DefVal As String = "") As String
        Dim AppAuth As RegistryKey
        Dim KeyVal As String
        my_Error = ""

        KeyVal = DefVal
        Try
            AppAuth = Registry.LocalMachine.CreateSubKey("Software\SyvaVex\Settings", RegistryKeyPermissionCheck.Default)
            ' GetValue returns Nothing for a name that does not exist, and the String assignment
            ' relies on VB's implicit conversion of the Object result. If an exception skips this
            ' line, KeyVal still holds DefVal.
            KeyVal = AppAuth.GetValue(SKey)
            AppAuth.Close()
        Catch ex As Exception
            ADSyncGlobal.AddToLog("Registry values. Get Registery key: " & SKey & " Problem : " & ex.Message, False)
            my_Error = ex.Message
        End Try
        If IsNothing(KeyVal) Then
            KeyVal = DefVal

        End If
        Return KeyVal
    End Function

    Public Property ADSyncEnabled As Boolean
        Get
            my_Error = ""
            Return my_ADSyncEnabled
        End Get
        Set(ByVal Value As Boolean)
            my_ADSyncEnabled = Value
            SaveKey("ADSyncEnabled", Value.ToString())
        End Set
    End Property


    ''' <summary>
    ''' Removes the whole settings subkey and everything under it. The cached fields are untouched,
    ''' so properties return the old values until Refresh runs. If the subkey is already gone, the
    ''' exception is caught, logged and stored in my_Error.
    ''' </summary>
    Public Sub DeleteAll()
        my_Error = ""

        Try
            Registry.LocalMachine.DeleteSubKeyTree("Software\SyvaVex\Settings")
        Catch ex As Exception
            ADSyncGlobal.AddToLog("Registry values. DeleteAll Problem : " & ex.Message, False)
            my_Error = ex.Message
        End Try

    End Sub


    ''' <summary>
    ''' Reloads every field from the registry in one pass inside a single Try. An exception part way
    ''' through, such as non-numeric text assigned to an Integer field, stops loading at that point.
    ''' Fields before it hold new values and fields after it keep their old ones, and this Catch
    ''' only logs.
    ''' </summary>
    Public Sub Refresh()
        Dim d As String

        my_Error = ""
        Try
            my_DefDSN = GetKey("DefDSN", "")
            my_Password = GetKey("Password", "")
            my_CompanyName = GetKey("CompanyName", "")
            my_CompanyAdmin = GetKey("CompanyAdmin", "")
            my_CompanyLogoPath = GetKey("CompanyLogoPath", "")
            my_CompanyCATKey = GetKey("CompanyCATKey", "")
            ' Val reads leading digits and gives 0 for non-numeric text, so "3x" becomes 3 and
            ' "abc" becomes 0. This line therefore never stops the load, unlike the Integer fields
            ' further down that use implicit conversion.
            my_DBType = Val(GetKey("DBType", "0"))
            my_UsingRadius = CovBoolean(GetKey("UsingRadius", ""))
            my_UsingFixedPW = CovBoolean(GetKey("UsingFixedPW", ""))
            my_RadiusPATH = GetKey("RadiusPATH", "")
            my_RadiusLastSS = GetKey("RadiusLastSS", "")
            my_RadiusDefaultPort = GetKey("RadiusDefaultPort", my_RadiusDefaultPort)
            my_FirstTime = CovBoolean(GetKey("FirstTime", ""))
            my_RadiusAutoStart = CovBoolean(GetKey("RadiusAutoStart", ""))
            my_AppAutoStart = CovBoolean(GetKey("AppAutoStart", ""))
            my_RadiusMode = GetKey("RadiusMode", "")
            my_SystemType = GetKey("SystemType", "")

            my_ADSyncEnabled = CovBoolean(GetKey("ADSyncEnabled", "False"))
            my_ADSyncActive = CovBoolean(GetKey("ADSyncActive", "False"))
            my_ADPath = GetKey("ADPath", "")
            ' An implicit String-to-Integer conversion turns a stored "7" into 7. Text that is not
            ' a number throws and ends Refresh at this line.
            my_ADImportType = GetKey("ADImportType", "0")
            my_ADCreatLog = CovBoolean(GetKey("ADCreatLog", "False"))
            my_ADLogPath = GetKey("ADLogPath", "")
            my_ADScheduleType = GetKey("ADScheduleType", "0")
            my_ADSyncDay = GetKey("ADSyncDay", "0")
            ' When no sync time is stored, the default text "12" gives 12 rather than the field's
            ' initializer of 0.
            my_ADSyncTime = GetKey("ADSyncTime", "12")
            my_ADSyncPeriod = GetKey("ADSyncPeriod", "0")
            ' The stored texts named AD123 and AD456 are passed to DecryptTripleDES below only
            ' when the first is non-empty. ADID and ADpw then return the results.
            my_ADID = GetKey("AD123", "")
            my_ADPW = GetKey("AD456", "")

            Dim l_CryptoClass As CryptoClass

            ' Only the ID is tested: the password text is decrypted along with it. Both stay empty
            ' strings when no ID is stored.
            If my_ADID.Length > 0 Then
                l_CryptoClass = New CryptoClass()
                my_ADID = l_CryptoClass.DecryptTripleDES(my_ADID)
                my_ADPW = l_CryptoClass.DecryptTripleDES(my_ADPW)
            End If

            my_ADSyncEnabledOnly = CovBoolean(GetKey("ADSyncEnabledOnly", "False"))
            my_ADSyncUnLockedOnly = CovBoolean(GetKey("ADSyncUnLockedOnly", "False"))
            my_ADFirstSync = CovBoolean(GetKey("ADFirstSync", "True"))

            ' IsDate guards the parse. DateValue and TimeValue split the stored text into its date
            ' and time parts, and & joins them as text that VB converts back to a Date, so a
            ' stored date D with time 14:30:00 comes back as D at 14:30:00. A parse failure is
            ' logged and the previous value is kept.
            d = GetKey("ADLastSyncDate", "")
            If IsDate(d) Then
                Try
                    my_ADLastSyncDate = DateValue(d) & " " & TimeValue(d)
                Catch ex As Exception
                    ADSyncGlobal.AddToLog("Had a prblem loading ADLastSyncDate. " & ex.Message, False)
                End Try
            End If
            ' While ADFirstSync is True, this replaces whatever was loaded above, whether or not
            ' the stored text was a valid date.
            If my_ADFirstSync = True Then
                my_ADLastSyncDate = DateValue("01/01/2000")
            End If
            my_ADSyncFromLastSync = CovBoolean(GetKey("ADSyncFromLastSync", "False"))
            my_ADUseAnotherID = CovBoolean(GetKey("ADUseAnotherID", "False"))
            my_ADUserID = GetKey("ADUserID", "")
            my_ADPassword = GetKey("ADPassword", "")
            ' Uses the same rule as the other credential pair: the user ID and password are
            ' decrypted only when the stored user ID text is non-empty.
            If my_ADUserID.Length > 0 Then
                l_CryptoClass = New CryptoClass()
                my_ADUserID = l_CryptoClass.DecryptTripleDES(my_ADUserID)
                my_ADPassword = l_CryptoClass.DecryptTripleDES(my_ADPassword)
            End If

            my_ADDisableMissingIDS = CovBoolean(GetKey("ADDisableMissingIDS", "False"))
            my_ADRemoveMissing = CovBoolean(GetKey("ADRemoveMissing", "False"))
            my_ADExtendedLog = CovBoolean(GetKey("ADExtendedLog", "False"))
            my_ADGroupsFilter = GetKey("ADGroupsFilter", "")
            my_ADOUFilter = GetKey("ADOUFilter", "")

            my_SystemVersion = GetKey("SystemVersion", "")


            ' A missing or unparsable installation date, or one whose year is below the floor in
            ' the code, is replaced by the same fixed date. After Refresh, InstallationDate is
            ' never earlier than that date.
            d = GetKey("InstallationDate", "")

            If IsDate(d) Then
                my_InstallationDate = DateValue(d) & " " & TimeValue(d)
                If my_InstallationDate.Year < 2007 Then
                    my_InstallationDate = DateValue("01/01/2007")
                End If
            Else
                my_InstallationDate = DateValue("01/01/2007")
            End If

        Catch ex As Exception
            ADSyncGlobal.AddToLog("Error trying to read Registry values. Reason: " & ex.Message, False)
        End Try


    End Sub


    ''' <summary>
    ''' Loading happens at construction, so a new instance already holds the registry's current
    ''' values. Call Refresh later to pick up changes made elsewhere.
    ''' </summary>
    Public Sub New()
        Refresh()
    End Sub
End Class
