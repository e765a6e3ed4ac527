' The console's AD screens against the same directory: Configure AD Auto Sync saves what the service reads,
' Import AD Users lists the directory's users through the tree's filters and counts them in its tree, Test AD Authentication binds.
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

    ' The tree counts the users right under its root, and a group nested in one whose name starts with its own is no loop
    ' (CATSupportTeam > CATSupport > CATUsers).
    <Fact>
    Public Sub ADTreeCountsEveryUserOfItsRootAndNestedGroups()
        Dim failure As Exception = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                Try
                    Dim sales As Object = LoadTree("LDAP://127.0.0.1/OU=Sales,DC=example,DC=com").Nodes(0)
                    Assert.Equal(3, sales.NumOfUsersInNode)
                    Dim groups As TreeNode = LoadTree("LDAP://127.0.0.1/OU=Groups,DC=example,DC=com").Nodes(0)
                    Dim team As Object = groups.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "CATSupportTeam")
                    Assert.Equal(5, team.NumOfUsersInNode)
                    Assert.False(CBool(team.IsLooped))
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private Shared Function LoadTree(ByVal root As String) As TreeView
        Dim tree As TreeView = CType(Activator.CreateInstance(ConsoleAsm.GetType("CATServerMS.ADTreeView", True)), TreeView)
        Dim host As New Form
        host.Controls.Add(tree)
        host.Show()
        CObj(tree).LoadDirectoryObjectsAsync(root, "", "")
        Dim until As Date = Now.AddSeconds(30)
        While tree.Nodes.Count = 0 AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return tree
    End Function

    <Fact>
    Public Sub TestADAuthenticationAcceptsOnlyTheRightPassword()
        Dim form As Object = Activator.CreateInstance(ConsoleAsm.GetType("CATServerMS.myConfigureAdditionalPW", True))
        Assert.True(CBool(form.ADAuthenticateUser(TestEnv.ADPath, "adsjsmith", "Secret123")))
        Assert.False(CBool(form.ADAuthenticateUser(TestEnv.ADPath, "adsjsmith", "Wrong123")))
        Assert.False(CBool(form.ADAuthenticateUser(TestEnv.ADPath, "adsjsmith", "")))                ' Mono binds anonymously
        Assert.False(CBool(form.ADAuthenticateUser(TestEnv.ADPath, "adskjones", "Secret123")))   ' disabled in the directory
    End Sub

End Class
