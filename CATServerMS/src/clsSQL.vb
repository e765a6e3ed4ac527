' Runs SQL over ODBC against a DSN, opening a new connection on each call. ExecuteSQL runs a
' non-query with positional values taken from Parameters. ExecuteSQLReturnTbl loads a query's rows
' into GetDT. Both return True or False and leave the failure text in ErrorMessage, and an empty
' DSN argument falls back to a default from clsGlobals.
Imports System.Data.Odbc

Public Class clsSQL

    Dim m_SQLStr As String
    Dim m_ErrorMsg As String
    Dim m_dt As New DataTable
    ''' <summary>
    ''' Values are bound in list order to the ? markers in SQLStr, because ODBC parameters are
    ''' positional.
    ''' </summary>
    Dim m_Params As New List(Of Object)


    Public Property SQLStr() As String
        Get
            Return m_SQLStr
        End Get
        Set(ByVal value As String)
            m_SQLStr = value
        End Set
    End Property


    Public ReadOnly Property ErrorMessage() As String
        Get
            Return m_ErrorMsg
        End Get
    End Property

    Public ReadOnly Property GetDT() As DataTable
        Get
            Return m_dt
        End Get
    End Property

    Public ReadOnly Property Parameters() As List(Of Object)
        Get
            Return m_Params
        End Get
    End Property

    Public Function ExecuteSQL(Optional ByVal strDSN As String = "") As Boolean
        If m_SQLStr.Length = 0 Then
            m_ErrorMsg = "SQL String is empty."
            Return False
        End If
        Dim strCon As String
        ' ExecuteSQL takes its default from clsGlobals.DefDSN, whereas ExecuteSQLReturnTbl reads
        ' clsGlobals.MySettings.DefDSN.
        If strDSN.Length = 0 Then
            strDSN = clsGlobals.DefDSN
        End If
        strCon = "DSN=" & strDSN
        Dim DBConEvents As New OdbcConnection(strCon)
        Dim DBCmdEvents As New OdbcCommand()
        Dim Result As Boolean

        Try
            DBCmdEvents.Connection = DBConEvents
            DBConEvents.Open()
            DBCmdEvents.CommandText = m_SQLStr
            For Each aParam As Object In m_Params
                DBCmdEvents.Parameters.AddWithValue("?", aParam)
            Next
            DBCmdEvents.ExecuteNonQuery()

            Result = True
        Catch ex As Exception
            clsGlobals.AddToLog("Error occured while reseting. " & ex.Message, "DEBUG")
            m_ErrorMsg = ex.Message
            Result = False
        End Try
        ' Closing happens after the Try, so it runs on success and failure alike. A failure is
        ' also logged at DEBUG level.
        DBCmdEvents.Connection.Close()
        DBConEvents.Close()
        Return Result
    End Function


    Public Function ExecuteSQLReturnTbl(Optional ByVal strDSN As String = "") As Boolean
        If strDSN.Length = 0 Then
            strDSN = clsGlobals.MySettings.DefDSN
        End If
        Dim strCon As String = "DSN=" & strDSN
        Dim DBConEvents As New OdbcConnection(strCon)
        ' Parameters are not bound here, so the query text must hold every value. SQLStr is not
        ' checked for being empty.
        Dim DBCmdEvents As New OdbcCommand(m_SQLStr)

        ' Rows and columns are dropped even if the query then fails, so GetDT is empty after a False return.
        m_dt.Reset()

        Try
            DBCmdEvents.Connection = DBConEvents
            DBConEvents.Open()
            m_dt.Load(DBCmdEvents.ExecuteReader)

            DBCmdEvents.Connection.Close()
            DBConEvents.Close()

            Return True
        Catch ex As Exception
            ' ErrorMessage is written only on failure, so after a later success it still holds the
            ' previous error.
            m_ErrorMsg = ex.Message
            DBCmdEvents.Connection.Close()
            DBConEvents.Close()
            Return False
        End Try

    End Function

End Class
