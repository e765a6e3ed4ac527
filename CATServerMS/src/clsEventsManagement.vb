Imports CATUtilities

''' <summary>
''' Deletes rows from, or reports on, the table set through TableName. Each method builds its SQL
''' into m_SQLStr, which SQLStr exposes, and runs it with a new clsSQL; on failure the clsSQL error
''' text is copied to ErrorMessage.
''' </summary>
Public Class clsEventsManagement
    Private m_TableName As String
    Private m_ErrorMsg As String
    Private m_SQLStr As String

    Private m_FetchFromService As Boolean = False
    Public WriteOnly Property FetchFromService() As Boolean
        Set(ByVal value As Boolean)
            m_FetchFromService = value
        End Set
    End Property

    Public WriteOnly Property TableName() As String
        Set(ByVal Value As String)
            m_TableName = Value
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return m_ErrorMsg
        End Get
    End Property

    Public ReadOnly Property SQLStr()
        Get
            Return m_SQLStr
        End Get
    End Property

    ''' <summary>
    ''' Only this method checks that TableName was set; the other methods use m_TableName as it is.
    ''' </summary>
    Public Function CleanTable() As Boolean
        'check if table name is not empty
        If String.IsNullOrEmpty(m_TableName) Then
            m_ErrorMsg = "Missing Table Name"
            Return False
        End If

        'Create SQL to delete all records inside table
        m_SQLStr = "DELETE FROM " & m_TableName

        'Create a SQL object and run against DB
        Dim cSQL As New clsSQL
        cSQL.SQLStr = m_SQLStr
        If cSQL.ExecuteSQL("") Then
            Return True
        Else
            m_ErrorMsg = cSQL.ErrorMessage
            Return False
        End If
    End Function

    Public Function Delete2ID(ByVal toID As Long) As Boolean
        ' For example, toID 500 deletes every row whose ID is 500 or lower and keeps 501 onward.
        m_SQLStr = "DELETE FROM " & m_TableName & " WHERE ID <= " & toID
        Dim cSQL As New clsSQL
        cSQL.SQLStr = m_SQLStr
        If cSQL.ExecuteSQL("") Then
            Return True
        Else
            m_ErrorMsg = cSQL.ErrorMessage
            Return False
        End If
    End Function

    Public Function Delete2Date(ByVal toDate As DateTime) As Boolean
        ' GetDateStrValue formats the date for the current DBType; rows dated on or before toDate
        ' are removed.
        m_SQLStr = "DELETE FROM " & m_TableName & " WHERE Date <= '" & clsGlobals.GetDateStrValue(toDate) & "'"
        Dim cSQL As New clsSQL
        cSQL.SQLStr = m_SQLStr
        If cSQL.ExecuteSQL("") Then
            Return True
        Else
            m_ErrorMsg = cSQL.ErrorMessage
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the summary as ListBox items: a header, the row count and, when rows exist, the
    ''' lowest and highest ID and Date. A failed MIN or MAX query leaves its lines out.
    ''' </summary>
    Public Function GetStatistics() As ListBox
        Dim oRetList As New ListBox
        Dim WSLomanager As New clsWebServiceLogManager
        oRetList.Items.Add("Table " & m_TableName)
        oRetList.Items.Add("=======================")
        Dim cSQLx As New clsSQL
        Dim cSQL As String = "SELECT COUNT(*) FROM " & m_TableName
        Dim RecordCount As Integer = 0
        Dim bResult As Boolean = False
        cSQLx.SQLStr = cSQL
        bResult = cSQLx.ExecuteSQLReturnTbl("")
        Dim oTb As DataTable = cSQLx.GetDT
        If bResult Then
            ' A failed count leaves RecordCount at 0, which skips the MIN and MAX queries below.
            RecordCount = Val(oTb.Rows(0).Item(0))
            oRetList.Items.Add("Number of rows: " & RecordCount)
        Else
            oRetList.Items.Add("Could not get the Number of rows. " & cSQLx.ErrorMessage)
        End If

        If RecordCount > 0 Then
            Dim lMinID As Long = 0
            Dim dMinDate As DateTime = Nothing
            bResult = False
            cSQL = "SELECT MIN(ID) AS MinID, MIN([Date]) AS MinDate FROM " & m_TableName
            If clsGlobals.DBType = DBTypes.MySQL Then
                ' MySQL does not accept square brackets around names, so [Date] is turned into
                ' `Date` with backticks.
                cSQL = Replace(cSQL, Chr(91), Chr(96))
                cSQL = Replace(cSQL, Chr(93), Chr(96))
            End If
            cSQLx.SQLStr = cSQL
            bResult = cSQLx.ExecuteSQLReturnTbl("")
            oTb = cSQLx.GetDT
            If bResult Then
                ' MIN(ID) and MIN([Date]) are computed separately, so the lowest ID and the
                ' earliest date can come from different rows.
                lMinID = Val(oTb.Rows(0).Item("MinID"))
                dMinDate = oTb.Rows(0).Item("MinDate")
                oRetList.Items.Add("First row ID: " & lMinID)
                oRetList.Items.Add("First row Date: " & dMinDate)
            End If

            'Get first and last date

            Dim lMaxID As Long = 0
            Dim dMaxDate As DateTime = Nothing
            bResult = False
            ' The same bracket handling and separate aggregates apply to the highest ID and the
            ' latest date.
            cSQL = "SELECT MAX(ID) AS MaxID, MAX([Date]) AS MaxDate FROM " & m_TableName
            If clsGlobals.DBType = DBTypes.MySQL Then
                cSQL = Replace(cSQL, Chr(91), Chr(96))
                cSQL = Replace(cSQL, Chr(93), Chr(96))
            End If
            cSQLx.SQLStr = cSQL
            bResult = cSQLx.ExecuteSQLReturnTbl("")
            oTb = cSQLx.GetDT
            If bResult Then
                lMaxID = Val(oTb.Rows(0).Item("MaxID"))
                dMaxDate = oTb.Rows(0).Item("MaxDate")
                oRetList.Items.Add("Last row ID: " & lMaxID)
                oRetList.Items.Add("Last row Date: " & dMaxDate)
            End If
        End If
        Return oRetList
    End Function

End Class
