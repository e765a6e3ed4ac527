' Builds a filter dialog at run time from the columns of the current report query, then turns the
' user's entries into a new WHERE clause for that query. On load, BuildFields runs the query
' without its WHERE and ORDER BY parts and keeps, in Fields, the columns whose names appear in
' CurrSelectionFields. For each kept column it adds a label and input controls whose names are the
' column name plus a fixed suffix. PraseSQL later walks those labels, uses each label's Tag to
' find its row in Fields, reads the inputs by name, and writes the rebuilt query back to
' CurrReportSQL. OK and Show SQL run PraseSQL; Cancel leaves the query untouched.
Imports System.Data
Imports System.Data.Odbc
Public Class frmDataFilterForm

    ''' <summary>
    ''' Layout row counter. It is raised before each field is placed, so the first field sits one
    ''' row below GroupBox1, and a list takes two extra rows.
    ''' </summary>
    Dim lcRow As Integer = 0
    Dim lcRowHight As Integer = 25
    ''' <summary>
    ''' Top of the current row, recomputed from lcRow and read by every Add method when it places
    ''' its controls.
    ''' </summary>
    Dim lcRowY As Integer
    ''' <summary>
    ''' Left edges of the label column and the input column, set on load before BuildFields places
    ''' anything.
    ''' </summary>
    Dim Col1X As Integer
    Dim Col2X As Integer
    Dim BaseSelection As String
    Dim LCurrSelectionTable As String
    ''' <summary>
    ''' One row per selectable column, in reader order. Slot 0 holds the column name, slot 1 its
    ''' .NET type name or "Combo"/"List", and slot 2 the column's ordinal as text. Rows 0 to 20
    ''' exist, so a 22nd matching column raises an exception inside BuildFields' first Try. The row
    ''' number is stored in each field label's Tag and read back by PraseSQL.
    ''' </summary>
    Dim Fields(20, 3) As String

    Private Sub DataFilterForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Col1X = 30
        Col2X = 150
        ' Col1X and Col2X must be set first, since every Add method reads them.
        BuildFields()
        Me.Label1.Text = "Please enter your selection and use the OK or Cancell buttons to continue." & vbCrLf & _
                         "Use the Show SQL button to view/modify the generated SQL Select command."
    End Sub
    Public Sub BuildFields()
        Dim Connection As OdbcConnection
        Dim ConnectionString As String
        Dim fldName As String
        Dim fldType As String
        Dim recCount As Integer
        Dim I As Integer
        Dim lcWidth As Int16
        ' Width is kept so the final resize changes only the height.
        lcWidth = Me.Width

        ' ***** Setup the database connection string
        ConnectionString = "DSN=" & DefDSN
        Connection = New OdbcConnection(ConnectionString)

        clsGlobals.AddToLog("Build Fields. ", "DEBUG")
        ' The base query is the report SQL cut before WHERE, then before ORDER BY, with case
        ' ignored. When both words occur, the ORDER BY cut of the full query is the one kept.
        BaseSelection = CurrReportSQL
        I = InStr(UCase(CurrReportSQL), "WHERE")
        If I > 0 Then BaseSelection = Trim(Mid(CurrReportSQL, 1, I - 1))
        I = InStr(UCase(CurrReportSQL), "ORDER BY")
        If I > 0 Then BaseSelection = Trim(Mid(CurrReportSQL, 1, I - 1))

        Try
            Dim selectCommand As New Odbc.OdbcCommand(BaseSelection)
            selectCommand.Connection = Connection
            Connection.Open()
            ' The query is executed but no row is read; only the column count, names and types are
            ' used.
            Dim myReader As OdbcDataReader = selectCommand.ExecuteReader()
            recCount = 0
            For I = 0 To myReader.FieldCount - 1
                fldName = myReader.GetName(I)
                fldType = myReader.GetFieldType(I).ToString
                ' Matching is a case-insensitive substring test, so a column is kept whenever its
                ' name occurs anywhere in CurrSelectionFields, including inside a longer name.
                If InStr(UCase(CurrSelectionFields), UCase(fldName)) > 0 Then
                    Fields(recCount, 0) = fldName
                    Fields(recCount, 1) = fldType
                    ' Ordinal of the column in the query result, stored as text.
                    Fields(recCount, 2) = "" & I
                    ' The Combo and List tests overwrite the .NET type name. List is tested last,
                    ' so a column named in both lists becomes a List.
                    If InStr(UCase(CurrSelectionCombos), UCase(fldName)) > 0 Then
                        Fields(recCount, 1) = "Combo"
                    End If
                    If InStr(UCase(CurrSelectionLists), UCase(fldName)) > 0 Then
                        Fields(recCount, 1) = "List"
                    End If
                    recCount += 1
                End If
            Next
            selectCommand.Connection.Close()
            myReader.Close()
            Connection.Close()


        Catch ee As Exception
            ' On failure, recCount stays at the count reached so far, and the second Try still
            ' lays out those rows.
            MsgBox("DataFilter: Problem retreiving the selection fields. Error: " & ee.Message, MsgBoxStyle.Exclamation, "Selection Error")
            AddToLog("DataFilter: Problem retreiving the selection fields. Error: " & ee.Message, "DEBUG")
            Me.Close()
        End Try

        Try
            For I = 0 To recCount - 1
                fldName = Fields(I, 0)
                fldType = Fields(I, 1)
                lcRow += 1
                ' Example: with lcRow 1, and GroupBox1 at Top 10 with Height 50, the row's top is
                ' 25 + 50 + 10 = 85.
                lcRowY = ((lcRow * lcRowHight)) + Me.GroupBox1.Size.Height + Me.GroupBox1.Top

                ' The Tag is the row index into Fields. PraseSQL treats only labels with a Tag as
                ' fields, and uses the Tag to find the field type.
                AddNewLabel(fldName, "" & I)
                ' The type string picks the kind of input. A type with no Case gets only its
                ' label, and PraseSQL then adds no condition for it.
                Select Case fldType
                Case "System.Int32", "System.Int24" 'Integer
                    AddNumericTextBox(fldName)
                Case "System.String" 'String
                    AddNewTextBox(fldName)
                Case "System.DateTime" 'Date
                    AddNewDatePicker(fldName)
                ' Int16 columns are shown as a yes/no dropdown, and the chosen True or False is
                ' written into the SQL as the database type writes a flag.
                Case "System.Boolean", "System.Int16"
                    AddNewCheckBox(fldName)
                Case "Combo"
                    AddNewCombo(fldName)
                Case "List"
                    ' lcRowY is already set, so the list starts on this row. The two extra rows
                    ' leave room for its 63-pixel height before the next field.
                    lcRow += 2
                    AddNewList(fldName)
                End Select

            Next
            ' One more row plus 10 pixels places the three buttons under the last field. The form
            ' height then becomes the button top plus three button heights.
            lcRow += 1
            lcRowY = ((lcRow * lcRowHight)) + Me.GroupBox1.Size.Height + Me.GroupBox1.Top + 10
            Execute_PB.Top = lcRowY
            Cancel_PB.Top = lcRowY
            SHowSQL_PB.Top = lcRowY
            Me.Size = New System.Drawing.Size(lcWidth, Cancel_PB.Top + (Cancel_PB.Size.Height * 3))
            AddToLog("Build success.", "DEBUG")
        Catch ee As Exception
            MsgBox(ee.ToString, MsgBoxStyle.Exclamation, "Data Selection Error")
        End Try

    End Sub

    ''' <summary>
    ''' The label text is the column name, which PraseSQL reads back as the prefix for the input
    ''' control names.
    ''' </summary>
    Public Sub AddNewLabel(ByVal fldName As String, ByVal fldTag As String)
        Dim NewControl As Label = New Label
        Me.Controls.Add(NewControl)
        NewControl.Name = fldName & "_Lbl"
        NewControl.Top = lcRowY
        NewControl.Left = Col1X
        NewControl.Size = New System.Drawing.Size(90, 13)
        ' Grows to its text, which Mono's font draws taller than 13 pixels.
        NewControl.AutoSize = True
        NewControl.Tag = fldTag
        NewControl.Text = fldName
    End Sub
    Public Sub AddNewTextBox(ByVal fldName As String)
        Dim NewControl As TextBox = New TextBox
        Me.Controls.Add(NewControl)
        ' The _Txt suffix is the key PraseSQL passes to Controls.Item, which finds a control by
        ' its Name.
        NewControl.Name = fldName & "_Txt"
        NewControl.Top = lcRowY
        NewControl.Left = Col2X
        NewControl.Size = New System.Drawing.Size(200, 13)
        NewControl.Tag = fldName
        NewControl.Text = ""
    End Sub
    ''' <summary>
    ''' Builds a ComboBox holding All, True and False under the _PD suffix. All adds no condition;
    ''' True or False is passed through CBool in PraseSQL.
    ''' </summary>
    Public Sub AddNewCheckBox(ByVal fldName As String)
        Dim NewControl As ComboBox = New ComboBox
        Me.Controls.Add(NewControl)
        NewControl.Name = fldName & "_PD"
        NewControl.Top = lcRowY
        NewControl.Left = Col2X
        NewControl.Size = New System.Drawing.Size(50, 13)
        NewControl.Tag = fldName
        NewControl.Items.Add("All")
        NewControl.Items.Add("True")
        NewControl.Items.Add("False")
        ' All is selected so the column starts unfiltered.
        NewControl.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Two text boxes, _Txt and _Txt1, form a From/To pair with a "To:" label between them. That
    ''' label gets no Tag, so PraseSQL skips it.
    ''' </summary>
    Public Sub AddNumericTextBox(ByVal fldName As String)
        Dim NewControl As TextBox = New TextBox
        Me.Controls.Add(NewControl)
        NewControl.Name = fldName & "_Txt"
        NewControl.Top = lcRowY
        NewControl.Left = Col2X
        NewControl.Size = New System.Drawing.Size(80, 13)
        NewControl.Tag = fldName
        NewControl.Text = ""

        Dim NewControl1 As Label = New Label
        Me.Controls.Add(NewControl1)
        NewControl1.Name = fldName & "_Lbl1"
        NewControl1.Top = lcRowY
        ' Each following control is positioned from the previous one's left edge and width, 10
        ' pixels apart.
        NewControl1.Left = Col2X + NewControl.Size.Width + 10
        NewControl1.Size = New System.Drawing.Size(20, 13)
        ' Grows to its text, which Mono's font draws taller than 13 pixels.
        NewControl1.AutoSize = True
        NewControl1.Text = "To:"

        Dim NewControl2 As TextBox = New TextBox
        Me.Controls.Add(NewControl2)
        NewControl2.Name = fldName & "_Txt1"
        NewControl2.Top = lcRowY
        NewControl2.Left = NewControl1.Left + NewControl1.Size.Width + 10
        NewControl2.Size = New System.Drawing.Size(80, 13)
        NewControl2.Tag = fldName
    End Sub
    ''' <summary>
    ''' Start and end pickers, _Dt and _Dt1, show a check box and begin unchecked. PraseSQL treats a
    ''' checked picker as a bound and an unchecked one as none.
    ''' </summary>
    Public Sub AddNewDatePicker(ByVal fldName As String)
        Dim NewControl As DateTimePicker = New DateTimePicker
        Me.Controls.Add(NewControl)
        NewControl.Name = fldName & "_Dt"
        NewControl.Top = lcRowY
        NewControl.Left = Col2X
        NewControl.Size = New System.Drawing.Size(100, 13)
        NewControl.Tag = fldName
        NewControl.Format = DateTimePickerFormat.Short
        NewControl.ShowCheckBox = True
        NewControl.Checked = False

        Dim NewControl1 As Label = New Label
        Me.Controls.Add(NewControl1)
        NewControl1.Name = fldName & "_Lbl1"
        NewControl1.Top = lcRowY
        NewControl1.Left = Col2X + NewControl.Size.Width + 10
        NewControl1.Size = New System.Drawing.Size(20, 13)
        ' Grows to its text, which Mono's font draws taller than 13 pixels.
        NewControl1.AutoSize = True
        NewControl1.Text = "To:"

        Dim NewControl2 As DateTimePicker = New DateTimePicker
        Me.Controls.Add(NewControl2)
        NewControl2.Name = fldName & "_Dt1"
        NewControl2.Top = lcRowY
        NewControl2.Left = NewControl1.Left + NewControl1.Size.Width + 10
        NewControl2.Size = New System.Drawing.Size(100, 13)
        NewControl2.Tag = fldName
        NewControl2.Format = DateTimePickerFormat.Short
        NewControl2.ShowCheckBox = True
        NewControl2.Checked = False
    End Sub
    ''' <summary>
    ''' Fills a multi-select list with the column's distinct values from CurrSelectionTable. Any
    ''' selected set becomes an OR of equalities in PraseSQL.
    ''' </summary>
    Public Sub AddNewList(ByVal fldName As String)
        Dim NewControl As ListBox = New ListBox
        Me.Controls.Add(NewControl)
        NewControl.Name = fldName & "_Lst"
        NewControl.Top = lcRowY
        NewControl.Left = Col2X
        NewControl.Size = New System.Drawing.Size(200, 63)
        NewControl.Tag = fldName
        ' MultiExtended lets several values be picked with Shift and Ctrl.
        NewControl.SelectionMode = SelectionMode.MultiExtended

        ' ***** Setup the database connection string
        Dim ConnectionString As String
        Dim Connection As OdbcConnection
        ConnectionString = "DSN=" & DefDSN
        Connection = New OdbcConnection(ConnectionString)
        Try
            ' GROUP BY on the one column returns each value once. The column and table names are
            ' placed into the SQL as they stand.
            Dim selectCommand As New OdbcCommand("SELECT " & fldName & " FROM " & CurrSelectionTable & " GROUP BY " & fldName)
            selectCommand.Connection = Connection
            Connection.Open()
            Dim myReader As OdbcDataReader = selectCommand.ExecuteReader()
            While myReader.Read()
                ' Values whose text is empty are left out. A database NULL comes back as DBNull,
                ' whose ToString is empty, so NULLs are left out too.
                If myReader.GetValue(0).ToString.Length > 0 Then
                    NewControl.Items.Add(myReader.GetValue(0).ToString)
                End If
            End While
            selectCommand.Connection.Close()
            myReader.Close()
            Connection.Close()
        Catch eee As Exception
            ' A failed query is only logged. The control stays on the form with whatever items
            ' were added before the error.
            AddToLog("Could not creat the List: " & fldName & ". Error: " & eee.Message, "DEBUG")
        End Try
        ' Nothing is selected at start, which PraseSQL treats as no filter for the column.
        NewControl.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' Same distinct-value lookup as AddNewList, but into a single-choice ComboBox whose first
    ''' item, "All", means no filter.
    ''' </summary>
    Public Sub AddNewCombo(ByVal fldName As String)
        Dim NewControl As ComboBox = New ComboBox
        Me.Controls.Add(NewControl)
        NewControl.Name = fldName & "_PD"
        NewControl.Top = lcRowY
        NewControl.Left = Col2X
        NewControl.Size = New System.Drawing.Size(200, 13)
        NewControl.Tag = fldName
        NewControl.Items.Add("All")

        ' ***** Setup the database connection string
        Dim ConnectionString As String
        Dim Connection As OdbcConnection
        ConnectionString = "DSN=" & DefDSN
        Connection = New OdbcConnection(ConnectionString)
        Try
            Dim selectCommand As New OdbcCommand("SELECT " & fldName & " FROM " & CurrSelectionTable & " GROUP BY " & fldName)
            selectCommand.Connection = Connection
            Connection.Open()
            Dim myReader As OdbcDataReader = selectCommand.ExecuteReader()
            While myReader.Read()
                If myReader.GetValue(0).ToString.Length > 0 Then
                    NewControl.Items.Add(myReader.GetValue(0).ToString)
                End If
            End While
            selectCommand.Connection.Close()
            myReader.Close()
            Connection.Close()
        Catch eee As Exception
            AddToLog("Could not creat the Combo: " & fldName & ". Error: " & eee.Message, "DEBUG")
        End Try
        ' Starts on "All".
        NewControl.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Closes without calling PraseSQL, so CurrReportSQL keeps the query it had when the form
    ''' opened.
    ''' </summary>
    Private Sub Cancel_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_PB.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rewrites CurrReportSQL from the entries, then closes the form.
    ''' </summary>
    Private Sub Execute_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Execute_PB.Click
        PraseSQL()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Splits the current query into its base, WHERE body and ORDER BY tail, and collects one
    ''' condition per filled field into lcLocate. It then rebuilds the query with the old and new
    ''' conditions joined by AND. Along the way it builds CurrReportFomatedSelection, a readable
    ''' line per field. CurrReportSQL changes only when at least one field added a condition.
    ''' </summary>
    Private Sub PraseSQL()

        Dim lcCurrSQL As String
        Dim lcWhereSQL As String
        Dim lcOrderBySQL As String
        Dim lcSector As String
        lcCurrSQL = CurrReportSQL
        lcOrderBySQL = ""
        lcWhereSQL = ""
        Dim lcResultsWhere As String = ""
        ' Semicolons are removed throughout the text, so the rebuilt query has none before the
        ' appended ORDER BY.
        lcCurrSQL = Replace(lcCurrSQL, ";", "")
        CurrReportFomatedSelection = ""

        ' As in BuildFields, these searches ignore case.
        Dim lcOrderPos As Integer = InStr(UCase(lcCurrSQL), "ORDER BY")
        Dim lcWherePos As Integer = InStr(UCase(lcCurrSQL), "WHERE")
        ' ORDER BY is cut first so the WHERE body taken next ends before it. Example: "SELECT *
        ' FROM T WHERE a=1 ORDER BY b" gives the tail "ORDER BY b", the WHERE body "(a=1)" and the
        ' base "SELECT * FROM T".
        If lcOrderPos > 0 Then
            lcOrderBySQL = Mid(lcCurrSQL, lcOrderPos)
            lcCurrSQL = Trim(Mid(lcCurrSQL, 1, lcOrderPos - 1))
        End If
        If lcWherePos > 0 Then
            ' Adding 5 skips the five letters of WHERE. The old condition is wrapped in
            ' parentheses so it binds as one term when joined by AND.
            lcWhereSQL = "(" & Trim(Mid(lcCurrSQL, lcWherePos + 5)) & ")"
            lcCurrSQL = Trim(Mid(lcCurrSQL, 1, lcWherePos - 1))
        End If

        Dim lcLocate As String
        lcLocate = ""
        Dim lcName As String
        Dim Checked As Boolean
        Dim fldIdx As Integer
        Dim lcFldType As String
        Dim lcStartV As String
        Dim lcEndV As String
        Dim lcHoldV As String
        Dim lcDtPick As DateTimePicker
        Dim lcDtPick1 As DateTimePicker
        Dim lcTmpPick As DateTimePicker
        ' Fields are found through their labels; the "To:" labels have no Tag and fail the test.
        For Each lcCtrl As Object In Me.Controls
            If TypeOf lcCtrl Is Label And lcCtrl.tag <> "" Then
                Checked = False
                ' Val turns the Tag back into the Fields row index set in BuildFields.
                fldIdx = Val(lcCtrl.tag)
                ' The label text is the column name and the prefix for the input control names.
                lcName = lcCtrl.Text
                lcFldType = Fields(fldIdx, 1)
                Select Case lcFldType
                Case "System.Int32", "System.Int24" 'Integer
                    lcStartV = Trim("" & Me.Controls.Item(lcName & "_Txt").Text)
                    lcEndV = Trim("" & Me.Controls.Item(lcName & "_Txt1").Text)
                    If lcStartV & lcEndV <> "" Then
                        ' A lone end value is moved to the start, so it yields an equality.
                        ' Example: only To = 7 gives "= 7".
                        If (lcEndV <> "") And (lcStartV = "") Then
                            lcStartV = lcEndV
                            lcEndV = ""
                        End If
                        If (lcStartV <> "") And (IsNumeric(lcStartV) = False) Then
                            MsgBox("Please enter a valid Numeric value for: " & lcName, MsgBoxStyle.Exclamation, "Invalid Numeric Value")
                            Exit Sub
                        End If
                        If (lcEndV <> "") And (IsNumeric(lcEndV) = False) Then
                            MsgBox("Please enter a valid Numeric value for: " & lcName, MsgBoxStyle.Exclamation, "Invalid Numeric Value")
                            Exit Sub
                        End If
                        ' Reversed bounds are swapped, so From 10 with To 5 gives BETWEEN 5 AND
                        ' 10.
                        If (lcEndV <> "") And (Val(lcEndV) < Val(lcStartV)) Then
                            lcHoldV = lcStartV
                            lcStartV = lcEndV
                            lcEndV = lcHoldV
                        End If
                        ' Each field's condition opens with "(" and is closed further down once
                        ' Checked is set. Later fields are joined with AND.
                        If lcLocate = "" Then
                            lcLocate = "(" & lcName
                            CurrReportFomatedSelection = lcName
                        Else
                            lcLocate = lcLocate & " AND (" & lcName
                            CurrReportFomatedSelection = CurrReportFomatedSelection & vbCrLf & lcName
                        End If
                        If Trim(lcEndV) <> "" Then
                            lcLocate = lcLocate & " BETWEEN " & lcStartV & " AND " & lcEndV
                            CurrReportFomatedSelection = CurrReportFomatedSelection & " BETWEEN " & lcStartV & " AND " & lcEndV
                        Else
                            lcLocate = lcLocate & " = " & lcStartV
                            CurrReportFomatedSelection = CurrReportFomatedSelection & " = " & lcStartV
                        End If
                        Checked = True
                    End If
                Case "System.String" 'String
                    lcStartV = Trim("" & (Me.Controls.Item(lcName & "_Txt").Text))
                    If lcStartV <> "" Then
                        If lcLocate = "" Then
                            lcLocate = "(" & lcName
                            CurrReportFomatedSelection = lcName
                        Else
                            lcLocate = lcLocate & " AND (" & lcName
                            CurrReportFomatedSelection = CurrReportFomatedSelection & vbCrLf & lcName
                        End If
                        ' The entered text matches anywhere in the column. Single quotes are
                        ' doubled for the SQL but kept as typed in the display text.
                        lcLocate = lcLocate & " LIKE '%" & Replace(lcStartV, "'", "''") & "%'"
                        CurrReportFomatedSelection = CurrReportFomatedSelection & " LIKE '%" & lcStartV & "%'"
                        Checked = True
                    End If
                Case "System.DateTime" 'Date
                    lcDtPick = CType(Me.Controls.Item(lcName & "_Dt"), DateTimePicker)
                    lcDtPick1 = CType(Me.Controls.Item(lcName & "_Dt1"), DateTimePicker)
                    ' A date condition needs at least one checked picker.
                    If lcDtPick1.Checked Or lcDtPick.Checked Then
                        If lcDtPick1.Checked And lcDtPick.Checked Then
                            If lcDtPick1.Value < lcDtPick.Value Then 'Reverse the dates for the selects
                                lcTmpPick = lcDtPick
                                lcDtPick = lcDtPick1
                                lcDtPick1 = lcTmpPick
                            End If
                        End If
                        ' With only the end date checked, the unchecked start picker is moved to
                        ' its earliest date, so the range below bounds the end alone. This also
                        ' changes that picker on screen.
                        If lcDtPick1.Checked And Not lcDtPick.Checked Then
                            lcDtPick.Value = lcDtPick.MinDate
                        End If
                        If lcLocate = "" Then
                            lcLocate = "("
                            CurrReportFomatedSelection = lcName
                        Else
                            lcLocate = lcLocate & " AND ("
                            CurrReportFomatedSelection = CurrReportFomatedSelection & vbCrLf & lcName
                        End If
                        ' A checked end picker means a range; otherwise only a lower bound from
                        ' the start picker is added.
                        If lcDtPick1.Checked Then ' Range Specified
                            Select Case DBType
                            Case 0 'Visual FoxPro
                                ' DBType selects how dates are written. 0 uses DateValue with a
                                ' yyyy-MM-dd string, 1 uses day differences from GETDATE with the
                                ' sortable "s" format, and 2 uses an eight-digit yyyyMMdd number.
                                ' The display text uses the short date format with its slashes
                                ' removed.
                                lcLocate = lcLocate & lcName & " >= DateValue('" & Format$(lcDtPick.Value, "yyyy-MM-dd") & "')" & " AND " & lcName & " <= DateValue('" & Format$(lcDtPick1.Value, "yyyy-MM-dd") & "')"
                                CurrReportFomatedSelection = CurrReportFomatedSelection & " >= " & Replace(Format(lcDtPick.Value, "d"), "/", "") & " AND " & lcName & " <= " & Replace(Format(lcDtPick1.Value, "d"), "/", "")
                            Case 1 'SQL 2005/2008
                                ' Both sides are offsets in days from today, so the test compares
                                ' calendar days and ignores the time of day.
                                lcLocate = lcLocate & "(DATEDIFF(dd, GETDATE(), [" & lcName & "]) BETWEEN DATEDIFF(dd, GETDATE(), '" & Format$(lcDtPick.Value, "s") & "') AND DATEDIFF(dd, GETDATE(), '" & Format$(lcDtPick1.Value, "s") & "'))"
                                CurrReportFomatedSelection = CurrReportFomatedSelection & "(DATEDIFF(dd, GETDATE(), [" & lcName & "]) BETWEEN DATEDIFF(dd, GETDATE(), '" & Format$(lcDtPick.Value, "s") & "') AND DATEDIFF(dd, GETDATE(), '" & Format$(lcDtPick1.Value, "s") & "'))"
                            Case 2 'Progress
                                lcLocate = lcLocate & lcName & " >= " & Format$(lcDtPick.Value, "yyyyMMdd") & " AND " & lcName & " <= " & Format$(lcDtPick1.Value, "yyyyMMdd")
                                CurrReportFomatedSelection = CurrReportFomatedSelection & " >= " & Replace(Format(lcDtPick.Value, "d"), "/", "") & " AND " & lcName & " <= " & Replace(Format(lcDtPick1.Value, "d"), "/", "")
                            End Select
                        Else
                            Select Case DBType
                            Case 0 'Visual FoxPro
                                lcLocate = lcLocate & lcName & " >= DateValue('" & Format$(lcDtPick.Value, "yyyy-MM-dd") & "')"
                                CurrReportFomatedSelection = CurrReportFomatedSelection & " >= " & lcDtPick.Value
                            Case 1 'SQL
                                ' DATEDIFF(dd, picked, field) >= 0 holds when the field's day is
                                ' on or after the picked day.
                                lcLocate = lcLocate & "(DATEDIFF(dd, '" & Format$(lcDtPick.Value, "s") & "', [" & lcName & "]) >= 0 )"
                                CurrReportFomatedSelection = CurrReportFomatedSelection & "(DATEDIFF(dd, GETDATE(), [" & lcName & "]) BETWEEN DATEDIFF(dd, GETDATE(), '" & Format$(lcDtPick.Value, "s") & "') AND DATEDIFF(dd, GETDATE(), '" & Format$(lcDtPick1.Value, "s") & "'))"
                            Case 2 'Progress
                                lcLocate = lcLocate & lcName & " >= " & Format$(lcDtPick.Value, "yyyyMMdd")
                                CurrReportFomatedSelection = CurrReportFomatedSelection & " >= " & lcDtPick.Value
                            End Select
                        End If
                        Checked = True
                    End If
                Case "System.Boolean", "System.Int16"
                    ' The chosen word, True or False, goes through CBool and GetBitStrValue for
                    ' the SQL, while the display text keeps the word.
                    lcSector = Trim("" & (Me.Controls.Item(lcName & "_PD").Text))
                    If (lcSector <> "") And (lcSector <> "All") Then
                        If lcLocate = "" Then
                            lcLocate = "(" & lcName
                            CurrReportFomatedSelection = lcName
                        Else
                            lcLocate = lcLocate & " AND (" & lcName
                            CurrReportFomatedSelection = CurrReportFomatedSelection & vbCrLf & lcName
                        End If
                        lcLocate = lcLocate & " = " & GetBitStrValue(CBool(lcSector))
                        CurrReportFomatedSelection = CurrReportFomatedSelection & " = " & lcSector
                        Checked = True
                    End If
                Case "Combo"
                    lcSector = Trim("" & (Me.Controls.Item(lcName & "_PD").Text))
                    If (lcSector <> "") And (lcSector <> "All") Then
                        If lcLocate = "" Then
                            lcLocate = "(" & lcName
                            CurrReportFomatedSelection = lcName
                        Else
                            lcLocate = lcLocate & " AND (" & lcName
                            CurrReportFomatedSelection = CurrReportFomatedSelection & vbCrLf & lcName
                        End If
                        ' Equality on the chosen value, quoted as text with single quotes doubled.
                        lcLocate = lcLocate & " = '" & Replace(lcSector, "'", "''") & "'"
                        CurrReportFomatedSelection = CurrReportFomatedSelection & " = '" & lcSector & "'"
                        Checked = True
                    End If
                Case "List"
                    Dim lcCtrlList As ListBox = CType(Me.Controls.Item(lcName & "_Lst"), ListBox)
                    ' Each selected value adds "(name = 'value')" to lcSublocate, joined by OR, so
                    ' the list condition matches any one of them.
                    Dim lcSublocate As String = ""
                    If lcCtrlList.SelectedItems.Count > 0 Then
                        If lcLocate = "" Then
                            lcLocate = "("
                        Else
                            lcLocate = lcLocate & " AND ("
                            CurrReportFomatedSelection = CurrReportFomatedSelection & vbCrLf
                        End If
                        For lcInx As Integer = 0 To lcCtrlList.SelectedItems.Count - 1
                            lcSector = lcCtrlList.SelectedItems.Item(lcInx).ToString
                            If (lcSector <> "") And (lcSector <> "All") Then
                                If lcSublocate = "" Then
                                    lcSublocate = "(" & lcName
                                    CurrReportFomatedSelection = CurrReportFomatedSelection & lcName
                                Else
                                    lcSublocate = lcSublocate & " OR (" & lcName
                                    CurrReportFomatedSelection = CurrReportFomatedSelection & vbCrLf & lcName
                                End If
                                lcSublocate = lcSublocate & " = '" & Replace(lcSector, "'", "''") & "')"
                                CurrReportFomatedSelection = CurrReportFomatedSelection & " = '" & lcSector & "')"
                                Checked = True
                            End If
                        Next
                        lcLocate = lcLocate & lcSublocate
                    End If
                End Select
                ' Only a field that added a condition gets its closing parenthesis.
                If Checked = True Then
                    lcLocate = lcLocate & ")"
                    lcResultsWhere = lcResultsWhere & lcLocate
                End If
            End If
        Next

        ' Example using the earlier split plus a numeric filter: "SELECT * FROM T WHERE ((a=1) AND
        ' (x = 5)) ORDER BY b". With no earlier WHERE, the result is "SELECT * FROM T WHERE ( (x =
        ' 5) )".
        If Len(Trim(lcLocate)) > 0 Then
            If lcWhereSQL <> "" Then
                lcCurrSQL = lcCurrSQL & " WHERE (" & lcWhereSQL & " AND " & lcLocate & ")"
            Else
                lcCurrSQL = lcCurrSQL & " WHERE ( " & lcLocate & " )"
            End If
            If lcOrderBySQL <> "" Then
                lcCurrSQL = lcCurrSQL & " " & lcOrderBySQL
            End If
            ' Nothing is written when no field was filled, so the query keeps its original text,
            ' semicolons included.
            CurrReportSQL = lcCurrSQL
        End If

    End Sub

    Private Sub SHowSQL_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SHowSQL_PB.Click
        ' PraseSQL writes CurrReportSQL for the dialog to show. Unless the SQL form executes,
        ' the query is put back, so a later OK or Cancel starts from it. CurrFilterClose is
        ' reset so the SQL form can ask for this form to close as well.
        Dim lcSavedSQL As String = CurrReportSQL
        PraseSQL()
        CurrFilterClose = False
        frmShowSQLForm.ShowDialog()
        If CurrFilterClose = True Then Me.Close() Else CurrReportSQL = lcSavedSQL
    End Sub


End Class
