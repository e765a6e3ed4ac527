' Shows the current report SQL, lets the user unlock it for editing, test it against the default
' ODBC DSN, and then publish it. Execute is enabled only by a successful test. Checking the unlock
' box turns Execute off again, so edited text has to be retested before it can be used. Execute
' writes the text back to the shared CurrReportSQL and sets CurrFilterClose before closing the
' form.
Imports System.Data.Odbc

Public Class frmShowSQLForm

    Private Sub ShowSQLForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CurrReportSQL_Txt.Text = CurrReportSQL
        ' Execute starts off so even the unchanged SQL has to pass TestSQL before it can be
        ' published.
        Execute_PB.Enabled = False
    End Sub


    Private Sub Back_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Back_PB.Click
        Me.Close()
    End Sub

    Private Sub UnLock_Chkl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnLock_Chk.CheckedChanged
        CurrReportSQL_Txt.ReadOnly = Not (UnLock_Chk.Checked)
        ' Editing makes the last test stale, so Execute is turned off until the new text is
        ' tested.
        If UnLock_Chk.Checked Then
            Execute_PB.Enabled = False
        End If
    End Sub

    Private Sub TestSQL_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestSQL_PB.Click
        ' Only empty text is caught here; anything else, including plain spaces, goes to the
        ' driver and fails in the Catch.
        If CurrReportSQL_Txt.Text.Length = 0 Then
            MsgBox("Please enter a valid SQL Select.", MsgBoxStyle.Exclamation, "Missing SQL")
            Exit Sub
        End If

        Dim db1Connstr As String = "DSN=" & DefDSN
        Dim strSQL As String = CurrReportSQL_Txt.Text

        Dim db1Conn As New OdbcConnection(db1Connstr)
        Dim db1Command As New OdbcCommand(strSQL)
        Try
            db1Command.Connection = db1Conn
            db1Conn.Open()
            ' The reader is opened only so the driver parses and runs the statement; no rows are
            ' read.
            Dim reader1 As OdbcDataReader = db1Command.ExecuteReader()

            db1Command.Connection.Close()
            reader1.Close()
            db1Conn.Close()
            Execute_PB.Enabled = True
            ' Unchecking re-locks the text box through UnLock_Chk's CheckedChanged handler, so the
            ' tested text stays unchanged while Execute is on.
            UnLock_Chk.Checked = False

            MsgBox("SQL Test ended successfuly. You can now Exit and Execute.", MsgBoxStyle.Information, "SQL Testing")

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Data Selection Error")
        Finally
            ' Also closes the connection when Open or ExecuteReader throws.
            db1Conn.Close()
        End Try

    End Sub

    Private Sub Execute_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Execute_PB.Click
        ' Publishes the tested SQL and sets CurrFilterClose for the code that opened this form.
        CurrReportSQL = CurrReportSQL_Txt.Text
        CurrFilterClose = True
        Me.Close()
    End Sub
End Class
