Imports System.Data.Odbc
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

''' <summary>
''' The console's shared state (settings, engine, admin session, current tree node, report and
''' selection state, dialog results) and its shared work: the debug log, the admin session, the
''' installation reset, the ODBC DSN list, grid loading, export and small checks.
''' </summary>
Public Module clsGlobals

    '**************************************
    ' Settings, engine and admin session
    '**************************************
    Friend MySettings As New clsAppRegistry
    Public SCV As New CATSERVERDLL2Lib.Validator
    Public globaladms As CATSERVERDLL2Lib.AdminSession
    Public AdminID As String = ""
    Public AdminPW As String = ""
    ''' <summary>The UserID of the logged-in administrator, set by StartAdminSession.</summary>
    Public AdminIDNum As Integer = -1
    Public AdminAuthLevel As Integer = 0
    ''' <summary>The password typed into frmAdminPassword, checked by the caller.</summary>
    Public AdminPW4Approve As String = ""
    Public LoginSucceeded As Boolean = False
    Public DefDSN As String = ""
    ''' <summary>The registry's numbering: 0 Access, 1 SQL Server, 2 MySQL.</summary>
    Public DBType As Integer = 0
    Public Radius As Boolean = False
    ''' <summary>Empty: no debug log. Any other text (DM= on the command line, or "DEBUG" from the
    ''' System Settings screen) writes AddToLog lines to MySettings.DebugModeFileLocation.</summary>
    Public DebugMode As String = ""
    Public strConn As String = ""
    Public SystemIsInitialized As Boolean = False
    Public sysDebugServices As Boolean = False
    Public EnableQuickLocateOption As Boolean = False

    '**************************************
    ' Tree state
    '**************************************
    Public CurrNode As TreeNode
    Public nodeADConfigureAutoSync As TreeNode
    Public treeThread As Threading.Thread

    '**************************************
    ' Report, export and selection state
    '**************************************
    Public CurrReport As String = ""
    Public CurrReportSQL As String = ""
    Public CurrReportTitle As String = ""
    Public CurrReportEnableSelection As Boolean = False
    Public CurrReportFomatedSelection As String = ""
    Public CurrSelectionTable As String = ""
    Public CurrSelectionFields As String = ""
    Public CurrSelectionCombos As String = ""
    Public CurrSelectionLists As String = ""
    Public CurrExportTable As String = ""
    Public CurrFilterClose As Boolean = False
    ''' <summary>One row a filled field of frmDataFilterTblForm: field name, value, "E" for exact.</summary>
    Public CurrADSelection(100, 2) As String
    Public PerformADSel As Boolean = False

    '**************************************
    ' Dialog results
    '**************************************
    Public SelectedEncryptionMethod As Integer = -1
    Public SelectedEncryptionString As String = ""
    Public SelectedVerificationText As String = ""
    Public SelectedMessageTextPath As String = ""
    Public SelectedPasswordType As String = ""

    ''' <summary>The helpers shared with the web service and the other VB parts.</summary>
    Private Utils As New CATUtilities.clsGlobals

    Public Enum DsnTypes
        System = 0
    End Enum

    '**************************************
    ' Helpers kept in CATUtilities.clsGlobals
    '**************************************
    Public Function GetErrorString(ByVal rc As Integer) As String
        Return Utils.GetErrorString(rc)
    End Function

    Public Function GetVariable(ByVal varStart As String, ByVal str As String) As String
        Return Utils.GetVariable(varStart, str)
    End Function

    Public Function ConvBit(ByVal value As Boolean) As String
        Return Utils.ConvBit(value)
    End Function

    Public Function ValidName(ByVal name As String) As Boolean
        Return Utils.ValidName(name)
    End Function

    Public Function ReadTextFile(ByVal FullPath As String) As String
        Return Utils.ReadTextFile(FullPath)
    End Function

    Public Function CreateRandomString(ByVal length As Integer) As String
        Return Utils.CreateRandomString(length)
    End Function

    Public Function HexString2Number(ByVal strInp As String) As String
        Return Utils.HexString2Number(strInp)
    End Function

    ''' <summary>A date as the current database type (DBType) writes it in SQL text.</summary>
    Public Function GetDateStrValue(ByVal dt As DateTime) As String
        Return Utils.GetDateStrValue(dt, DBType)
    End Function

    ''' <summary>A flag as the current database type (DBType) writes it in SQL text.</summary>
    Public Function GetBitStrValue(ByVal bval As Boolean) As String
        Return Utils.GetBitStrValue(bval, DBType)
    End Function

    '**************************************
    ' Log
    '**************************************
    ''' <summary>
    ''' Appends a line to the debug log file while DebugMode is set; does nothing otherwise. A
    ''' failing write is ignored, so logging never stops the caller.
    ''' </summary>
    Public Sub AddToLog(ByVal str As String, Optional ByVal LogType As String = "")
        If DebugMode = "" Then Exit Sub
        Try
            Using sw As New StreamWriter(MySettings.DebugModeFileLocation, True)
                sw.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & LogType & " " & str)
            End Using
        Catch ex As Exception
        End Try
    End Sub

    '**************************************
    ' Admin session and installation
    '**************************************
    ''' <summary>
    ''' Opens the engine's admin session for AdminID / AdminPW into globaladms, with the admin's
    ''' current OTP as the engine gives it, and keeps the admin's UserID in AdminIDNum. False when
    ''' the engine refuses the ID or password.
    ''' </summary>
    Public Function StartAdminSession() As Boolean
        Dim rc As Integer
        Dim adm As Object = Nothing
        Dim session As CATSERVERDLL2Lib.AdminSession = Nothing
        Try
            rc = SCV.GetUser(AdminID, adm)
            If rc = 0 Then rc = SCV.OpenAdminSession(AdminID, AdminPW, adm.OTP, session)
        Catch ex As Exception
            AddToLog("StartAdminSession for " & AdminID & " error: " & ex.Message, "DEBUG")
            Return False
        End Try
        If rc <> 0 Then
            AddToLog("StartAdminSession for " & AdminID & " refused: " & GetErrorString(rc), "DEBUG")
            Return False
        End If
        globaladms = session
        AdminIDNum = adm.UserID
        Return True
    End Function

    ''' <summary>
    ''' Clears all the installation data: every row of the CAT tables in the database behind DefDSN
    ''' and every setting under HKLM\Software\SyvaVex\Settings, so the next start runs the
    ''' installation wizard again.
    ''' </summary>
    Public Sub RestInstallation()
        Dim conn As New OdbcConnection("DSN=" & DefDSN)
        Try
            conn.Open()
            For Each strSQL As String In New String() {"DELETE FROM Users", "DELETE FROM Server", "DELETE FROM EventLog", _
                                                       "DELETE FROM Logons", "DELETE FROM clients", "UPDATE Settings SET CATKey = ''"}
                Dim cmd As New OdbcCommand(strSQL, conn)
                cmd.ExecuteNonQuery()
            Next
        Catch ex As Exception
            AddToLog("RestInstallation: database " & DefDSN & " error: " & ex.Message, "DEBUG")
            MsgBox("The database could not be cleared: " & ex.Message, MsgBoxStyle.Exclamation, "Reset Installation")
        Finally
            conn.Close()
        End Try
        MySettings.DeleteAll()
        MySettings.Refresh()
        SystemIsInitialized = False
    End Sub

    '**************************************
    ' ODBC data sources
    '**************************************
    Private Const SQL_HANDLE_ENV As Short = 1
    Private Const SQL_ATTR_ODBC_VERSION As Integer = 200
    Private Const SQL_OV_ODBC3 As Integer = 3
    Private Const SQL_FETCH_NEXT As Short = 1
    Private Const SQL_FETCH_FIRST_SYSTEM As Short = 32

    <DllImport("odbc32.dll")> _
    Private Function SQLAllocHandle(ByVal HandleType As Short, ByVal InputHandle As IntPtr, ByRef OutputHandle As IntPtr) As Short
    End Function

    <DllImport("odbc32.dll")> _
    Private Function SQLSetEnvAttr(ByVal EnvironmentHandle As IntPtr, ByVal Attribute As Integer, ByVal Value As IntPtr, ByVal StringLength As Integer) As Short
    End Function

    <DllImport("odbc32.dll")> _
    Private Function SQLDataSources(ByVal EnvironmentHandle As IntPtr, ByVal Direction As Short, ByVal ServerName As System.Text.StringBuilder, ByVal BufferLength1 As Short, ByRef NameLength1 As Short, ByVal Description As System.Text.StringBuilder, ByVal BufferLength2 As Short, ByRef NameLength2 As Short) As Short
    End Function

    <DllImport("odbc32.dll")> _
    Private Function SQLFreeHandle(ByVal HandleType As Short, ByVal Handle As IntPtr) As Short
    End Function

    ''' <summary>
    ''' The data sources the ODBC driver manager knows, as columns DsnName and DsnDescription (the
    ''' driver's name).
    ''' </summary>
    Public Function GetDsnList(ByVal DsnType As DsnTypes) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("DsnName", GetType(String))
        dt.Columns.Add("DsnDescription", GetType(String))
        Dim env As IntPtr = IntPtr.Zero
        Try
            If SQLAllocHandle(SQL_HANDLE_ENV, IntPtr.Zero, env) <> 0 Then Return dt
            SQLSetEnvAttr(env, SQL_ATTR_ODBC_VERSION, New IntPtr(SQL_OV_ODBC3), 0)
            Dim name As New System.Text.StringBuilder(256)
            Dim desc As New System.Text.StringBuilder(256)
            Dim nameLen, descLen As Short
            Dim rc As Short = SQLDataSources(env, SQL_FETCH_FIRST_SYSTEM, name, 256, nameLen, desc, 256, descLen)
            While rc = 0 Or rc = 1
                dt.Rows.Add(name.ToString, desc.ToString)
                rc = SQLDataSources(env, SQL_FETCH_NEXT, name, 256, nameLen, desc, 256, descLen)
            End While
        Catch ex As Exception
            AddToLog("GetDsnList error: " & ex.Message, "DEBUG")
        Finally
            If env <> IntPtr.Zero Then SQLFreeHandle(SQL_HANDLE_ENV, env)
        End Try
        Return dt
    End Function

    Private Const ODBC_ADD_SYS_DSN As Short = 4

    <DllImport("libodbcinst.so.2")> _
    Private Function SQLConfigDataSource(ByVal hwndParent As IntPtr, ByVal fRequest As Short, ByVal lpszDriver As String, ByVal lpszAttributes As String) As Boolean
    End Function

    ''' <summary>
    ''' Adds a system DSN named DSNName for the Access database file DBFile in folder DBPath, and
    ''' returns its name ("" when the driver manager refuses it).
    ''' </summary>
    Public Function CreatDefDSN(ByVal DBPath As String, ByVal DBFile As String, ByVal DSNName As String, ByVal Description As String) As String
        Dim attrs As String = "DSN=" & DSNName & Chr(0) & "DBQ=" & Path.Combine(DBPath, DBFile) & Chr(0) & _
            "Description=" & Description & Chr(0) & Chr(0)
        Try
            If SQLConfigDataSource(IntPtr.Zero, ODBC_ADD_SYS_DSN, "Microsoft Access Driver (*.mdb)", attrs) Then Return DSNName
        Catch ex As Exception
            AddToLog("CreatDefDSN error: " & ex.Message, "DEBUG")
        End Try
        Return ""
    End Function

    '**************************************
    ' Processes
    '**************************************
    ''' <summary>True when a process of that program (e.g. "CATMonitor.exe") runs, also when it runs
    ''' under the mono launcher.</summary>
    Public Function ProcessIsActive(ByVal ProcessName As String) As Boolean
        Dim pName As String = Path.GetFileNameWithoutExtension(ProcessName)
        For Each p As Process In Process.GetProcesses()
            Try
                If String.Compare(p.ProcessName, pName, True) = 0 Then Return True
                If File.Exists("/proc/" & p.Id & "/cmdline") Then
                    For Each arg As String In File.ReadAllText("/proc/" & p.Id & "/cmdline").Split(Chr(0))
                        If String.Compare(Path.GetFileName(arg.Replace("\", "/")), ProcessName, True) = 0 Then Return True
                    Next
                End If
            Catch ex As Exception
            End Try
        Next
        Return False
    End Function

    '**************************************
    ' Grids
    '**************************************
    ''' <summary>
    ''' Loads the rows of SQL from the DSN into the grid and gives the columns the widths saved by
    ''' SaveColWidth for the query's table.
    ''' </summary>
    Public Sub RefreshDataGridView(ByVal Grid As DataGridView, ByVal DSN As String, ByVal SQL As String)
        Dim conn As New OdbcConnection("DSN=" & DSN)
        Dim tbl As New DataTable
        Try
            Dim da As New OdbcDataAdapter(SQL, conn)
            da.Fill(tbl)
        Catch ex As Exception
            AddToLog("RefreshDataGridView: " & SQL & " error: " & ex.Message, "DEBUG")
            MsgBox("Could not read the data: " & ex.Message, MsgBoxStyle.Exclamation, "Data")
        Finally
            conn.Close()
        End Try
        Grid.DataSource = tbl
        Dim m As Match = Regex.Match(SQL, "\bFROM\s+(\w+)", RegexOptions.IgnoreCase)
        If Not m.Success Then Exit Sub
        For Each col As DataGridViewColumn In Grid.Columns
            Dim w As String = GetSetting("CATWinMangSys", "ColWidth_" & UCase(m.Groups(1).Value), col.Name, "")
            If IsNumeric(w) Then col.Width = CInt(w)
        Next
    End Sub

    ''' <summary>Keeps a column's width for the next RefreshDataGridView of that table.</summary>
    Public Sub SaveColWidth(ByVal TableName As String, ByVal ColName As String, ByVal ColWidth As Integer)
        Try
            SaveSetting("CATWinMangSys", "ColWidth_" & UCase(TableName), ColName, CStr(ColWidth))
        Catch ex As Exception
            AddToLog("SaveColWidth error: " & ex.Message, "DEBUG")
        End Try
    End Sub

    ''' <summary>
    ''' Makes the first row whose ColName value starts with Text (any case) the current row; an
    ''' empty Text moves nothing.
    ''' </summary>
    Public Sub locateInColumn(ByVal ColName As String, ByVal Text As String, ByVal Grid As DataGridView)
        If Text.Length = 0 Or Not Grid.Columns.Contains(ColName) Then Exit Sub
        For Each row As DataGridViewRow In Grid.Rows
            If (row.Cells(ColName).Value & "").ToString.StartsWith(Text, StringComparison.OrdinalIgnoreCase) Then
                Grid.ClearSelection()
                row.Selected = True
                Grid.CurrentCell = row.Cells(ColName)
                Exit Sub
            End If
        Next
    End Sub

    '**************************************
    ' Export
    '**************************************
    ''' <summary>
    ''' Writes the rows of SQL to FileName, fields split by Separator ("," when empty), text fields
    ''' inside TextQualifier, with a header line of the column names when WithHeaders.
    ''' </summary>
    Public Function ExportToFile(ByVal SQL As String, ByVal FileName As String, ByVal Separator As String, ByVal WithHeaders As Boolean, ByVal TextQualifier As String) As Boolean
        If Separator = "" Then Separator = ","
        Dim conn As New OdbcConnection("DSN=" & DefDSN)
        Try
            Dim tbl As New DataTable
            Dim da As New OdbcDataAdapter(SQL, conn)
            da.Fill(tbl)
            Using sw As New StreamWriter(FileName, False)
                Dim fields As New List(Of String)
                If WithHeaders Then
                    For Each col As DataColumn In tbl.Columns
                        fields.Add(TextQualifier & col.ColumnName & TextQualifier)
                    Next
                    sw.WriteLine(String.Join(Separator, fields.ToArray))
                End If
                For Each row As DataRow In tbl.Rows
                    fields.Clear()
                    For Each col As DataColumn In tbl.Columns
                        If IsDBNull(row(col)) Then
                            fields.Add("")
                        ElseIf col.DataType Is GetType(String) Then
                            fields.Add(TextQualifier & CStr(row(col)).Replace(TextQualifier, TextQualifier & TextQualifier) & TextQualifier)
                        Else
                            fields.Add(CStr(row(col)))
                        End If
                    Next
                    sw.WriteLine(String.Join(Separator, fields.ToArray))
                Next
            End Using
            MsgBox(CStr(tbl.Rows.Count) & " rows were exported to " & FileName, MsgBoxStyle.Information, "Export")
            Return True
        Catch ex As Exception
            AddToLog("ExportToFile error: " & ex.Message, "DEBUG")
            MsgBox("The export failed: " & ex.Message, MsgBoxStyle.Exclamation, "Export")
            Return False
        Finally
            conn.Close()
        End Try
    End Function

    '**************************************
    ' Checks
    '**************************************
    Public Function EmailAddressCheck(ByVal emailAddress As String) As Boolean
        Return Regex.IsMatch(emailAddress, "^[^@\s]+@[^@\s]+\.[^@\s]+$")
    End Function

    ''' <summary>True for a dotted IPv4 address, e.g. 127.0.0.1.</summary>
    Public Function IsIP(ByVal strIP As String) As Boolean
        Dim parts() As String = strIP.Trim.Split("."c)
        If parts.Length <> 4 Then Return False
        For Each p As String In parts
            If p.Length = 0 Or p.Length > 3 Or Not IsNumeric(p) Then Return False
            If Not p.All(Function(c) Char.IsDigit(c)) Then Return False
            If CInt(p) > 255 Then Return False
        Next
        Return True
    End Function

End Module

'**************************************
' Enums and small types the files name
'**************************************
''' <summary>Database types in the registry's numbering (DBType).</summary>
Public Enum eDBType
    eOdbc = 0
    eMSSQL = 1
    eSQLite = 2
End Enum

Public Enum DBTypes
    MS_Access = 0
    MS_SQL = 1
    MySQL = 2
    Oracle = 3
End Enum

Public Enum CATDbType
    catMSAccess = 0
    catSQLServer = 1
    catMySQL = 2
End Enum

Public Enum ConnectionTypes
    MsAccess = 0
    SQLServer = 1
    MySQL = 2
End Enum

''' <summary>EventID of an administrator's settings change in the eventlog table.</summary>
Public Enum CatEventTypes
    eAdministrator = 99
End Enum

''' <summary>EventIDs of identity changes in the eventlog table.</summary>
Public Enum eUserEventType
    UserModified = 5
    UserDelete = 8
End Enum

''' <summary>Users.UserAuthLevel: below 2 an administrator, 2 an identity that only uses OTPs.</summary>
Public Enum eUserAuthLevel
    levelOTP = 2
End Enum

Public Class ErrorCodes
    Public Enum ErrorsEnum
        NO_Error = 0
    End Enum
End Class

Public Class clsADO
    Public Enum AdminEventType
        Admin_Event = 99
    End Enum
End Class
