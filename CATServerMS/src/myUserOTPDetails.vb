' Shows the Users table in a grid and fills a details panel from whichever row is clicked. The
' panel shows that identity's one-time password, secret data and a test box for checking an OTP.
' The last clicked row and column are kept in fields, so each button can reload the same row after
' it acts. The show, reset and response actions re-query the grid, put back the earlier sort and
' reselect the saved row index. The donotlocate flag keeps the name boxes from searching the grid
' while the panel is being filled.
Imports System.DirectoryServices
Imports System.ComponentModel

Public Class myUserOTPDetails

    ''' <summary>
    ''' Holds the default query set on Load; ResetSelection puts CurrReportSQL back to it after a
    ''' filter has narrowed the grid.
    ''' </summary>
    Private BasicSelection As String

    ''' <summary>
    ''' Row index of the last clicked cell; a header click stores -1, which LoadIdentityDetails and
    ''' the action buttons treat as no selection.
    ''' </summary>
    Private currSelRow As Integer = 0

    Private currSelCol As Integer = 0

    ''' <summary>
    ''' True only while LoadIdentityDetails writes grid values into the panel, so the TextChanged
    ''' handlers below skip locateInColumn during that fill.
    ''' </summary>
    Private donotlocate As Boolean = False

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The grid keeps a 40 pixel side margin and fills the height left below the OTP group box,
        ' e.g. a 800x600 form with the box 200 high at Y=10 gives a 760x370 grid.
        UsersView1.Size = New Size(Me.Size.Width - 40, (Me.Size.Height - testOTPGroupBox.Size.Height) - testOTPGroupBox.Location.Y - 20)
        '***************************************************
        MyBase.OnResize(e)
    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub UsersView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles UsersView1.CellClick
        'save values
        currSelRow = e.RowIndex
        ' Saved so that later button actions can reload this same row after they refresh the grid.
        currSelCol = e.ColumnIndex

        'load identity details
        LoadIdentityDetails(currSelRow, currSelCol)
    End Sub

    Public Sub LocateUser()
        ' The filter dialog is set up through shared CurrSelection values: the table, the fields
        ' it may filter on, which of those use combo boxes and which use lists, each name ended by
        ' a comma.
        Dim newDataFilterForm As New frmDataFilterForm

        CurrSelectionTable = "Users"
        CurrSelectionFields = "LoginName,FullName,CreationDate,ExpirationDate,Enabled,CellularType,OrgUnit,OnFixedPassword,"
        CurrSelectionCombos = "CellularType,"

        CurrSelectionLists = "OrgUnit,"

        newDataFilterForm.ShowDialog()
        newDataFilterForm.Dispose()

        CurrSelectionTable = "Users"
        ' Reloads from CurrReportSQL as it stands once the dialog has closed, so cancelling the
        ' dialog still refreshes with the previous query.
        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
    End Sub

    Public Sub Clear()
        ' Only TextBox controls are emptied; check boxes and date pickers in the panel keep their
        ' values.
        Dim ctl As Object
        For Each ctl In UserDetailsGroupBox.Controls
            Select Case ctl.GetType.Name
                Case Is = "TextBox"
                    ctl.text = ""
                Case Else
            End Select
        Next
    End Sub

    ''' <summary>
    ''' The order matters: BasicSelection must be set before CurrReportSQL copies it, and the grid
    ''' is loaded before the buttons are labelled from the settings.
    ''' </summary>
    Private Sub myUserOTPDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '**********************************************************************************

        SecretData_Txt.PasswordChar = "*"

        '*write the initial selection statement to be used
        BasicSelection = "SELECT UserID, LoginName, FullName, CreationDate, Enabled, ExpirationDate, Administrator, OrgUnit, FailedRequests, OnFixedPassword, SMSEnabled, LastSMSSentDate FROM Users ORDER BY LoginName"

        '**********************************************************************************

        'assign initial CurrReportSQL 
        CurrReportSQL = BasicSelection

        '**********************************************************************************

        CurrSelectionTable = "Users"
        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)

        '**********************************************************************************
        'fixed PW
        '**********************************************************************************

        If MySettings.UsingFixedPW = False Then
            ' Without a fixed password the password box starts hidden; LoadIdentityDetails may
            ' show it again for an administrator row.
            UserPW_Txt.Visible = False
            Label8.Visible = False
        End If

        '**********************************************************************************
        'show SD
        '**********************************************************************************

        If MySettings.DisableShowSD = True Then
            pbShowSD.Enabled = False
        End If

        If MySettings.ResetSDWhenViewed = True Then
            ' The doubled ampersand shows as a single "&" on the button, since a single one would
            ' mark a keyboard mnemonic.
            pbShowSD.Text = "Reset && Show SD"
            ToolTip1.SetToolTip(pbShowSD, "Reset the Secret Data then Show selected Identity's Secret Data. This action CHANGES the value of the Secret Data.")

            ckSDResponse.Text = "Reset SD && Generate Response"
            ToolTip1.SetToolTip(ckSDResponse, "Open the Challenge/Response form for the selected Identity's Secret Data. This action CHANGES the value of the Secret Data.")
        Else
            pbShowSD.Text = "Show SD"
            ToolTip1.SetToolTip(pbShowSD, "Show selected Identity's Secret Data. ")

            ckSDResponse.Text = "Generate Response"
            ToolTip1.SetToolTip(ckSDResponse, "Open the Challenge/Response form for the selected Identity's Secret Data.")
        End If

    End Sub

    Public Sub ResetSelection()
        '**************************************************************************
        'Resets user selection to the default
        '**************************************************************************
        CurrReportSQL = BasicSelection
        RefreshSelection()
    End Sub

    Public Sub RefreshSelection()
        '**************************************************************************
        'Refreshes current selection
        '**************************************************************************
        'now refresh the view
        CurrSelectionTable = "Users"
        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
    End Sub

    Public Sub RefreshIcons()

        '**************************************************************************
        'Purpose:  inserts a column of icons into the identities table/grid
        '           and sets the appropriate icon values
        'Parameters: none.
        '
        'Returns:  nothing.
        '**************************************************************************
        Dim ImgExpr As String

        ' Each call inserts a fresh image column at position 0 named "Icon", and the loop below
        ' fills it by name.
        Dim imgCol As New DataGridViewImageColumn

        'Create the new cell.
        Dim imgCell As New DataGridViewImageCell(True)

        imgCol.Name = "Icon"
        imgCol.Width = 30
        imgCol.ImageLayout = DataGridViewImageCellLayout.Normal
        imgCol.ValuesAreIcons = True
        imgCol.CellTemplate = imgCell

        UsersView1.Columns.Insert(0, imgCol)

        For Each gridRow As DataGridViewRow In UsersView1.Rows

            ' A row whose Enabled cell equals 0 gets the disabled-user icon; any other value gets
            ' the normal user icon.
            gridRow.Cells("Icon").Value = Nothing
            'determine what type of icon to show:
            If gridRow.Cells("Enabled").Value = 0 Then
                'User disabled
                gridRow.Cells("Icon").Value = My.Resources.UserDisabled
            Else
                'enabled user
                gridRow.Cells("Icon").Value = My.Resources.User
            End If

        Next

    End Sub

    Private Sub UsersView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles UsersView1.ColumnWidthChanged
        ' Widths are saved per column name under the "USERS" key whenever the user drags a column
        ' edge.
        SaveColWidth("USERS", e.Column.Name, e.Column.Width)
    End Sub

    Private Sub pbShowOTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbShowOTP.Click
        Dim LogEvent As clsLogEvent
        Dim EventFlag As Boolean

        ' Both tests are needed: a row must be selected in the grid and the panel must already
        ' hold a login name.
        If UsersView1.SelectedRows.Count = 0 Or LoginName_Txt.Text.Length = 0 Then
            MsgBox("Please select a user. Click on the gray selection area of the identity row.")
            Exit Sub
        End If

        '****************************************************************************************************

        If ckSendOTP.Checked = True Then

            Dim user As New clsUser
            user.LoginName = LoginName_Txt.Text.Trim

            ' A failure to record the SMS date is reported and logged but does not stop the OTP
            ' from being shown.
            If user.UpdateLastSMSSentDate = False Then
                MsgBox("Could not updatet the Last Sent SMS Date. Reason: " & user.ErrorMessage, MsgBoxStyle.Exclamation, "Data Selection Error")
                AddToLog("Could not updatet the Last Sent SMS Date for User: " & UserID_Txt.Text & " Error: " & user.ErrorMessage, "DEBUG")
            End If

        End If

        '****************************************************************************************************
        LogEvent = New clsLogEvent
        LogEvent.UserID = UserID_Txt.Text
        LogEvent.LoginName = LoginName_Txt.Text
        LogEvent.AdminUserID = AdminIDNum

        LogEvent.EventType = CatEventTypes.eAdministrator

        LogEvent.EventDescription = "Adminstrator viewed OTP of Identity"
        ' The audit event is written before the panel is reloaded; its result in EventFlag is not
        ' checked.
        EventFlag = LogEvent.AddEvent

        '**********************************************************************************
        ' Refresh the form
        '**********************************************************************************
        LoadIdentityDetails(currSelRow, currSelCol)

        ' Unmasking has to follow LoadIdentityDetails, because that method sets the mask character
        ' back to "*" each time it runs.
        OTP_Txt.PasswordChar = ""
        OTP_Txt.Refresh()
    End Sub

    Private Sub pbShowSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbShowSD.Click
        If MySettings.ResetSDWhenViewed = True Then
            ' When secret data is reset on viewing, the admin must confirm first; Cancel leaves
            ' everything unchanged and writes no log entry.
            If MsgBox("Notice - each time you show the Secret Data, for security reasons a NEW Secret Data is generated." & vbCrLf & vbCrLf & _
               "Press OK to show the Secret Data of the selected identity.", _
                      MsgBoxStyle.Question + MsgBoxStyle.OkCancel + _
                       MsgBoxStyle.Critical) = MsgBoxResult.Cancel Then Exit Sub
        End If

        If UsersView1.SelectedRows.Count = 0 Or LoginName_Txt.Text.Length = 0 Or currSelRow < 0 Then
            MsgBox("Please select a user. Click on the gray selection area of the identity row.")
            Exit Sub
        End If

        Dim LogEvent As clsLogEvent
        Dim EventFlag As Boolean
        LogEvent = New clsLogEvent
        LogEvent.UserID = UserID_Txt.Text
        LogEvent.LoginName = LoginName_Txt.Text
        LogEvent.AdminUserID = AdminIDNum

        LogEvent.EventType = CatEventTypes.eAdministrator

        LogEvent.EventDescription = "Adminstrator viewed Secret Data of Identity"
        ' The view is logged before any reset, so even a failed Randomize below leaves an audit
        ' entry.
        EventFlag = LogEvent.AddEvent


        Dim user As New clsUser
        user.LoginName = LoginName_Txt.Text.Trim
        If MySettings.ResetSDWhenViewed = True Then


            ' A failed reset exits before the grid refresh, so the panel keeps the old values,
            ' still masked.
            If user.Randomize = False Then
                MsgBox(user.ErrorMessage, MsgBoxStyle.Exclamation, "Data Selection Error")
                AddToLog("User Random: " & UserID_Txt.Text & " Error: " & user.ErrorMessage, "DEBUG")
                Exit Sub
            Else
                AddToLog("User Random: " & UserID_Txt.Text & " successful.", "DEBUG")
            End If

        End If
        '****************************************************************************************************

        '************************************************************************************************
        'retain sorting of the datagridview
        '************************************************************************************************
        'get existing sorted column
        Dim ExistingSortOrder As SortOrder
        Dim ExistingSortedColumn As DataGridViewColumn
        ' Sort column and direction are captured before RefreshSelection rebuilds the grid,
        ' because the refresh loses them.
        ExistingSortedColumn = UsersView1.SortedColumn
        ExistingSortOrder = UsersView1.SortOrder

        '************************************************************************************************

        '**********************************************************************************

        RefreshSelection()

        '**********************************************************************************
        ' deselect all selected rows since I use SelectedRows(0) for data entry
        '**********************************************************************************

        UsersView1.Rows(0).Selected = False
        '**********************************************************************************
        'sort the grid the way it was before refresh
        '**********************************************************************************
        'if a column was sorted, restore sort order
        If IsNothing(ExistingSortedColumn) = False Then
            'get reference to refreshed column
            ExistingSortedColumn = UsersView1.Columns(ExistingSortedColumn.Name)
            ' SortOrder runs None=0, Ascending=1, Descending=2 while ListSortDirection runs
            ' Ascending=0, Descending=1, so subtracting 1 converts, e.g. Descending 2 becomes 1;
            ' the column is first looked up again by name in the rebuilt grid.
            UsersView1.Sort(ExistingSortedColumn, ExistingSortOrder - 1)
        End If

        '**********************************************************************************
        ' Refresh the form
        '**********************************************************************************
        LoadIdentityDetails(currSelRow, currSelCol)

        ' The saved row index is reused after the re-sort, so it picks whatever row now sits at
        ' that position.
        UsersView1.CurrentCell = UsersView1.Item(0, currSelRow)

        ' Unmasked only after the reload, which would otherwise mask the field again.
        SecretData_Txt.PasswordChar = ""
        SecretData_Txt.Refresh()
    End Sub

    Private Sub Verify_PB_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Verify_PB.Click
        Dim status As Integer
        Dim LoginName As String
        Dim OTP As String
        Dim usrObjr As Object = Nothing

        ' The entered OTP is forced to upper case before the empty check and before it is sent for
        ' checking.
        VerifyOTP_Txt.Text = VerifyOTP_Txt.Text.ToUpper

        If VerifyOTP_Txt.Text.Length = 0 Then
            MsgBox("Please enter a valid OTP to test.")
            Exit Sub
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Do Check logon operation
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        LoginName = LoginName_Txt.Text
        OTP = VerifyOTP_Txt.Text.ToUpper

        Try

            ' The status from GetUser is overwritten by CheckLogon below, so only the logon result
            ' decides the outcome.
            status = SCV.GetUser(LoginName, usrObjr)

            System.Windows.Forms.Application.DoEvents()
            Dim usingUserPW As Boolean = False
            If UserPW_Txt.Visible = True Then
                usingUserPW = True
            End If

            ' The typed password is used when fixed passwords are on or the password box is
            ' showing (an administrator row); otherwise the configured default password is sent
            ' with the OTP.
            If MySettings.UsingFixedPW = False And usingUserPW = False Then
                status = SCV.CheckLogon(LoginName, _
                                MySettings.DefaultPassword, _
                                OTP, _
                                "Admin Testing OTP", _
                                "LocalHost")
            Else
                status = SCV.CheckLogon(LoginName, _
                                UserPW_Txt.Text, _
                                OTP, _
                                "Admin Testing OTP", _
                                "LocalHost")
            End If

            ' Zero means the OTP passed; any other code is turned into text by GetErrorString.
            If status <> 0 Then
                MsgBox("Varify failed. Reason: " & GetErrorString(status), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            MsgBox("OTP was verified successfuly.", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Verification could not be complete. Reason: " & ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Masks both secret fields and clears the password and test boxes before filling from the row.
    ''' For a negative row index nothing more happens and the function returns without setting a
    ''' result.
    ''' </summary>
    Public Function LoadIdentityDetails(ByVal currSelRow As Integer, ByVal currSelCol As Integer) As Boolean
        '**********************************************************************************
        OTP_Txt.PasswordChar = "*"
        SecretData_Txt.PasswordChar = "*"

        UserPW_Txt.Text = ""
        UserPW_Txt.Refresh()

        VerifyOTP_Txt.Text = ""
        VerifyOTP_Txt.Refresh()

        cbOnFixedPassword.Checked = False
        '**********************************************************************************
        If currSelRow >= 0 Then

            donotlocate = True
            UsersView1.Rows(currSelRow).Selected = True

            Dim ctl As Object
            Dim Idx As Integer
            For Each ctl In UserDetailsGroupBox.Controls
                ' Each panel control's Tag names the grid column it mirrors; controls with an
                ' empty Tag are skipped.
                If ctl.tag <> "" Then
                    Idx = UsersView1.Columns(ctl.tag).Index

                    Select Case ctl.GetType.Name
                        Case Is = "TextBox", "DateTimePicker"
                            ' Appending an empty string turns a Nothing cell into blank text
                            ' instead of failing the assignment.
                            ctl.text = UsersView1.Rows(currSelRow).Cells(Idx).Value & ""


                        Case Is = "CheckBox"
                            ' A null cell is not numeric, so the checkbox is cleared.
                            If IsNumeric(UsersView1.Rows(currSelRow).Cells(Idx).Value) Then
                                ctl.Checked = UsersView1.Rows(currSelRow).Cells(Idx).Value
                            Else
                                ctl.Checked = False
                            End If
                    End Select
                End If

            Next

            ' The timestamp in the group title shows when the panel was last filled.
            UserDetailsGroupBox.Text = "User Details - " & Now

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' USING the new way of getting a user
            Dim status As Integer
            Dim usrObjr As Object = Nothing
            Dim LoginName As String

            LoginName = LoginName_Txt.Text
            Try
                ' The OTP and secret data come from the object GetUser returns, not from the grid;
                ' any error, including a missing object, is shown and the fill continues.
                status = SCV.GetUser(LoginName, usrObjr)
                OTP_Txt.Text = usrObjr.OTP
                SecretData_Txt.Text = usrObjr.SecretData
            Catch ex As Exception
                MsgBox("Had a problem loading the identity details. Reason: " & ex.Message)
            End Try

            ' The password box is shown for administrator rows or when fixed passwords are on,
            ' which in turn decides which password Verify sends.
            If UsersView1.Rows(currSelRow).Cells("Administrator").Value Or MySettings.UsingFixedPW = True Then
                UserPW_Txt.Visible = True
                Label8.Visible = True
            Else
                UserPW_Txt.Visible = False
                Label8.Visible = False
            End If

            ' Cleared before returning so that typing in the name boxes searches the grid again.
            donotlocate = False
            Return True
        End If

    End Function

    Private Sub ckSDResponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckSDResponse.Click
        '**********************************************************************************


        If UsersView1.SelectedRows.Count = 0 Or LoginName_Txt.Text.Length = 0 Or currSelRow < 0 Then
            MsgBox("Please select a user. Click on the gray selection area of the identity row.")
            Exit Sub
        End If

        ' The response form gets the identity's ID and login name from the panel and is shown
        ' modally, so the refresh below runs only after it closes.
        Dim newSDResponseForm As New frmSecretDataResponse(UserID_Txt.Text, LoginName_Txt.Text)

        newSDResponseForm.ShowDialog()

        ' As in the Show SD path, this refresh restores the previous sort.
        Dim ExistingSortOrder As SortOrder = UsersView1.SortOrder
        Dim ExistingSortedColumn As DataGridViewColumn = UsersView1.SortedColumn
        RefreshSelection()
        ' The first row is deselected after the refresh, and the previous sort is restored through
        ' the same SortOrder-to-direction conversion as in the Show SD handler.
        UsersView1.Rows(0).Selected = False
        If IsNothing(ExistingSortedColumn) = False Then
            ExistingSortedColumn = UsersView1.Columns(ExistingSortedColumn.Name)
            UsersView1.Sort(ExistingSortedColumn, ExistingSortOrder - 1)
        End If
        ' The panel and current cell are then set again from the saved row index, as after showing
        ' secret data.
        LoadIdentityDetails(currSelRow, currSelCol)
        UsersView1.CurrentCell = UsersView1.Item(0, currSelRow)
    End Sub

    Private Sub LoginName_Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoginName_Txt.TextChanged
        ' Typing a login name moves the grid to the matching row, but not while the panel is being
        ' filled from the grid.
        If donotlocate = False Then
            locateInColumn("LoginName", LoginName_Txt.Text.Trim, UsersView1)
        End If
    End Sub

    Private Sub FullName_Txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FullName_Txt.TextChanged
        If donotlocate = False Then
            ' Works like the login name search, but matches against the FullName column.
            locateInColumn("FullName", FullName_Txt.Text.Trim, UsersView1)
        End If
    End Sub

End Class
