' Shows the current report's title, name and SQL selection, taken from shared values, when the
' form loads, and opens a new report viewer form on request.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Public Class myReportIsShowing

    Private Sub myReportIsShowing_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ReportTitle_Txt.Text = CurrReportTitle
        Me.ReportName_Txt.Text = CurrReport
        Me.ReportSelection_Txt.Text = CurrReportSQL
    End Sub

    Private Sub OpenRPT_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenRPT_PB.Click
        ' Each click creates a separate viewer instance.
        Dim myViewRPT As New frmViewReportForm()
        myViewRPT.Show()
    End Sub
End Class
