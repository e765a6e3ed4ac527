' Shows the QEventsLog query in the EventsLogView grid, using shared module-level state.
' CurrReportSQL holds the query that RefreshDataGridView runs against DefDSN, and
' CurrSelectionTable names the source. LocateEvent sets the selection variables, opens the filter
' dialog and then reruns CurrReportSQL. ResetSelection goes back to the unfiltered query.
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO.Path
Imports System.Security.Cryptography
Imports System.Drawing.Color

Public Class myEventsLog


    Private Sub myEventsLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This control is based on the imported Data
        CurrReportSQL = "Select * From QEventsLog"
        CurrSelectionTable = "QEventsLog"

        RefreshDataGridView(EventsLogView, DefDSN, CurrReportSQL)

        ' Only the initial load applies this descending sort on the first column.
        EventsLogView.Sort(EventsLogView.Columns(0), System.ComponentModel.ListSortDirection.Descending)

    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' Leaves a margin of 30 by 20 pixels, so an 800x600 control gets a 770x580 grid.
        EventsLogView.Size = New Size(Me.Size.Width - 30, Me.Size.Height - 20)
        MyBase.OnResize(e)
    End Sub

    Public Sub LocateEvent()
        Dim F As New frmDataFilterForm

        CurrSelectionTable = "QEventsLog"
        CurrSelectionFields = "Date,LoginName,FullName,EventID,Description,Comment,"
        CurrSelectionCombos = ""
        CurrSelectionLists = "Description,Comment,"
        F.ShowDialog()
        F.Dispose()

        ' Display ther resulting data from SELECTION
        CurrSelectionTable = "QEventsLog"
        ' CurrReportSQL is not set here, so the grid shows whatever query the filter dialog left
        ' in it.
        RefreshDataGridView(EventsLogView, DefDSN, CurrReportSQL)
    End Sub
    Public Sub ResetSelection()
        CurrReportSQL = "Select * From QEventsLog"
        CurrSelectionTable = "QEventsLog"

        RefreshDataGridView(EventsLogView, DefDSN, CurrReportSQL)
    End Sub
    ' Save Changes in Column width
    Private Sub Eventslogview_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles EventsLogView.ColumnWidthChanged
        SaveColWidth("QEventsLog", e.Column.Name, e.Column.Width)

    End Sub

End Class
