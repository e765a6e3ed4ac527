' Lets an operator purge records from the EventLog or Logons table through a clsEventsManagement
' instance and view that table's statistics. loadStats reads the table option buttons and stores
' the chosen name in strTbalName and in myEvents.TableName. It then copies the statistics into
' lstStatistics, and it runs on load and whenever a table option changes. pbExecute_Click runs the
' checked purge action after an OK/Cancel confirmation and then reloads the statistics.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Web.Services.Protocols
Imports CATSERVERDLL2Lib


Public Class myEventsManagement

    ''' <summary>
    ''' A single instance serves both the statistics fetch and the purge calls, carrying the
    ''' TableName that loadStats last set.
    ''' </summary>
    Private myEvents As New clsEventsManagement
    ''' <summary>
    ''' Set only in loadStats and reused in messages here; it keeps its previous value if neither
    ''' table option is checked.
    ''' </summary>
    Private strTbalName As String

    Private Sub pbExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbExecute.Click
        ' The three action checks are independent, and a Cancel leaves through Exit Sub, which
        ' skips the statistics reload at the end.
        If rdbClearTable.Checked Then
            If MsgBox("You are about to earse all the records from " & strTbalName & "table. Please press OK to continue.", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                MsgBox("Action was canceled.")
                Exit Sub
            End If
            If Not myEvents.CleanTable Then
                MsgBox("Could not perform Clean Table. " & myEvents.ErrorMessage)
            Else
                MsgBox("Table " & strTbalName & " has been cleaned successfuly.")
            End If
        End If
        If rdbDelRows.Checked Then
            If MsgBox("You are about to earse all the records from " & strTbalName & "table. Please press OK to continue.", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                MsgBox("Action was canceled.")
                Exit Sub
            End If
            ' IsNumeric accepts text such as "1e3" or "12.7", which Val and CLng turn into 1000
            ' and 13.
            If Not IsNumeric(txtToID.Text) Then
                MsgBox("To ID is invalid.")
                Exit Sub
            End If
            If Not myEvents.Delete2ID(CLng(Val(txtToID.Text))) Then
                MsgBox("Could not perform Delete To ID. " & myEvents.ErrorMessage)
            Else
                MsgBox("Delete from Table " & strTbalName & " has been done successfuly.")
            End If
        End If
        If rdbDelDates.Checked Then
            If MsgBox("You are about to earse all the records from " & strTbalName & "table. Please press OK to continue.", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                MsgBox("Action was canceled.")
                Exit Sub
            End If
            If Not myEvents.Delete2Date(dtToDate.Value) Then
                MsgBox("Could not perform Delete To Date. " & myEvents.ErrorMessage)
            Else
                MsgBox("Delete from Table " & strTbalName & " has been done successfuly.")
            End If
        End If
        ' Reloads the statistics so the list reflects any deletion just made.
        loadStats()
    End Sub



    Private Sub myEventsManagement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        loadStats()
    End Sub

    Private Sub rdbGeneralEvents_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbGeneralEvents.CheckedChanged
        loadStats()
    End Sub

    Public Sub loadStats()
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor appear before the statistics call blocks the UI thread.
        Application.DoEvents()

        If rdbGeneralEvents.Checked Then
            strTbalName = "EventLog"
            myEvents.FetchFromService = False
        End If
        If rdbAuthenticationLog.Checked Then
            strTbalName = "Logons"
            myEvents.FetchFromService = False
        End If
        myEvents.TableName = strTbalName
        Me.lstStatistics.Items.Clear()
        Dim n As Integer
        Dim lstTemp As ListBox = myEvents.GetStatistics
        ' The loop runs n from 1 to the item count and reads index n - 1, so an empty result adds
        ' nothing.
        For n = 1 To lstTemp.Items.Count
            lstStatistics.Items.Add(lstTemp.Items.Item(n - 1))
        Next
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub rdbAuthenticationLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbAuthenticationLog.CheckedChanged
        loadStats()
    End Sub

    Private Sub rdbWebServiceLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        loadStats()
    End Sub

   
End Class
