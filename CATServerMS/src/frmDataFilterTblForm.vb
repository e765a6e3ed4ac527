' Builds a filter form with one row per column of a given DataTable, each row holding a label, a
' text box and a check box stacked below Label2. The constructor stores the table, and Load sets
' the column positions and builds the rows, then moves the buttons below them and resizes the
' form. OK copies each filled text box whose name has an underscore after its first character into
' clsGlobals.CurrADSelection and sets PerformADSel True. Cancel sets PerformADSel False.
Imports System.Windows.Forms
Imports System.Data.OleDb

Public Class frmDataFilterTblForm
    ''' <summary>
    ''' Counts the rows placed so far and is never reset, so a second BuildFields call would stack
    ''' new rows below the old ones.
    ''' </summary>
    Dim lcRow As Int32 = 0
    Dim lcRowHight As Int32 = 25
    ''' <summary>
    ''' The Top for the row being added, shared by the three AddNew methods, so it must be set
    ''' before they are called.
    ''' </summary>
    Dim lcRowY As Int32
    Dim Col1X As Int32
    Dim Col2X As Int32
    Dim BaseSelection As String
    Dim LCurrSelectionTable As String
    ''' <summary>
    ''' Holds name, type name and index for each column; BuildFields resizes it to the table's
    ''' column count before filling it.
    ''' </summary>
    Dim Fields(0 To 20, 0 To 4) As String
    Dim myTbl As DataTable



    Private Sub DataFilterTblForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Col1X = 30
        Col2X = 150
        BuildFields()
        Label1.Text = "Please enter your selection and use the OK or Cancell buttons to continue."
    End Sub

    Sub BuildFields()
        Dim i As Integer
        Dim fldName As String
        Dim fldType As String
        Dim FldTag As String

        Dim lcDispWidth As Int16
        lcDispWidth = Me.Width

        ' Sizing the array to the column count discards its contents. Column 2 holds the column
        ' index as text.
        ReDim Fields(myTbl.Columns.Count - 1, 4)
        For i = 0 To myTbl.Columns.Count - 1
            fldName = myTbl.Columns(i).ColumnName
            fldType = myTbl.Columns(i).DataType.FullName
            Fields(i, 0) = fldName
            Fields(i, 1) = fldType
            Fields(i, 2) = "" & i
        Next i

        Try

            For i = 0 To myTbl.Columns.Count - 1
                fldName = Fields(i, 0)
                fldType = Fields(i, 1)


                lcRow = lcRow + 1
                ' With Label2.Top at 40, row 1 sits at 65 and row 2 at 90.
                lcRowY = lcRow * lcRowHight + Label2.Top

                AddNewLabel(fldName, "" & i)
                AddNewTextBox(fldName)
                AddNewCheckBox(fldName)

            Next i
            lcRow = lcRow + 1
            ' The buttons go one row below the last field, plus 10 pixels. With 3 columns and
            ' Label2.Top at 40, that gives 4*25+40+10 = 150.
            lcRowY = lcRow * lcRowHight + Label2.Top + 10
            Execute_PB.Top = lcRowY
            Cancel_PB.Top = lcRowY

            ' The width stays unchanged, and the height reaches three button heights past the
            ' buttons' top.
            Me.Size = New Size(lcDispWidth, Cancel_PB.Top + Cancel_PB.Size.Height * 3)

            clsGlobals.AddToLog("Build success.", "DEBUG")
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Data Selection Error")
        End Try

    End Sub

    Sub AddNewLabel(ByVal fldName As String, ByVal fldTag As String)
        Dim newLbl As New Label
        Controls.Add(newLbl)
        newLbl.Name = fldName & "_Lbl"
        newLbl.Top = lcRowY
        newLbl.Left = Col1X
        newLbl.Size = New Size(95, 13)
        newLbl.Tag = fldTag
        newLbl.Text = fldName
    End Sub

    Sub AddNewTextBox(ByVal fldName As String)
        Dim newTxtBox As New TextBox
        Me.Controls.Add(newTxtBox)
        newTxtBox.Name = fldName & "_Txt"
        newTxtBox.Top = lcRowY
        newTxtBox.Left = Col2X
        newTxtBox.Size = New Size(200, 13)
        newTxtBox.Tag = fldName
        newTxtBox.Text = ""
    End Sub

    Sub AddNewCheckBox(ByVal fldName As String)
        Dim newChkBox As New CheckBox
        Me.Controls.Add(newChkBox)
        newChkBox.Name = fldName & "_Chk"
        newChkBox.Top = lcRowY
        newChkBox.Left = Col2X + 220
        newChkBox.Size = New Size(20, 13)
        newChkBox.Tag = fldName
        newChkBox.Text = ""
    End Sub

    Private Sub Cancel_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_PB.Click

        clsGlobals.PerformADSel = False

        Me.Close()

    End Sub

    Private Sub Execute_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Execute_PB.Click

        Dim i As Int32 = 0
        Dim X

        For Each X In Me.Controls

            If TypeOf X Is TextBox Then
                If X.Text.Length > 0 And InStr(X.Name, "_") > 1 Then
                    ' InStrRev cuts at the last underscore, so "Cust_Id_Txt" gives "Cust_Id" even
                    ' when the field name has underscores.
                    clsGlobals.CurrADSelection(i, 0) = Mid(X.Name, 1, InStrRev(X.Name, "_") - 1) 'field name from object name.
                    clsGlobals.CurrADSelection(i, 1) = X.Text  'field text value.
                    ' Finds the row's check box by rebuilding its name from the field name.
                    Dim aChk As CheckBox = Me.Controls.Item(clsGlobals.CurrADSelection(i, 0) & "_Chk")  'get the checkbox object by name
                    If aChk.Checked() = True Then
                        clsGlobals.CurrADSelection(i, 2) = "E"
                    End If
                    ' Counts only filled boxes, so entries are packed from index 0 in control
                    ' order.
                    i = i + 1
                End If
            End If
        Next X


        clsGlobals.PerformADSel = True

        Me.Close()

    End Sub


    ''' <summary>
    ''' Stores the table here because BuildFields reads myTbl during Load.
    ''' </summary>
    Public Sub New(ByVal Tbl As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myTbl = Tbl
    End Sub

End Class
