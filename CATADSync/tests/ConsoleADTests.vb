' The console's AD screens against the same directory: Configure AD Auto Sync saves what the service reads,
' Import AD Users lists the directory's users through the tree's filters, Test AD Authentication binds.
' The console is loaded from the root bin folder, where the solution builds it; its forms need the X display.
<Collection("directory")>
Public Class ConsoleADTests

    Public Sub New()
        TestEnv.Reset()
        SetReg("DefDSN", TestEnv.DSN, "DBType", "2", "ADSyncEnabled", "True")
    End Sub

    <Fact>
    Public Sub AutoSyncSettingsSavedByTheConsoleAreWhatTheServiceReads()
        Dim saved As Object = ConsoleSettings()
        saved.ADPath = TestEnv.ADPath
        saved.ADOUFilter = "Sales;"
        saved.ADImportType = 2
        saved.ADUseAnotherID = True
        Assert.True(CBool(saved.SetADRemoteIDPW("adsadmin", "Secret123")))
        Assert.True(CBool(saved.SetADIDPW("root", TestEnv.RootPW)))     ' the logged-in administrator, on Save

        Dim syncGlobal As Type = Assembly.Load("CATADSync").GetType("CATADSync.ADSyncGlobal", True)
        Dim read As Object = syncGlobal.GetField("MySettings").GetValue(Nothing)
        read.Refresh()
        Assert.Equal(TestEnv.ADPath, read.ADPath)
        Assert.Equal("Sales;", read.ADOUFilter)
        Assert.Equal(2, read.ADImportType)
        Assert.True(CBool(read.ADUseAnotherID))
        Assert.Equal("adsadmin", read.ADUserID)
        Assert.Equal("Secret123", read.ADPassword)
        Assert.Equal("root", read.ADID)
        Assert.Equal(TestEnv.RootPW, read.ADpw)
    End Sub

    <Fact>
    Public Sub ImportADUsersListsTheUsersTheFiltersKeep()
        Dim ad As Type = ConsoleAsm.GetType("CATServerMS.clsADGlobals", True)
        ad.GetField("ADImportType").SetValue(Nothing, 2)
        ad.GetField("ADUserAnotherID").SetValue(Nothing, False)
        ad.GetField("ADUnlockedOnly").SetValue(Nothing, False)
        Dim getUsers As MethodInfo = ad.GetMethod("GetUsers")

        ad.GetField("ADEnabledOnly").SetValue(Nothing, True)
        Dim rows As DataTable = CType(getUsers.Invoke(Nothing, New Object() {0, TestEnv.ADPath, "", "Sales;"}), DataTable)
        Assert.Equal({"adsjsmith", "adslbrown"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("UserID"))).ToArray())
        Assert.Equal("15550101", rows.Rows(0)("Mobile"))
        Assert.Equal("Sales", rows.Rows(0)("OrganizationalUnit"))

        ad.GetField("ADEnabledOnly").SetValue(Nothing, False)
        rows = CType(getUsers.Invoke(Nothing, New Object() {0, TestEnv.ADPath,
            "(&(objectCategory=Person)(objectClass=user)(|(memberOf=CN=CATAdministrators,OU=Groups,DC=example,DC=com)(primaryGroupID=1101)))", ""}), DataTable)
        Assert.Equal({"adsadmin", "adsmgreen"}, rows.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("UserID"))).ToArray())
        Assert.Equal("0", rows.Rows(1)("UserAuthLevel"))                   ' CATADMINISTRATORS
        Assert.Equal("CATAdministrators", rows.Rows(1)("primaryGroupID"))
    End Sub

    <Fact>
    Public Sub TestADAuthenticationAcceptsOnlyTheRightPassword()
        Dim form As Object = Activator.CreateInstance(ConsoleAsm.GetType("CATServerMS.myConfigureAdditionalPW", True))
        Assert.True(CBool(form.ADAuthenticateUser(TestEnv.ADPath, "adsjsmith", "Secret123")))
        Assert.False(CBool(form.ADAuthenticateUser(TestEnv.ADPath, "adsjsmith", "Wrong123")))
        Assert.False(CBool(form.ADAuthenticateUser(TestEnv.ADPath, "adsjsmith", "")))                ' Mono binds anonymously
        Assert.False(CBool(form.ADAuthenticateUser(TestEnv.ADPath, "adskjones", "Secret123")))   ' disabled in the directory
    End Sub

End Class
