Imports Microsoft.Win32

' The AD sync service against the directory stand-in (stubs/ldap: 127.0.0.1:389, domain example.com, seed.ldif)
' and a database of its own (TestEnv). The service's types are Friend, so they are reached by reflection.
<Collection("directory")>
Public Class ADSyncTests

    Private Shared ReadOnly SyncAsm As Assembly = Assembly.Load("CATADSync")
    Private Shared ReadOnly SyncGlobal As Type = SyncAsm.GetType("CATADSync.ADSyncGlobal", True)

    ' Each test: an initialized database holding only root, the console's saved AD Auto Sync settings, an empty log.
    Public Sub New()
        TestEnv.Reset()
        SetReg("DefDSN", DSN, "DBType", "2", "CompanyCATKey", "", "ADSyncEnabled", "True", "ADSyncActive", "True",
               "ADPath", ADPath, "ADCreatLog", "True", "ADLogPath", LogPath, "ADExtendedLog", "True", "ADImportType", "2",
               "ADFirstSync", "True")
        ConsoleSettings().SetADIDPW("root", RootPW)
    End Sub

    <Fact>
    Public Sub SyncAddsTheDirectoryUsersAndUpdatesExistingOnes()
        Sql("INSERT INTO Users (LoginName, FullName, CreationDate, Enabled) VALUES (?, ?, ?, 1)", "adsnwhite", "Old Name", Now)

        RunSync()

        Assert.Equal({"adsadmin", "adsjsmith", "adskjones", "adslbrown", "adsmgreen", "adsnwhite", "adsoblack", "root"}, Logins())
        Dim john As DataRow = UserRow("adsjsmith")
        Assert.Equal("John Smith", john("FullName"))
        Assert.Equal("adsjsmith@example.com", john("Email"))
        Assert.Equal("15550101", john("SMSNumber"))         ' +1-0555 0101 as the console's import writes it
        Assert.Equal("Sales", john("OrgUnit"))
        Assert.Equal("Domain Users", john("ADGroup"))       ' primaryGroupID 513 is Domain Users' primaryGroupToken
        Assert.Equal(1L, john("Enabled"))
        Assert.Equal(2, john("UserAuthLevel"))
        Assert.Equal(0L, UserRow("adskjones")("Enabled"))  ' disabled in the directory
        Dim mary As DataRow = UserRow("adsmgreen")          ' member of CATADMINISTRATORS
        Assert.Equal(0, mary("UserAuthLevel"))
        Assert.Equal(1L, mary("Administrator"))
        Dim nick As DataRow = UserRow("adsnwhite")          ' member of CATSUPPORT, already an identity
        Assert.Equal("Nick White", nick("FullName"))
        Assert.Equal(1, nick("UserAuthLevel"))
        Dim olga As DataRow = UserRow("adsoblack")          ' nested OU, primary group CATUsers, no memberOf
        Assert.Equal("QA", olga("OrgUnit"))
        Assert.Equal("CATUsers", olga("ADGroup"))
        Assert.Equal("05550106", olga("SMSNumber"))
        Assert.Equal(1L, UserRow("root")("Enabled"))
        Dim log As String = File.ReadAllText(LogPath)
        Assert.Contains("User add: adsjsmith successfuly by AD connector.", log)
        Assert.Contains("User adsnwhite updated successfuly by AD connector.", log)
        Assert.Contains(">> 7 Identities were added/updated", log)
    End Sub

    <Fact>
    Public Sub FiltersKeepTheChosenUnitsGroupsAndAccountStates()
        ' Organizational unit, enabled only: Leo Brown is locked but enabled.
        SetReg("ADOUFilter", "Sales;", "ADSyncEnabledOnly", "True")
        Assert.Equal({"adsjsmith", "adslbrown"}, SyncedLogins())
        ' ... and unlocked only.
        SetReg("ADSyncUnLockedOnly", "True")
        Assert.Equal({"adsjsmith"}, SyncedLogins())

        ' A group as the console's AD tree writes it: members by memberOf, and those whose primary group it is.
        SetReg("ADOUFilter", "", "ADSyncEnabledOnly", "False", "ADSyncUnLockedOnly", "False", "ADGroupsFilter",
               "(&(objectCategory=Person)(objectClass=user)(|(memberOf=CN=CATUsers,OU=Groups,DC=example,DC=com)(primaryGroupID=1103)))")
        Assert.Equal({"adsjsmith", "adskjones", "adslbrown", "adsoblack"}, SyncedLogins())
        Assert.Equal("CATUsers", UserRow("adsjsmith")("ADGroup"))   ' the selected group replaces the primary group
    End Sub

    <Fact>
    Public Sub IdentitiesGoneFromTheDirectoryAreDisabledOrDeleted()
        Sql("INSERT INTO Users (LoginName, FullName, CreationDate, Enabled) VALUES (?, ?, ?, 1)", "adsgone", "Gone User", Now)
        RunSync()
        Assert.Equal(0L, UserRow("adsgone")("Enabled"))
        Assert.Equal(1L, UserRow("root")("Enabled"))
        Assert.Contains("adsgone Identity Disabled by AD connector", Events())

        SetReg("ADRemoveMissing", "True")
        RunSync()
        Assert.DoesNotContain("adsgone", Logins())
        Assert.Contains("root", Logins())
        Assert.Contains("adsgone Identity Deleted by AD connector", Events())

        ' Import type 0 (new identities only) leaves the missing ones alone.
        Sql("INSERT INTO Users (LoginName, FullName, CreationDate, Enabled) VALUES (?, ?, ?, 1)", "adsgone2", "Gone Too", Now)
        SetReg("ADImportType", "0")
        RunSync()
        Assert.Equal(1L, UserRow("adsgone2")("Enabled"))
    End Sub

    <Fact>
    Public Sub DirectoryBindWithAnotherIDIsAcceptedOrRefused()
        SetReg("ADUseAnotherID", "True")
        ConsoleSettings().SetADRemoteIDPW("adsadmin", "Secret123")
        Settings().Refresh()
        Dim rows As DataTable = NewService().GetUsers(ADPath)
        Assert.Equal(7, rows.Rows.Count)

        ConsoleSettings().SetADRemoteIDPW("adsadmin", "Wrong123")
        Settings().Refresh()
        rows = NewService().GetUsers(ADPath)
        Assert.Equal(0, rows.Rows.Count)
        Assert.Contains("Failed to get the selected groups. Reason: Invalid Credentials", File.ReadAllText(LogPath))
    End Sub

    <Fact>
    Public Sub BadLicenceKeyStopsTheRun()
        SetReg("CompanyCATKey", "NOTAKEY", "ADSyncNow", "True")
        NewService().PerformSyncNow()
        Assert.Equal({"root"}, Logins())
        Assert.True(CBool(Settings().ADSyncNow))
        Assert.Contains("CAT Key is invalid: NOTAKEY", File.ReadAllText(LogPath))
    End Sub

    <Fact>
    Public Sub ScheduleGivesTheNextRun()
        Dim svc As Object = NewService()
        Dim last As Date = Now.AddMinutes(-5)
        SetReg("ADScheduleType", "3", "ADSyncPeriod", "15")             ' minutes
        Settings().Refresh()
        Assert.Equal(last.AddMinutes(15), NextSyncDate(svc, last))
        SetReg("ADScheduleType", "2", "ADSyncPeriod", "4")              ' hours: the period's index, one hour more
        Settings().Refresh()
        Assert.Equal(last.AddHours(5), NextSyncDate(svc, last))
        SetReg("ADScheduleType", "1", "ADSyncTime", "6")                ' daily: tomorrow at the hour
        Settings().Refresh()
        Assert.Equal(Today.AddDays(1).AddHours(6), NextSyncDate(svc, last))
        SetReg("ADScheduleType", "1", "ADSyncTime", "0")                ' daily, last run yesterday: due now
        Settings().Refresh()
        Assert.InRange(NextSyncDate(svc, Today.AddDays(-1)), Now.AddSeconds(-5), Now)
        SetReg("ADScheduleType", "0", "ADSyncDay", CStr((CInt(last.DayOfWeek) + 2) Mod 7))  ' weekly: the chosen day
        Settings().Refresh()
        Assert.Equal(last.AddDays(2), NextSyncDate(svc, last))
        SetReg("ADSyncDay", CStr(CInt(last.DayOfWeek)))                  ' weekly, run on the chosen day: a week on
        Settings().Refresh()
        Assert.Equal(last.AddDays(7), NextSyncDate(svc, last))
        SetReg("ADScheduleType", "3", "ADSyncPeriod", "1")              ' overdue: now
        Settings().Refresh()
        Assert.InRange(NextSyncDate(svc, last), Now.AddSeconds(-5), Now)
    End Sub

    ' A sync run behind the licence check, as PerformSyncNow goes on once the key is valid.
    Private Sub RunSync()
        Settings().Refresh()
        SyncGlobal.GetField("SCV").SetValue(Nothing, New CATSERVERDLL2Lib.Validator With {.DSN = DSN, .DBType = CATSERVERDLL2Lib.DBTypeEnum.MYSQL})
        Assert.True(CBool(SyncGlobal.GetMethod("StartAdminSession").Invoke(Nothing, Nothing)), "admin session with AD123/AD456")
        Dim svc As Object = NewService()
        svc.GetType().GetMethod("ADSync", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(svc, Nothing)
    End Sub

    ' The logins one run on an empty database adds.
    Private Function SyncedLogins() As String()
        Sql("DELETE FROM Users WHERE LoginName <> 'root'")
        RunSync()
        Return Logins().Where(Function(l) l <> "root").ToArray()
    End Function

    Private Shared Function NextSyncDate(ByVal svc As Object, ByVal last As Date) As Date
        Return CDate(svc.GetType().GetMethod("NextSyncDate", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(svc, New Object() {last}))
    End Function

    Private Shared Function NewService() As Object
        Return Activator.CreateInstance(SyncAsm.GetType("CATADSync.CATADSync", True))
    End Function

    Private Shared Function Settings() As Object
        Return SyncGlobal.GetField("MySettings").GetValue(Nothing)
    End Function

End Class
