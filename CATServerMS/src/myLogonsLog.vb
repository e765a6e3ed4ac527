''' <summary>
''' Shows the logons log from QLogons in a grid, sorted descending on its first column when the form
''' loads. LocateEvent and ResetSelection work through shared clsGlobals state: the filter dialog
''' reads the table and field settings placed there, and each reload uses whatever CurrReportSQL
''' holds. Column width changes are saved per table and column.
''' </summary>
Public Class myLogonsLog

    Private Sub myEventsLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        clsGlobals.CurrReportSQL = "Select * From QLogons"
        clsGlobals.CurrSelectionTable = "QLogons"
        clsGlobals.RefreshDataGridView(LogonsLogView, clsGlobals.DefDSN, clsGlobals.CurrReportSQL)
        LogonsLogView.Sort(LogonsLogView.Columns(0), System.ComponentModel.ListSortDirection.Descending)
    End Sub

#Region " Resizing Formand comps"

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The grid fills the form minus fixed margins, so an 800x600 form gives a 770x580 grid.
        LogonsLogView.Size = New System.Drawing.Size(Me.Size.Width - 30, Me.Size.Height - 20)
        MyBase.OnResize(e)
    End Sub

#End Region

    Public Sub LocateEvent()
        Dim dlgFilter As New frmDataFilterForm
        clsGlobals.CurrSelectionTable = "QLogons"
        ' These comma-separated fields are offered by the filter dialog, and no combo or list
        ' fields are given.
        clsGlobals.CurrSelectionFields = "Date,LoginName,FullName,UserAgent,RemoteAddress,"
        clsGlobals.CurrSelectionCombos = ""
        clsGlobals.CurrSelectionLists = ""
        dlgFilter.ShowDialog()
        dlgFilter.Dispose()
        ' The table name is set again after the dialog closes, and the reload then runs the
        ' current CurrReportSQL.
        clsGlobals.CurrSelectionTable = "QLogons"
        clsGlobals.RefreshDataGridView(LogonsLogView, clsGlobals.DefDSN, clsGlobals.CurrReportSQL)
    End Sub

    Public Sub ResetSelection()
        clsGlobals.CurrReportSQL = "Select * From QLogons"
        clsGlobals.CurrSelectionTable = "QLogons"
        clsGlobals.RefreshDataGridView(LogonsLogView, clsGlobals.DefDSN, clsGlobals.CurrReportSQL)
    End Sub

    Private Sub LogonsLogView_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles LogonsLogView.ColumnWidthChanged
        ' The width is stored under the table name and the column name so that it can be looked up
        ' again by both.
        clsGlobals.SaveColWidth("QLogons", e.Column.Name, e.Column.Width)
    End Sub
End Class
