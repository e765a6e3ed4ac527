''' <summary>
''' Checks that the database behind an ODBC DSN is ready for a fresh setup: the Users, Server,
''' EventLog and Logons tables must each open and hold no rows, and Users must have every required
''' column. Set DSN first, because its setter builds the connection string that each table check
''' opens and closes. CheckTable reports through my_ErrorCode and my_ErrorMessage, which
''' CheckDatabase reads right after each call: 11 means rows were found, 12 a missing Users column,
''' and 0 with a message an exception. A table with rows does not stop the scan, but any other
''' failure does.
''' </summary>
Public Class clsCheckDatabase
    Private my_ErrorMessage As String
    Private my_ErrorCode As Integer
    Private my_DSN As String
    Private conn As New Odbc.OdbcConnection
    Private cmd As New Odbc.OdbcCommand
    ''' <summary>
    ''' Set by CheckTable when any table has a row; nothing here clears it, so it stays True for
    ''' later calls on the same instance.
    ''' </summary>
    Private my_DBNotEmpty As Boolean = False         'used to see if table is empty

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_ErrorMessage
        End Get
    End Property

    Public ReadOnly Property ErrorCode() As Integer
        Get
            Return my_ErrorCode
        End Get
    End Property

    Public Property DSN() As String
        Get
            Return my_DSN
        End Get
        Set(ByVal value As String)
            my_DSN = value
            conn.ConnectionString = "Dsn=" & my_DSN
        End Set
    End Property

    Public Function CheckDatabase() As Boolean
        my_ErrorMessage = ""
        Dim bReturn As Boolean = True

        'Test for Users table
        If Not CheckTable("Users") And (my_ErrorCode <> 11) Then
            ' Reached on a failure other than rows found, such as an open error or a missing Users
            ' column (code 12), so the remaining tables are skipped.
            Return False
        End If
        If Not CheckTable("Server") And (my_ErrorCode <> 11) Then
            Return False
        End If
        If Not CheckTable("EventLog") And (my_ErrorCode <> 11) Then
            Return False
        End If
        If Not CheckTable("Logons") And (my_ErrorCode <> 11) Then
            Return False
        End If

        ' Reached only after every table opened; for example, an empty Users table and an EventLog
        ' with rows end here with code 11.
        If Me.my_DBNotEmpty Then
            my_ErrorMessage = "Table is not empty."
            my_ErrorCode = 11
            Return False
        End If

        Return bReturn
    End Function

    ''' <summary>
    ''' True only when the table opens, has no rows and, for Users, has all required columns; the
    ''' connection is opened and closed within each call.
    ''' </summary>
    Private Function CheckTable(ByVal tbName As String) As Boolean
        my_ErrorCode = 0
        my_ErrorMessage = ""
        Dim bReturn As Boolean = True
        Dim DR As Odbc.OdbcDataReader = Nothing
        Dim csTables As DataTable
        Try
            cmd.Connection() = conn      'set connection
            conn.Open()

            cmd.CommandText() = "SELECT * FROM " & tbName       'set SQL string
            DR = cmd.ExecuteReader
            ' One Read is enough to tell an empty table from a filled one, and the reader still
            ' serves the schema below.
            If DR.Read() Then
                bReturn = False
                my_ErrorMessage = "Table is not empty."
                my_ErrorCode = 11
                my_DBNotEmpty = True
            End If

            If tbName = "Users" Then
                ' GetSchemaTable describes the query's columns, so an empty Users table is checked
                ' as well.
                csTables = DR.GetSchemaTable()
                If Not UsersTableisValid(csTables) Then
                    bReturn = False
                End If
            End If
            DR.Close()

            cmd.Connection.Close()
            conn.Close()

            If bReturn Then
                clsGlobals.AddToLog("The selected DSN successfuly tested table: " & tbName, "DEBUG")
            Else
                clsGlobals.AddToLog("The selected DSN generated error: " & my_ErrorMessage, "DEBUG")
            End If
        Catch ex As Exception
            ' my_ErrorCode keeps whatever it held before the failure, which is 0 when the open or
            ' query fails, and CheckDatabase then stops.
            bReturn = False
            my_ErrorMessage = ex.Message
            clsGlobals.AddToLog("The selected DSN failed the test table: " & tbName & " with error: " & ex.Message, "DEBUG")
        Finally
            ' This also runs after the normal path has closed both; a second Close on a closed
            ' connection does nothing.
            If DR IsNot Nothing AndAlso Not DR.IsClosed Then DR.Close()
            conn.Close()
        End Try
        Return bReturn
    End Function

    Private Function UsersTableisValid(ByVal tbCols As DataTable) As Boolean
        Dim tbColNames As New System.Collections.Generic.Dictionary(Of String, Boolean)
        For Each rw As DataRow In tbCols.Rows()
            ' Column 0 of a schema row is the column name; a repeated name throws here and is
            ' caught in CheckTable.
            tbColNames.Add(rw(0), True)
        Next
        Dim reqCol As New System.Collections.Generic.List(Of String)
        reqCol.Add("UserID")
        reqCol.Add("LoginName")
        reqCol.Add("FullName")
        reqCol.Add("Password")
        reqCol.Add("SecretData")
        reqCol.Add("CreationDate")
        reqCol.Add("Enabled")
        reqCol.Add("ExpirationDate")
        reqCol.Add("Email")
        reqCol.Add("Comment")
        reqCol.Add("Administrator")
        reqCol.Add("Creator")
        reqCol.Add("SMSEnabled")
        reqCol.Add("SMSNumber")
        reqCol.Add("CellularNo")
        reqCol.Add("CellularType")
        reqCol.Add("OrgUnit")
        reqCol.Add("Random")
        reqCol.Add("ADUpdateDate")
        reqCol.Add("ADUpdUID")
        reqCol.Add("ADGroup")
        reqCol.Add("FailedRequests")
        reqCol.Add("OnFixedPassword")
        reqCol.Add("LastSMSSentDate")
        reqCol.Add("DeployedKey")
        reqCol.Add("DeployedDate")
        reqCol.Add("DeployedDownDate")
        reqCol.Add("DeployedJad")
        reqCol.Add("DeployedEncrypted")
        reqCol.Add("DeployedPW")
        Dim bReturn As Boolean = True
        Dim value As String
        For i As Integer = 0 To reqCol.Count - 1
            Try
                ' A missing key throws, and the default comparer is case-sensitive, so "userid"
                ' would not match "UserID".
                value = tbColNames.Item(reqCol(i))
            Catch ex As Exception
                my_ErrorCode = 12
                my_ErrorMessage = "Users table is missing required column: " & reqCol(i) & ". Please run the CAT Upgrade Utility to check the Database and add missing columns."
                bReturn = False
                Exit For
            End Try
        Next
        Return bReturn
    End Function
End Class
