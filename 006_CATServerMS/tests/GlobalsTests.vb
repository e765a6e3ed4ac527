Imports CATServerMS

''' <summary>The shared work of clsGlobals that the wizard, the login and the reset rest on.</summary>
<Collection("console")>
Public Class GlobalsTests

    <Fact>
    Public Sub GetDsnList_lists_the_system_data_sources_with_their_drivers()
        ' .ci/services.sh defines the system DSN CATDB in /etc/odbc.ini with the MariaDB driver.
        Dim list As DataTable = clsGlobals.GetDsnList(clsGlobals.DsnTypes.System)
        Dim row As DataRow = list.Select("DsnName = 'CATDB'").Single()
        Assert.Equal("MariaDB Unicode", row("DsnDescription"))
        ' The tests' own DSN is a user DSN, so it is not listed.
        Assert.Empty(list.Select("DsnName = '" & ConsoleEnv.Dsn & "'"))
    End Sub

    <Fact>
    Public Sub StartAdminSession_opens_a_session_for_the_right_password_only()
        ConsoleEnv.Initialized("Adm#1")
        clsGlobals.globaladms = Nothing
        clsGlobals.AdminID = "root"
        clsGlobals.AdminPW = "Adm#2"
        Assert.False(clsGlobals.StartAdminSession())
        Assert.Null(clsGlobals.globaladms)

        clsGlobals.AdminPW = "Adm#1"
        Assert.True(clsGlobals.StartAdminSession())
        Assert.NotNull(clsGlobals.globaladms)
        Assert.Equal(CInt(ConsoleEnv.Scalar("SELECT UserID FROM Users WHERE LoginName = 'root'")), clsGlobals.AdminIDNum)
        ' The session serves the engine's admin calls.
        Assert.Equal(0, clsGlobals.SCV.CreateUser(clsGlobals.globaladms, "t006user", "Test User", "", "NoPassword", False, ""))

        clsGlobals.AdminID = "t006user"
        clsGlobals.AdminPW = "NoPassword"
        Assert.False(clsGlobals.StartAdminSession())
    End Sub

    <Fact>
    Public Sub RestInstallation_clears_the_data_and_settings_so_the_wizard_can_run_again()
        ConsoleEnv.Initialized("Rst#1")
        ConsoleEnv.Exec("INSERT INTO EventLog (EventID, UserID, Description) VALUES (99, 1, 'before reset')")
        ConsoleEnv.Exec("INSERT INTO Logons (UserID, UserAgent) VALUES (1, 'test')")
        ConsoleEnv.Exec("INSERT INTO clients (ip_address, shared_secret) VALUES ('127.0.0.9', 's')")
        ConsoleEnv.Exec("UPDATE Settings SET CATKey = 'key'")
        Dim k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\SyvaVex\Settings")
        k.SetValue("DefDSN", ConsoleEnv.Dsn)
        k.SetValue("Password", "YES")

        clsGlobals.RestInstallation()

        For Each tbl As String In {"Users", "Server", "EventLog", "Logons", "clients"}
            Assert.Equal(0, CInt(ConsoleEnv.Scalar("SELECT COUNT(*) FROM " & tbl)))
        Next
        Assert.Equal("", ConsoleEnv.Scalar("SELECT CATKey FROM Settings"))
        Assert.Null(ConsoleEnv.Setting("DefDSN"))
        Assert.Null(ConsoleEnv.Setting("Password"))
        Assert.Equal(0, clsGlobals.SCV.Initialized)
        Assert.Equal(0, clsGlobals.SCV.Initialize(""))
    End Sub
End Class
