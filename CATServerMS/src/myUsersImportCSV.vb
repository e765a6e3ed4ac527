' Implements a form that previews a delimited text file of user records and then imports each row
' as a user through clsUser. The Show button parses the first few lines into a list view with
' generic headers. Clicking a header opens a popup menu that renames that column to a user field
' name. The Import button re-reads the whole file with the same delimiter, column count and quote
' settings, and maps each field to a clsUser property by the header text at the same position.
' Import stays disabled until a preview has completed.
Imports System
Imports System.Windows.Forms
Imports System.IO

Public Class myUsersImportCSV

    Private Sub CSVFile_PD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVFile_PD.Click

        OpenFileDialog1.InitialDirectory = "c:\"
        OpenFileDialog1.Filter = "CSV files (*.CSV)|*.CSV|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        ' The path is not required to exist here because Show_PB_Click checks it before parsing.
        OpenFileDialog1.CheckFileExists = False

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            CSVFile_Txt.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Validates the inputs, rebuilds the list view columns and fills the view with up to
    ''' ShowRows_Txt lines parsed by the delimiter.
    ''' </summary>
    Private Sub Show_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Show_PB.Click

        ' begin check if parameters are set
        If Not System.IO.File.Exists(CSVFile_Txt.Text) Then
            MsgBox("Invalid CSV file path. Please select a valid Path.", MsgBoxStyle.Exclamation, "CSV File Path")
            Return
        End If
        If Not IsNumeric(Columns_Txt.Text) Then
            MsgBox("Please enter a valid number of columns for the CSV.", MsgBoxStyle.Exclamation, "Columns Number")
            Return
        End If
        If Not IsNumeric(ShowRows_Txt.Text) Then
            MsgBox("Please enter a valid to Show first Rows.", MsgBoxStyle.Exclamation, "Rows Number")
            Return
        End If
        ' A blank delimiter becomes one space. Otherwise the text is trimmed, so leading and
        ' trailing spaces typed around a delimiter are dropped.
        If Trim(Delimiter_Txt.Text) = "" Then
            Delimiter_Txt.Text = " "
        Else
            Delimiter_Txt.Text = Trim(Delimiter_Txt.Text)
        End If
        '  end check if parameters are set

        CSVView.Items.Clear()
        ' Columns are recreated as Column1..ColumnN on every Show, so any field names assigned
        ' earlier are lost and must be set again.
        CSVView.Columns.Clear()
        Dim x, nrow, nrows As Integer
        Dim s, str As String

        For x = 1 To CInt(Val(Columns_Txt.Text))
            CSVView.Columns.Add("Column" & x)
        Next

        '*** begin open file and pars data into view
        s = ""
        Try
            Dim objReader As New System.IO.StreamReader(CSVFile_Txt.Text)

            nrows = 0
            ' Every line read counts toward the row limit, including blank lines and a skipped
            ' header. After end of file, Trim turns Nothing into an empty string, so the loop
            ' keeps going until the limit is reached.
            Do While s IsNot Nothing And nrows < Val(ShowRows_Txt.Text)
                nrows = nrows + 1
                s = objReader.ReadLine()
                s = Trim(s)
                If s.Length > 0 Then
                    ' Appending the delimiter ensures the last field is terminated as well, so
                    ' each field is found the same way.
                    If Not s.ToString.EndsWith(Delimiter_Txt.Text) Then
                        s = s & Delimiter_Txt.Text
                    End If
                    x = 0
                    nrow = 1
                    Dim itm1 As New ListViewItem
                    x = InStr(s, Delimiter_Txt.Text)
                    ' The first field becomes the item text and later fields become subitems.
                    ' Quote stripping is applied only inside the loop below.
                    str = Trim(Mid(s, 1, x - 1))
                    itm1.Text = str
                    s = Trim(Mid(s, x + 1))
                    x = InStr(s, Delimiter_Txt.Text)
                    ' Worked example with delimiter "," and 3 columns: "a,b,c" becomes "a,b,c,".
                    ' The first field is "a", then "b" and "c" are added, and s is left empty.
                    ' With 2 columns, "c" is not read. Extra fields are dropped, and short rows
                    ' just get fewer subitems.
                    While x > 0 And nrow < Val(Columns_Txt.Text)
                        nrow = nrow + 1
                        str = Trim(Mid(s, 1, x - 1))
                        If StrRemove_Chk.Checked = True And StrChar_Txt.Text.Length > 0 Then
                            ' Only one matching character is removed from each end, so "Smith" in
                            ' quotes becomes Smith. The length check covers a field that was a
                            ' lone quote character.
                            If Mid(str, 1, 1) = StrChar_Txt.Text Then str = Mid(str, 2)
                            If str.Length > 0 AndAlso Mid(str, str.Length, 1) = StrChar_Txt.Text Then str = Mid(str, 1, str.Length - 1)
                        End If
                        itm1.SubItems.Add(str)
                        s = Trim(Mid(s, x + 1))
                        x = InStr(s, Delimiter_Txt.Text)
                    End While
                    ' The first line is parsed but not added when the header option is checked.
                    If IgnoreFirstRow_Chk.Checked = True And nrows = 1 Then
                    Else
                        CSVView.Items.Add(itm1)
                    End If

                End If
            Loop

            objReader.Close()

            ' Reached only if parsing raised no exception, so Import is enabled only after a
            ' successful preview.
            Import_PB.Enabled = True
        Catch ex As Exception
            MsgBox("Could not complete Import. Reason: " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Index of the header last clicked; the menu handlers below apply their field name to this
    ''' column.
    ''' </summary>
    Private currCol As Integer
    Private Sub CSVView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles CSVView.ColumnClick
        currCol = e.Column
        myPopupMenu.Show(Cursor.Position)
    End Sub

    Private Sub LoginNameToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoginNameToolStripMenuItem1.Click
        AssignColName("LoginName", currCol)
    End Sub

    Private Sub FullNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FullNameToolStripMenuItem.Click
        AssignColName("FullName", currCol)
    End Sub

    ''' <summary>
    ''' Refuses a name that any column already holds, so each field name appears at most once. The
    ''' names must match the strings tested in Import_PB_Click exactly.
    ''' </summary>
    Public Sub AssignColName(ByVal colName As String, ByVal Icol As Integer)
        Dim i As Integer
        For i = 0 To CSVView.Columns.Count - 1
            If CSVView.Columns.Item(i).Text = colName Then
                MsgBox("Column name is already assigned.")
                Exit Sub
            End If
        Next
        ' Replaces whatever name the column had; there is no way back to the generic name except
        ' running Show again.
        CSVView.Columns(Icol).Text = colName
    End Sub

    Private Sub RemoveColumnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveColumnToolStripMenuItem.Click
        ' Width 0 only hides the column. Its header text is unchanged, so a column that was
        ' already assigned is still imported.
        CSVView.Columns(currCol).Width = 0
    End Sub

    Private Sub EmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailToolStripMenuItem.Click
        AssignColName("Email", currCol)
    End Sub

    Private Sub ExpirationDateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpirationDateToolStripMenuItem.Click
        AssignColName("ExpirationDate", currCol)
    End Sub

    Private Sub EnabledToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnabledToolStripMenuItem.Click
        AssignColName("Enabled", currCol)
    End Sub

    Private Sub CellularNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CellularNumberToolStripMenuItem.Click
        AssignColName("CellularNo", currCol)
    End Sub

    Private Sub CellularTypeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CellularTypeToolStripMenuItem.Click
        AssignColName("CellularType", currCol)
    End Sub

    Private Sub OrganizationUnitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrganizationUnitToolStripMenuItem.Click
        AssignColName("OrgUnit", currCol)
    End Sub

    Private Sub CommentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommentToolStripMenuItem.Click
        AssignColName("Comment", currCol)
    End Sub

    Private Sub myUsersImportCSV_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Import needs a preview first; Show_PB_Click enables it.
        Import_PB.Enabled = False
    End Sub

    Private Sub Import_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Import_PB.Click

        ImportLog_Lst.Items.Clear()
        If CSVView.Items.Count = 0 Then
            MsgBox("Please Show a few rows and assign Column Names.", MsgBoxStyle.Exclamation, "Check Data")
            Import_PB.Enabled = False
        Else
            Dim x, nrow, colPos, enable As Integer
            Dim colEnabled As Boolean
            enable = 0
            colEnabled = False
            ' Because AssignColName keeps names unique, a count of 2 means both LoginName and
            ' FullName are present.
            For x = 0 To CSVView.Columns.Count - 1
                Select Case CSVView.Columns.Item(x).Text
                    Case "LoginName"
                        enable = enable + 1
                    Case "FullName"
                        enable = enable + 1
                    Case "Enabled"
                        colEnabled = True
                End Select
            Next
            If enable < 2 Then
                MsgBox("To import you must have both LoginName column and FullName column.", MsgBoxStyle.Exclamation, "Check Columns")
            Else

                Dim defaultEnabled As Boolean = False
                If colEnabled = False Then
                    ' OkCancel (1) Or AbortRetryIgnore (2) gives 3, the Yes/No/Cancel button set,
                    ' which is why Yes and No can be returned here.
                    Select Case MsgBox("Do you wish to Enable all imported Identities. Select: YES - to enable all, NO - to enable no one or Cancel to exit.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information Or MsgBoxStyle.AbortRetryIgnore, "Enable Identities")
                        Case MsgBoxResult.Yes
                            defaultEnabled = True
                        Case MsgBoxResult.No
                            defaultEnabled = False
                        Case MsgBoxResult.Cancel
                            Exit Sub
                    End Select
                End If

                ImportLog_Lst.Items.Add(Now() & " Starting Import. This may take few minutes.")
                Cursor.Current = Cursors.WaitCursor
                PBar.Visible = True
                Dim countRows As Integer = 0
                Dim objReader As System.IO.StreamReader = Nothing
                Try
                    'begin count the total number of lines
                    objReader = New System.IO.StreamReader(CSVFile_Txt.Text)
                    Dim s As String = objReader.ReadLine()
                    Do While s IsNot Nothing
                        countRows += 1
                        s = objReader.ReadLine()
                    Loop
                    PBar.Minimum = 1
                    ' For example, a 10-line file gives a range of 1 to 11, so the row counter
                    ' below always stays within the bar.
                    PBar.Maximum = countRows + 1
                    countRows = 0
                    objReader.Close()
                    'end count the total number of lines
                    objReader = New System.IO.StreamReader(CSVFile_Txt.Text)
                    Dim str As String
                    ' After the header is skipped, countRows counts data lines only, so "Line:"
                    ' numbers in the log are one lower than file line numbers when a header
                    ' exists.
                    If IgnoreFirstRow_Chk.Checked = True Then
                        s = objReader.ReadLine()
                    End If
                    s = objReader.ReadLine

                    While s IsNot Nothing
                        countRows += 1
                        If countRows <= PBar.Maximum Then
                            PBar.Value = countRows
                        End If
                        s = Trim(s)
                        If Not s.ToString.EndsWith(Delimiter_Txt.Text) Then
                            s = s & Delimiter_Txt.Text
                        End If
                        nrow = 0
                        colPos = -1
                        nrow = InStr(s, Delimiter_Txt.Text)
                        Dim User As New clsUser
                        Dim imported As Boolean = True
                        Dim nameFields As Integer = 0
                        If colEnabled = False Then
                            User.Enabled = defaultEnabled
                        End If
                        ' Field position colPos is matched to the view column at the same index.
                        ' The column count must not exceed the columns built by the last Show, or
                        ' Columns.Item throws and the Catch ends the import.
                        While nrow > 0 And colPos < Val(Columns_Txt.Text) - 1
                            colPos = colPos + 1
                            str = Trim(Mid(s, 1, nrow - 1))
                            If StrRemove_Chk.Checked = True And StrChar_Txt.Text.Length > 0 Then
                                If Mid(str, 1, 1) = StrChar_Txt.Text Then str = Mid(str, 2)
                                If str.Length > 0 AndAlso Mid(str, str.Length, 1) = StrChar_Txt.Text Then str = Mid(str, 1, str.Length - 1)
                            End If

                            ' Columns with unassigned generic names match no case and are ignored.
                            Select Case CSVView.Columns.Item(colPos).Text
                                Case "LoginName"
                                    User.LoginName = str
                                    nameFields += 1
                                    ' An empty login or full name marks the row as not importable.
                                    If str.Length = 0 Then imported = False
                                Case "FullName"
                                    User.FullName = str
                                    nameFields += 1
                                    If str.Length = 0 Then imported = False
                                Case "CellularNo"
                                    User.CellularNo = str
                                Case "CellularType"
                                    User.CellularType = str
                                Case "OrgUnit"
                                    User.OrgUnit = str
                                Case "ExpirationDate"
                                    If IsDate(str) Then
                                        User.ExpirationDate = CDate(str)
                                    Else
                                        ' An invalid date is only logged; the property is left
                                        ' unset and the row is still imported.
                                        ImportLog_Lst.Items.Add("Line:" & countRows & " the ExpirationDate value is not a date.")
                                    End If
                                Case "Enabled"
                                    Select Case UCase(str)
                                        Case "TRUE", "1"
                                            User.Enabled = True
                                        Case "FALSE", "0"
                                            User.Enabled = False
                                        ' Unrecognised text is logged and User.Enabled keeps its
                                        ' previous value.
                                        Case Else
                                            ImportLog_Lst.Items.Add("Line:" & countRows & " the Enabled value is not: True,False,1,0.")
                                    End Select
                                Case "Comment"
                                    User.Comment = str
                                Case "Email"
                                    User.Email = str
                            End Select

                            s = Trim(Mid(s, nrow + 1))
                            nrow = InStr(s, Delimiter_Txt.Text)
                        End While
                        ' Both name fields must have been reached in this row. Rows with too few
                        ' fields, including blank lines, are skipped without a log entry.
                        If imported = True And nameFields = 2 Then
                            If User.addUser() <> 0 Then ImportLog_Lst.Items.Add("Line:" & countRows & " problem adding user: " & User.ErrorMessage)
                        End If
                        s = objReader.ReadLine
                    End While
                    objReader.Close()
                    Import_PB.Enabled = True
                Catch ex As Exception
                    ' Any exception stops the remaining lines; the log records the data line count
                    ' reached.
                    If objReader IsNot Nothing Then objReader.Close()
                    ImportLog_Lst.Items.Add("Line:" & countRows & " import error: " & ex.Message)
                End Try
                ' Runs after both success and failure, so the bar and cursor are always reset.
                PBar.Visible = False
                ImportLog_Lst.Items.Add(Now() & " Finished Import.")
                Cursor.Current = Cursors.Default
            End If
        End If
    End Sub
End Class
