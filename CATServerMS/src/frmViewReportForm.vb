' Builds and shows a local report-definition report from an ODBC query. On load it can first show
' frmDataFilterForm, and then ShowReport runs CurrReportSQL against DefDSN. The rows go into a
' DataTable, which is bound under a data-source name derived from CurrSelectionTable, and
' CurrReportFomatedSelection is passed as the SelectionString parameter. All inputs come from
' shared globals, which have to be set before the form loads. ParseSQLSelection turns a SQL
' string's WHERE clause into a display label.
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Data.Odbc

Public Class frmViewReportForm

    Private Sub ViewReportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ShowReport queries CurrReportSQL itself rather than this argument, so the query run is
        ' whatever CurrReportSQL holds after the filter dialog.
        Dim strSQL As String = CurrReportSQL

        If CurrReportEnableSelection Then
            ' Cleared before the dialog so a selection label from an earlier report doesn't end up
            ' in this report's SelectionString.
            CurrReportFomatedSelection = ""
            Dim frmFilter As New frmDataFilterForm
            frmFilter.ShowDialog()
            frmFilter.Dispose()
        End If

        ShowReport(strSQL)
        ' ShowReport closes the form when the report file is missing; stop here rather than touch
        ' the disposed viewer.
        If Me.IsDisposed Then Exit Sub

        Me.TopMost = True
        rptViewer.RefreshReport()

    End Sub
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The viewer fills the form's client area less 20 pixels each way, e.g. an 800x600 client
        ' area gives a 780x580 viewer.
        rptViewer.Size = New Size(Me.ClientSize.Width - 20, Me.ClientSize.Height - 20)
        MyBase.OnResize(e)
    End Sub

    Public Sub ShowReport(ByVal strSQL As String)

        Dim strReportPath As String = Application.StartupPath & "\" & CurrReport
        ' Lets a run from the build folder find the report in the project folder, e.g.
        ' C:\App\bin\Debug\R.rdlc becomes C:\App\R.rdlc.
        strReportPath = Replace(strReportPath, "\bin\Debug", "")

        If Not File.Exists(strReportPath) Then
            MsgBox("Unable to locate report file:" & vbCrLf & strReportPath, MsgBoxStyle.Exclamation, "Report location error")
            Me.Close()
            Exit Sub
        End If

        Dim db1Connstr As String = "DSN=" & DefDSN
        Dim db1Conn As New OdbcConnection(db1Connstr)
        Dim db1Command As New OdbcCommand(CurrReportSQL)

        Try


            Dim local As Object
            Dim DataSourceName As String
            Dim data As Object
            Dim SelectionStr As String
            Dim parameters(0) As ReportParameter

            Try
                db1Command.Connection = db1Conn
                db1Conn.Open()
                Dim reportTable As New DataTable
                ' Load reads the reader to the end, so the connection can be closed straight
                ' after.
                reportTable.Load(db1Command.ExecuteReader)
                db1Command.Connection.Close()
                db1Conn.Close()

                ' Appending "" turns a Nothing global into an empty string for the parameter.
                SelectionStr = CurrReportFomatedSelection & ""

                rptViewer.ProcessingMode = ProcessingMode.Local
                'Set the report path. You can also do this at design time by setting ReportPath property of the ReportViewer
                local = rptViewer.LocalReport
                local.ReportPath = strReportPath

                ' The name has to match a dataset in the report definition. Two query names map to
                ' fixed names; any other table gets the prefix, e.g. "Users" gives
                ' "DataSet1_Users".
                Select Case CurrSelectionTable
                    Case "QLogons"
                        DataSourceName = "DataSet1_Logons"
                    Case "QEventsLog"
                        DataSourceName = "DataSet1_EventLog"
                    Case Else
                        DataSourceName = "DataSet1_" & CurrSelectionTable
                End Select

                'Create a report datasource. If you have multiple report datasources, you can just
                'add more ReportDataSource instances to the LocalReport.DataSources.Add(rptDatasource)
                data = New ReportDataSource(DataSourceName, reportTable)
                local.DataSources.Add(data)

                ' The third argument, False, keeps this parameter out of the viewer's parameter
                ' prompt area.
                parameters(0) = New Microsoft.Reporting.WinForms.ReportParameter("SelectionString", SelectionStr, False)
                local.SetParameters(parameters)
                rptViewer.RefreshReport()

            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Report Error")
            End Try

        Finally
            ' Closes the connection even when the query throws, and beeps whether or not the
            ' report loaded.
            db1Conn.Close()
            Beep()
        End Try

    End Sub
    ''' <summary>
    ''' Returns the text between WHERE and ORDER BY, or to the end if there is no ORDER BY. For
    ''' "SELECT * FROM T WHERE A=1 ORDER BY B", WHERE is at 17 and ORDER BY at 27, so SelLen =
    ''' 27-17-5 = 5 and Mid from 22 gives " A=1 ", which trims to "Data Selection: A=1". Without a
    ''' WHERE, it returns "Data Selection: None".
    ''' </summary>
    Function ParseSQLSelection(ByVal SQLstr As String) As String
        Dim WhePos, OrdPos As Integer
        Dim FrmTxt As String = "Data Selection: None"

        WhePos = InStr(UCase(SQLstr), "WHERE")
        OrdPos = InStr(UCase(SQLstr), "ORDER BY")
        If WhePos > 0 Then
            Dim SelLen As Integer = Len(SQLstr) - WhePos - 4
            If OrdPos > WhePos Then SelLen = OrdPos - WhePos - 5
            FrmTxt = "Data Selection: " & Trim(Mid(SQLstr, WhePos + 5, SelLen))
        End If

        ParseSQLSelection = FrmTxt

    End Function

End Class
