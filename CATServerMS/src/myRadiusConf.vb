''' <summary>
''' Edits RADIUS settings held in clsGlobals.MySettings and manages a clients table of IP address
''' and shared secret pairs. Load copies the settings into the controls and fills the grid. Clicking
''' a grid row fills the textboxes, and the add and remove handlers read those textboxes. Each
''' successful insert or delete reloads the grid. Saving settings only assigns the control values
''' back to MySettings, with HideOTPText kept as the string "TRUE" or "FALSE".
''' </summary>
Public Class myRadiusConf
    ''' <summary>
    ''' One clsSQL instance serves every query here, so each method sets SQLStr immediately before
    ''' executing it.
    ''' </summary>
    Private mySQL As New clsSQL()


    Private Sub myRadiusConf_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        'load global settings
        txtPort.Text = clsGlobals.MySettings.RadiusPort
        txtRadiusTxtLogFilePath.Text = clsGlobals.MySettings.RadiusLogFilePath
        ' Only the exact strings "TRUE" and "FALSE" change the checkbox; any other stored value
        ' leaves it as it was.
        Select Case clsGlobals.MySettings.HideOTPText
            Case "TRUE"
                ckHideOTPText.Checked = True
            Case "FALSE"
                ckHideOTPText.Checked = False
        End Select

        RefreshClientList()
    End Sub

    Private Sub RefreshClientList()
        'refresh list of clients
        mySQL.SQLStr = "select * from clients"
        mySQL.ExecuteSQLReturnTbl("")
        ' GetDT returns the table filled by ExecuteSQLReturnTbl, and binding it replaces the
        ' grid's rows.
        dataGridView1.DataSource = mySQL.GetDT
        dataGridView1.Refresh()
    End Sub

    Private Sub dataGridView1_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataGridView1.CellClick
        'populate textboxes once user clicked on the grid
        If dataGridView1.CurrentRow Is Nothing Then Exit Sub
        ' Cells 0 and 1 are read by position, relying on select * returning ip_address and
        ' shared_secret in that order.
        txtClientIP.Text = dataGridView1.CurrentRow.Cells(0).Value
        txtSharedSecret.Text = dataGridView1.CurrentRow.Cells(1).Value
    End Sub

    Private Sub pbAddClient_Click(sender As System.Object, e As System.EventArgs) Handles pbAddClient.Click
        'add client IP and secret
        If txtClientIP.Text.Trim.Length = 0 Then
            MessageBox.Show("Invalid Client IP.")
            Exit Sub
        End If

        ' The check is on the trimmed text, so a 4-character secret passes and a 3-character one
        ' is rejected.
        If txtSharedSecret.Text.Trim.Length < 4 Then
            MessageBox.Show("Invalid Shared Secret. Must be more than 4 characters.")
            Exit Sub
        End If

        Dim strSQL As String
        ' Doubling single quotes keeps the text inside the SQL literal, so O'x is written as
        ' 'O''x'.
        strSQL = "INSERT INTO clients (ip_address, shared_secret) VALUES('" & txtClientIP.Text.Trim.Replace("'", "''") & "','" & txtSharedSecret.Text.Trim.Replace("'", "''") & "')"
        mySQL.SQLStr = strSQL
        If mySQL.ExecuteSQL("") = False Then
            MessageBox.Show("Failed to add client. Reason: " & mySQL.ErrorMessage)
            Exit Sub
        End If

        RefreshClientList()

    End Sub

    Private Sub pbRemoveClient_Click(sender As System.Object, e As System.EventArgs) Handles pbRemoveClient.Click
        'remove ip from clients table
        If txtClientIP.Text.Length = 0 Then
            MessageBox.Show("Please select or enter a Client IP.") : Exit Sub
        End If

        Dim RetValue As System.Windows.Forms.DialogResult
        RetValue = MessageBox.Show("You are about to remove client IP: " & txtClientIP.Text & " Please press OK to continue.", "Notice", MessageBoxButtons.OKCancel)
        If RetValue = System.Windows.Forms.DialogResult.Cancel Then : Exit Sub : End If

        Dim strSQL As String
        ' The delete matches on ip_address alone, so it removes every row with that address.
        strSQL = "DELETE FROM clients WHERE ip_address = '" & txtClientIP.Text.Trim.Replace("'", "''") & "'"
        mySQL.SQLStr = strSQL
        If mySQL.ExecuteSQL("") = False Then
            MessageBox.Show("Failed to remove client. Reason: " & mySQL.ErrorMessage)
            Exit Sub
        End If

        RefreshClientList()
    End Sub

    Private Sub btnPrtUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnPrtUpdate.Click
        'save settings
        Dim portNum As Integer
        ' Input such as "0", "70000" or "abc" is rejected before any setting is assigned.
        If Integer.TryParse(txtPort.Text, portNum) = False OrElse portNum < 1 OrElse portNum > 65535 Then : MessageBox.Show("Please enter a valid Port number.") : Exit Sub : End If

        ' The raw text is stored, not the parsed portNum.
        clsGlobals.MySettings.RadiusPort = txtPort.Text
        clsGlobals.MySettings.RadiusLogFilePath = txtRadiusTxtLogFilePath.Text
        ' True.ToString gives "True", which uppercases to "TRUE" and matches the cases read on
        ' load.
        clsGlobals.MySettings.HideOTPText = ckHideOTPText.Checked.ToString.ToUpper

    End Sub

    Private Sub pbFilePath_Click(sender As System.Object, e As System.EventArgs) Handles pbFilePath.Click
        SaveFileDialog1.FileName = txtRadiusTxtLogFilePath.Text
        SaveFileDialog1.Filter = "Text Files (*.txt)|*.txt"
        SaveFileDialog1.ShowDialog()
        txtRadiusTxtLogFilePath.Text = SaveFileDialog1.FileName
    End Sub
End Class
