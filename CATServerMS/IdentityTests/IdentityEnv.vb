Imports CATServerMS
Imports Microsoft.Win32

''' <summary>
''' What the identity tests share: a database of their own (catdb_ident, reached through the CATDB DSN with its Database
''' overridden), a registry folder and a web-service settings file of their own, and the console's globals as the main form
''' and the login set them.
''' </summary>
<CollectionDefinition("identity", DisableParallelization:=True)>
Public Class IdentityCollection
End Class

Public Module IdentityEnv
    Public Const Db As String = "catdb_ident"
    Public Const Dsn As String = "CATDB;Database=" & Db
    Public Const RootPW As String = "Ident#Root1"
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "cat-ident-tests")

    Sub New()
        Directory.CreateDirectory(Dir)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Dir, "registry"))
        Environment.SetEnvironmentVariable("CATASAPI_SETTINGS_FILE", Path.Combine(Dir, "Settings.xml"))
    End Sub

    ''' <summary>
    ''' A new database initialized by the engine (root only), the settings key holding DefDSN, DBType 2 and the given
    ''' name/value pairs, the web-service settings pointing at the same database, and root's admin session open.
    ''' </summary>
    Public Sub Reset(ByVal ParamArray values() As String)
        TestDatabase.Create("DSN=CATDB", Db)
        Registry.LocalMachine.DeleteSubKeyTree("Software\SyvaVex\Settings", False)
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\SyvaVex\Settings")
            k.SetValue("DefDSN", Dsn)
            k.SetValue("DBType", "2")
            For i As Integer = 0 To values.Length - 1 Step 2
                k.SetValue(values(i), values(i + 1))
            Next
        End Using
        File.WriteAllText(Environment.GetEnvironmentVariable("CATASAPI_SETTINGS_FILE"),
            "<Settings><EnableCATAPIServices>True</EnableCATAPIServices><WebServiceDSN>" & Dsn & "</WebServiceDSN>" &
            "<DefDSN>" & Dsn & "</DefDSN><DBType>2</DBType><WebServiceDBType>2</WebServiceDBType>" &
            "<SyvaVexServicePassword>svcpw</SyvaVexServicePassword><SendingSMSUseASP>True</SendingSMSUseASP>" &
            "<UsingASPURL>http://127.0.0.1:8025/sms</UsingASPURL><DeployedTokenIsValidFor>24</DeployedTokenIsValidFor>" &
            "<WebServiceName>IDT</WebServiceName><DefaultJadName>CAT</DefaultJadName></Settings>")
        Settings().Refresh()
        clsGlobals.DefDSN = Dsn
        clsGlobals.DBType = DBTypes.MySQL
        clsGlobals.SCV = New CATSERVERDLL2Lib.Validator With {.DSN = Dsn, .DBType = CATSERVERDLL2Lib.DBTypeEnum.MYSQL}
        Assert.Equal(0, clsGlobals.SCV.Initialize(RootPW))
        clsGlobals.AdminID = "root"
        clsGlobals.AdminPW = RootPW
        Assert.True(clsGlobals.StartAdminSession())
    End Sub

    Public Function Row(ByVal login As String) As DataRow
        Dim t As DataTable = Rows("SELECT UserID, FullName, Email, SMSNumber, OrgUnit, Random, Comment, ExpirationDate, FailedRequests, " &
            "UserAuthLevel, DeployedKey, DeployedPW, DeployedVT, Enabled + 0 AS Enabled, SMSEnabled + 0 AS SMSEnabled, OnFixedPassword + 0 AS OnFixedPassword " &
            "FROM Users WHERE LoginName = '" & login & "'")
        Return If(t.Rows.Count = 0, Nothing, t.Rows(0))
    End Function

    ''' <summary>The engine's view of an identity (its SecretData and current OTP).</summary>
    Public Function EngineUser(ByVal login As String) As Object
        Dim u As Object = Nothing
        Assert.Equal(0, clsGlobals.SCV.GetUser(login, u))
        Return u
    End Function

    ''' <summary>Calls a handler or method the screen keeps private, as the click that raises it would.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
    End Function
End Module
