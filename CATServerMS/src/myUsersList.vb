' Shows the Users table in a grid and lets an operator add, update, enable, disable, remove,
' re-randomize, retype and deploy identities. Clicking or right-clicking a row runs
' LoadSelectedRow, which copies the row into the detail controls and derives the user-type
' dropdown. The action methods read those controls back, validate them, and write through SCV,
' clsUser, clsSQL or clsUsersAccountsManager. Most of them then reload the grid from the shared
' CurrReportSQL, refill the drop-down lists and clear the inputs. Module-level values such as
' CurrReportSQL, CurrSelectionTable, DBType and DefDSN link the grid to the filter dialog and pick
' the SQL dialect. Throughout, a pdUserType index below 2 marks an administrator-type account and
' index 2 an ordinary user.
Imports System.Data.Odbc
Imports CATUtilities

Public Class myUsersList
    ''' <summary>
    ''' Unfiltered query built in the Load handler; ResetSelection copies it back into CurrReportSQL
    ''' to drop any filter.
    ''' </summary>
    Dim BasicSelection As String
    ''' <summary>
    ''' Administrator flag of the last row loaded into the details. UpdateUser uses it to tell a
    ''' promotion (password required) from an edit of an existing administrator.
    ''' </summary>
    Dim UserIsAdmin As Boolean

    ''' <summary>
    ''' The grid keeps a 30 px margin in width, and its height leaves room for the details group box
    ''' plus 20 px. Example: an 800x600 form with a 200 px high group box gives a 770x380 grid.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        UsersView1.Size = New Size(Me.Size.Width - 30, Me.Size.Height - UserDetailsGroupBox.Size.Height - 20)
    End Sub

    Private Sub UsersView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles UsersView1.CellClick
        ' Header clicks report RowIndex -1, and CurrentRow is not a data row for them, so nothing
        ' is loaded.
        If e.RowIndex < 0 Then
            Exit Sub
        End If

        LoadSelectedRow()

    End Sub

    ''' <summary>
    ''' Fills the detail controls from UsersView1.CurrentRow and sets pdUserType, UserIsAdmin and
    ''' the enabled state of the root-sensitive and admin-sensitive controls. Callers must make the
    ''' wanted row current first, as the MouseDown handler does.
    ''' </summary>
    Private Sub LoadSelectedRow()
        Dim ColIndex As Integer

        ' While the text boxes are filled, the TextChanged handlers would otherwise call
        ' locateInColumn and move the grid selection away from the row being loaded.
        donotlocate = True
        ' Controls are handled late-bound as Object, so Text, Value and Checked resolve at run
        ' time from the control type name. Controls with an empty Tag are skipped.
        For Each Control As Object In Me.UserDetailsGroupBox.Controls
            If Control.tag <> "" Then
                ' The Tag holds a grid column name, so each tagged control in the group box must
                ' name a column the grid query returns.
                ColIndex = UsersView1.Columns.Item(Control.tag).Index
                Select Case (Control.gettype.name)
                    ' Appending an empty string turns a DBNull or Nothing cell into an empty
                    ' string instead of raising an error.
                    Case ("TextBox") : Control.text = UsersView1.CurrentRow.Cells(ColIndex).value & ""
                    ' A cell that is not a date leaves the picker at its previous value.
                    Case ("DateTimePicker") : If IsDate(UsersView1.CurrentRow.Cells(ColIndex).Value) Then Control.Value = UsersView1.CurrentRow.Cells(ColIndex).Value
                    ' Only numeric cells are applied; 0 gives unchecked and any other number gives
                    ' checked.
                    Case ("CheckBox") : If IsNumeric(UsersView1.CurrentRow.Cells(ColIndex).Value) Then Control.Checked = UsersView1.CurrentRow.Cells(ColIndex).Value
                    Case ("ComboBox") : Control.text = UsersView1.CurrentRow.Cells(ColIndex).value & ""

                End Select
            End If
        Next
        ' The user type is derived as follows. A null or non-numeric UserAuthLevel falls back to
        ' the Administrator flag (index 0 if set, else 2). A level below 2 is used only when
        ' Administrator is nonzero, otherwise index 2. A level of 2 or more is used as is.
        ' Examples: level 1 with Administrator -1 gives index 1; level 0 with Administrator 0
        ' gives index 2; level 3 gives index 3.
        If IsNothing(UsersView1.CurrentRow.Cells("UserAuthLevel").Value) Then
            If UsersView1.CurrentRow.Cells("Administrator").Value Then
                pdUserType.SelectedIndex = 0
            Else
                pdUserType.SelectedIndex = 2
            End If
        ElseIf IsNumeric(UsersView1.CurrentRow.Cells("UserAuthLevel").Value) Then
            If UsersView1.CurrentRow.Cells("UserAuthLevel").Value < 2 Then
                If UsersView1.CurrentRow.Cells("Administrator").Value <> 0 Then
                    pdUserType.SelectedIndex = UsersView1.CurrentRow.Cells("UserAuthLevel").Value
                Else
                    pdUserType.SelectedIndex = 2
                End If

            Else
                ' The stored level becomes the dropdown index directly, so it must be lower than
                ' the number of items in pdUserType.
                pdUserType.SelectedIndex = UsersView1.CurrentRow.Cells("UserAuthLevel").Value
            End If
        Else
            If UsersView1.CurrentRow.Cells("Administrator").Value Then
                pdUserType.SelectedIndex = 0
            Else
                pdUserType.SelectedIndex = 2
            End If
        End If
        ' The root account keeps a fixed login name, type and enabled state here. DisableUser,
        ' DeleteUser, DeployUsers and ChangePasswordType also skip root rows.
        If txtLoginName.Text = "root" Then
            txtLoginName.ReadOnly = True
            pdUserType.Enabled = False
            ckEnabled.Enabled = False
        Else
            txtLoginName.ReadOnly = False
            pdUserType.Enabled = True
            ckEnabled.Enabled = True

        End If
        ' Taken from the stored Administrator column, not from the dropdown, so it reflects the
        ' account as saved.
        If UsersView1.CurrentRow.Cells("Administrator").Value Then UserIsAdmin = True Else UserIsAdmin = False

        ' Administrators cannot use a fixed password or SMS, matching the checks in AddUser and
        ' UpdateUser. For others, SMS is offered only when the send-OTP service is enabled.
        If UserIsAdmin Then
            ckOnFixedPassword.Enabled = False
            ckSMSEnabled.Enabled = False
        Else
            ckOnFixedPassword.Enabled = True
            If MySettings.EnableSendOTPService Then ckSMSEnabled.Enabled = True
        End If
        donotlocate = False
    End Sub

    ''' <summary>
    ''' The filter dialog is driven through shared globals: the table name and comma-terminated
    ''' lists of fields, combo fields and list fields. The grid then reloads from whatever
    ''' CurrReportSQL holds when the dialog closes.
    ''' </summary>
    Public Sub LocateUser()
        Dim frmDataFilter As New frmDataFilterForm
        CurrSelectionTable = "Users"
        CurrSelectionFields = "LoginName,FullName,CreationDate,ExpirationDate,Enabled,Email,Comment,Administrator,SMSEnabled,SMSNumber,CellularType,OrgUnit,ADGroup,OnFixedPassword,LastSMSSentDate,"
        CurrSelectionCombos = "CellularType,"
        CurrSelectionLists = "OrgUnit,"
        frmDataFilter.ShowDialog()
        frmDataFilter.Dispose()
        ' Set again after the dialog, so code that runs later sees the Users table whatever the
        ' dialog left in the global.
        CurrSelectionTable = "Users"

        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)

    End Sub

    ''' <summary>
    ''' Resets the details for a new entry. Only text boxes and combo boxes inside the group box are
    ''' emptied; check boxes and pickers get the explicit values below. The expiration here is one
    ''' year ahead, while the Load handler and ClearDataEntryFiels use ten years.
    ''' </summary>
    Public Sub Clear()
        For Each Control As Object In Me.UserDetailsGroupBox.Controls
            Select Case Control.gettype.name
                Case ("TextBox") : Control.text = ""
                ' Deselecting alone can leave typed text in an editable combo, so the text is
                ' emptied as well.
                Case ("ComboBox") : Control.SelectedIndex = -1 : Control.text = ""

            End Select
        Next
        ' The fixed-password inputs stay visible only in fixed-password mode.
        ' pdUserType_SelectedIndexChanged shows them again whenever an administrator type is
        ' chosen.
        If Not MySettings.UsingFixedPW Then
            Me.Password_Txt.Visible = False
            Me.PW_Txt.Visible = False
        End If

        txtLoginName.Enabled = True
        txtLoginName.ReadOnly = False

        ExpirationDate_Dt.Value = DateAdd(DateInterval.Year, 1, Now)
        ckOnFixedPassword.Checked = False

        pdUserType.Enabled = True
        ' Choosing index 2 fires pdUserType_SelectedIndexChanged when the index changes, and that
        ' handler applies the same ordinary-user settings.
        pdUserType.SelectedIndex = 2
        ckEnabled.Enabled = True
        ckOnFixedPassword.Enabled = True
        If MySettings.EnableSendOTPService Then ckSMSEnabled.Enabled = True

    End Sub

    ''' <summary>
    ''' Creates an identity in several steps. SCV.CreateUser makes the base record. An UPDATE
    ''' matched by LoginName fills the remaining columns. Fixed-password users get their last-sent
    ''' date stamped. Randomize(True) then generates the random string without prompts. Each
    ''' validation failure shows a message and returns before anything is written.
    ''' </summary>
    Public Sub AddUser()
        Dim Res As Integer, SQLString As String

        If txtLoginName.TextLength = 0 Then
            MsgBox("Please enter required data. Login Name is missing.", MsgBoxStyle.Exclamation, "Missing Login Name")
            Exit Sub
        End If
        If Not ValidName(txtLoginName.Text) Then
            MsgBox("Name is invalid. Check that ir does not contain invalid characters: ~!$%^&*():;""+=', or protected words like: root, select, where, delete, insert, update, execute")
            Exit Sub
        End If

        If MySettings.UsingFixedPW Then
            ' In fixed-password mode both boxes must match exactly (untrimmed here) and must not
            ' be blank.
            If ((Password_Txt.Text <> PW_Txt.Text) Or Len(Trim(Password_Txt.Text + "")) = 0) Then
                MsgBox("Please enter a valid Fixed Password for user.", MsgBoxStyle.Exclamation, "Password is Required")
                Exit Sub

            End If
        End If

        ' Spaces are removed before the numeric test, so "050 123 4567" is checked as
        ' "0501234567".
        If (ckSMSEnabled.Checked) And ((CellularNo_Txt.Text.Length = 0) Or (Not IsNumeric(CellularNo_Txt.Text.Replace(" ", "").Trim))) Then
            MsgBox("This user is selected for SMS Password. Please enter a valid Cellular number.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' The checkbox is also unchecked, so the form shows the state the check enforces before
        ' the operator retries.
        If (ckSMSEnabled.Checked) And (pdUserType.SelectedIndex < 2) Then
            MsgBox("Administrator can not be selected for SMS Password.", MsgBoxStyle.OkOnly)
            ckSMSEnabled.Checked = False
            Exit Sub
        End If
        If (ckOnFixedPassword.Checked) And (pdUserType.SelectedIndex < 2) Then
            MsgBox("Administrator can not be on Fixed Password.", MsgBoxStyle.OkOnly)
            ckOnFixedPassword.Checked = False
            Exit Sub
        End If


        Dim enabled As Boolean
        ' The account gets MySettings.DefaultPassword unless an administrator type is added
        ' outside fixed-password mode; then the typed password is used. In fixed-password mode
        ' only the length is checked, and tmpPW stays the default.
        Dim tmpPW As String = MySettings.DefaultPassword
        If (pdUserType.SelectedIndex < 2) Or MySettings.UsingFixedPW Then
            ' This comparison trims both boxes, unlike the fixed-password check above.
            If ((Trim(Password_Txt.Text) <> Trim(PW_Txt.Text)) Or Len(Trim(Password_Txt.Text + "")) = 0) Then
                MsgBox("Please enter a valid Fixed Password for new Administrator.", MsgBoxStyle.Exclamation, "Password is Required")
                Exit Sub
            End If
            If MySettings.UsingFixedPW Then
                ' The required length is Val of MySettings.ADAuthSeparator. Example: a setting of
                ' "8" demands exactly 8 characters, and a non-numeric setting yields 0.
                If Password_Txt.Text.Length <> Val(MySettings.ADAuthSeparator) Then
                    MsgBox("Please enter a valid Fixed Password of length: " & MySettings.ADAuthSeparator, MsgBoxStyle.Exclamation, "Password is Required")
                    Exit Sub
                End If
            Else
                tmpPW = Trim(Password_Txt.Text)
            End If
        End If
        ' Email is optional and validated only when something was typed.
        If (txtEmail.Text.Length > 0) And (Not EmailAddressCheck(txtEmail.Text)) Then
            MsgBox("Please enter a valid Email address.", MsgBoxStyle.Exclamation, "Email Invalid")
            Exit Sub
        End If

        Try
            ' Lets the UI repaint before the possibly slow creation call.
            Application.DoEvents()
            ' CreateUser gets enabled = True only for administrator types. The UPDATE below never
            ' sets Enabled, so ordinary users keep what the creation call stores for False.
            enabled = False
            If pdUserType.SelectedIndex < 2 Then enabled = True

            Res = SCV.CreateUser(globaladms, txtLoginName.Text, txtFullName.Text, txtEmail.Text, _
                                 tmpPW, enabled, txtComment.Text)

            ' A nonzero result is an error code that GetErrorString turns into text. No further
            ' writes happen for this user.
            If Res <> 0 Then
                MsgBox("Had an error defining the user: " & GetErrorString(Res), MsgBoxStyle.Exclamation, "User Error")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Had an error defining the user: " & ex.Message, MsgBoxStyle.Exclamation, "User Error")
            Exit Sub

        End Try
        ' Picks the SQL dialect by DBType. Cases 0 and 2 concatenate Booleans as "True"/"False".
        ' Case 1 uses ConvBit and an N'' Unicode literal for FullName. Any other DBType leaves the
        ' statement empty. Quotes are doubled in each text value. Expiration is set ten years
        ' ahead, whatever the picker shows, and the row is matched on the untrimmed login name
        ' that CreateUser received.
        SQLString = ""
        Select Case DBType
            Case 0
                SQLString = "UPDATE Users SET " &
                                 " Users.FullName = '" & Trim(txtFullName.Text).Replace("'", "''") & "'," &
                                 " Users.SMSEnabled = " & ckSMSEnabled.Checked & "," &
                                 " Users.SMSNumber = '" & Trim(CellularNo_Txt.Text).Replace("'", "''") & "'," &
                                 " Users.CellularType = '" & Trim(CellularType_PD.Text).Replace("'", "''") & "'," &
                                 " Users.OrgUnit = '" & Trim(pdOrgUnit.Text).Replace("'", "''") & "', " &
                                 " Users.CreationDate = '" & GetDateStrValue(Now) & "'," &
                                 " Users.ExpirationDate = '" & GetDateStrValue(DateAdd("yyyy", 10, Now)) & "'," &
                                 " Users.OnFixedPassword = " & ckOnFixedPassword.Checked & "," &
                                 " Users.UserAuthLevel = " & pdUserType.SelectedIndex & "," &
                                 " Users.ADUpdUID = 0" &
                                 " WHERE LoginName = '" & txtLoginName.Text.Replace("'", "''") & "'"
            ' Same columns as case 0, but in the bit and Unicode form.
            Case 1
                SQLString = "UPDATE Users SET " &
                                " Users.FullName = N'" & Trim(txtFullName.Text).Replace("'", "''") & "', " &
                                " Users.SMSEnabled = " & ConvBit(ckSMSEnabled.Checked) & "," &
                                " Users.SMSNumber = '" & Trim(CellularNo_Txt.Text).Replace("'", "''") & "'," &
                                " Users.CellularType = '" & Trim(CellularType_PD.Text).Replace("'", "''") & "'," &
                                " Users.OrgUnit = '" & Trim(pdOrgUnit.Text).Replace("'", "''") & "', " &
                                " Users.CreationDate = '" & GetDateStrValue(Now) & "'," &
                                " Users.ExpirationDate = '" & GetDateStrValue(DateAdd("yyyy", 10, Now)) & "'," &
                                " Users.OnFixedPassword = " & ConvBit(ckOnFixedPassword.Checked) & "," &
                                " Users.UserAuthLevel = " & pdUserType.SelectedIndex & "," &
                                " Users.ADUpdUID = 0" &
                                " WHERE LoginName = '" & txtLoginName.Text.Replace("'", "''") & "'"
            Case 2
                SQLString = "UPDATE Users SET " &
                                " Users.FullName = '" & Trim(txtFullName.Text).Replace("'", "''") & "'," &
                                " Users.SMSEnabled = " & ckSMSEnabled.Checked & "," &
                                " Users.SMSNumber = '" & Trim(CellularNo_Txt.Text).Replace("'", "''") & "'," &
                                " Users.CellularType = '" & Trim(CellularType_PD.Text).Replace("'", "''") & "'," &
                                " Users.OrgUnit = '" & Trim(pdOrgUnit.Text).Replace("'", "''") & "', " &
                                " Users.CreationDate = '" & GetDateStrValue(Now) & "'," &
                                " Users.ExpirationDate = '" & GetDateStrValue(DateAdd("yyyy", 10, Now)) & "'," &
                                " Users.OnFixedPassword = " & ckOnFixedPassword.Checked & "," &
                                " Users.UserAuthLevel = " & pdUserType.SelectedIndex & "," &
                                " Users.ADUpdUID = 0" &
                                " WHERE LoginName = '" & txtLoginName.Text.Replace("'", "''") & "'"
        End Select

        ' A failed UPDATE is reported and logged, but the method goes on, so the base record from
        ' CreateUser remains.
        Dim UpSQL As New clsSQL

        UpSQL.SQLStr = SQLString
        If Not UpSQL.ExecuteSQL Then
            MsgBox(UpSQL.ErrorMessage, MsgBoxStyle.Exclamation, "Data Selection Error")
            AddToLog("User add: " & UserID_Txt.Text & " Error: " & UpSQL.ErrorMessage)
        Else
            AddToLog("User add: " & UserID_Txt.Text & " successful.")
        End If

        ' Randomize ends by calling Clear, which unchecks ckOnFixedPassword and empties the group
        ' box text boxes, so both values are captured before it runs.
        Dim onFixedPW As Boolean = ckOnFixedPassword.Checked
        Dim newLoginName As String = txtLoginName.Text.Trim
        ' NoMess = True skips Randomize's prompts. It reads txtLoginName and ckSMSEnabled, which
        ' still hold the new user's values at this point.
        Randomize(True)
        If onFixedPW Then
            ' A fresh clsUser keyed only by login name is enough for stamping the date.
            Dim tmpAC As New clsUser
            tmpAC.LoginName = newLoginName
            If Not tmpAC.UpdateLastSMSSentDate Then
                MsgBox("Could not updatet the Last Date for Fixed PW. Reason: " & tmpAC.ErrorMessage, MsgBoxStyle.Exclamation, "Data Selection Error")
                AddToLog("Could not updatet the Last Sent SMS Date for User: " & UserID_Txt.Text & " Error: " & tmpAC.ErrorMessage)
            End If
        End If

        CurrSelectionTable = "Users"

        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
        refreshLists()
        Clear()

    End Sub

    ''' <summary>
    ''' For each selected row except root, sets Enabled off and ExpirationDate to now, matched by
    ''' UserID. A failure on one row is shown and logged, and the loop continues with the next.
    ''' </summary>
    Public Sub DisableUser()
        Dim indx As Integer
        Dim SQLString As String
        If UsersView1.SelectedRows.Count = 0 Then
            MsgBox("Please select users to Disable.", MsgBoxStyle.Exclamation, "Disable Users")
            Exit Sub
        End If

        ' The count shown includes any selected root row, even though that row is skipped below.
        If MsgBox("You are about to disable " & UsersView1.SelectedRows.Count & " Identities. Please press OK to continue.", MsgBoxStyle.OkCancel, "Disable Users") = vbCancel Then
            Exit Sub
        End If
        SQLString = ""
        For indx = 0 To UsersView1.SelectedRows.Count - 1
            If (UsersView1.SelectedRows(indx).Cells("LoginName").Value <> "root") Then
                Select Case DBType
                    Case 0
                        ' UserID is inserted unquoted, as a numeric literal.
                        SQLString = "UPDATE Users SET " &
                                    " Users.Enabled = False , " &
                                    " Users.ExpirationDate = '" & GetDateStrValue(Now) & "'" &
                                     " WHERE UserId = " & UsersView1.SelectedRows(indx).Cells("UserID").Value
                    Case 1
                        SQLString = "UPDATE Users SET " &
                                    " Users.Enabled = 0 , " &
                                    " Users.ExpirationDate = '" & GetDateStrValue(Now) & "'" &
                                     " WHERE UserId = " & UsersView1.SelectedRows(indx).Cells("UserID").Value
                    Case 2
                        SQLString = "UPDATE Users SET " &
                                    " Users.Enabled = False , " &
                                    " Users.ExpirationDate = '" & GetDateStrValue(Now) & "'" &
                                     " WHERE UserId = " & UsersView1.SelectedRows(indx).Cells("UserID").Value
                End Select

                Dim UpSQL As New clsSQL

                UpSQL.SQLStr = SQLString
                If Not UpSQL.ExecuteSQL Then
                    MsgBox(UpSQL.ErrorMessage, MsgBoxStyle.Exclamation, "Data Selection Error")
                    AddToLog("User Disable: " & UsersView1.SelectedRows(indx).Cells("UserID").Value & " Error: " & UpSQL.ErrorMessage)
                Else
                    AddToLog("User Disable: " & UserID_Txt.Text & " successful.")
                End If
            End If
        Next
        ' The grid is reloaded after the loop, so the selection is lost and the details are reset.
        CurrSelectionTable = "Users"

        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
        refreshLists()
        Clear()

    End Sub

    ''' <summary>
    ''' Re-enables each selected row, resets FailedRequests to 0 and pushes expiration ten years
    ''' ahead. Unlike DisableUser, root rows are not excluded here.
    ''' </summary>
    Public Sub EnableUser()
        Dim indx As Integer
        Dim SQLString As String
        If UsersView1.SelectedRows.Count = 0 Then
            MsgBox("Please select users to Enable.", MsgBoxStyle.Exclamation, "Disable Users")
            Exit Sub
        End If

        If MsgBox("You are about to Enable " & UsersView1.SelectedRows.Count & " Identities. Please press OK to continue.", MsgBoxStyle.OkCancel, "Disable Users") = vbCancel Then
            Exit Sub
        End If
        SQLString = ""
        For indx = 0 To UsersView1.SelectedRows.Count - 1
            ' Same three-dialect split as DisableUser: case 1 writes 1, cases 0 and 2 write True.
            Select Case DBType
                Case 0
                    SQLString = "UPDATE Users SET " &
                            " Users.Enabled = True, " &
                            " Users.FailedRequests = 0, " &
                            " Users.ExpirationDate = '" & GetDateStrValue(DateAdd("yyyy", 10, Now)) & "'" &
                            " WHERE UserId = " & UsersView1.SelectedRows(indx).Cells("UserID").Value
                Case 1
                    SQLString = "UPDATE Users SET " &
                            " Users.Enabled = 1, " &
                            " Users.FailedRequests = 0, " &
                            " Users.ExpirationDate = '" & GetDateStrValue(DateAdd("yyyy", 10, Now)) & "'" &
                            " WHERE UserId = " & UsersView1.SelectedRows(indx).Cells("UserID").Value
                Case 2
                    SQLString = "UPDATE Users SET " &
                            " Users.Enabled = True, " &
                            " Users.FailedRequests = 0, " &
                            " Users.ExpirationDate = '" & GetDateStrValue(DateAdd("yyyy", 10, Now)) & "'" &
                            " WHERE UserId = " & UsersView1.SelectedRows(indx).Cells("UserID").Value
            End Select

            Dim UpSQL As New clsSQL

            UpSQL.SQLStr = SQLString
            If Not UpSQL.ExecuteSQL Then
                MsgBox(UpSQL.ErrorMessage, MsgBoxStyle.Exclamation, "Data Selection Error")
                AddToLog("User Ensable: " & UserID_Txt.Text & " Error: " & UpSQL.ErrorMessage)
            Else
                AddToLog("User Enable: " & UserID_Txt.Text & " successful.")
            End If
        Next
        CurrSelectionTable = "Users"

        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
        refreshLists()
        Clear()

    End Sub

    ''' <summary>
    ''' Generates a new random string for the identity in txtLoginName through clsUser.Randomize.
    ''' With NoMess = False it first requires a login name and a UserID and asks for OK
    ''' confirmation. AddUser passes True to skip those checks for a new record.
    ''' </summary>
    Public Sub Randomize(Optional ByVal NoMess As Boolean = False)
        If Not NoMess Then
            If txtLoginName.TextLength = 0 Then
                MsgBox("Please select a user. Login Name is missing.", MsgBoxStyle.Exclamation, "Missing Login Name")
                Exit Sub
            End If

            If UserID_Txt.Text.Length = 0 Then
                MsgBox("Please select a user to update.", MsgBoxStyle.Exclamation, "User is required")
                Exit Sub
            End If

            ' Only an explicit OK proceeds; Cancel or closing the box returns without changes.
            If Not (MsgBox("Notice, you are about to create a new Random string for Identity: " & txtLoginName.Text &
                        ". A new Random string will change the Identity SecretData. Please press OK to continue.",
                        MsgBoxStyle.OkCancel + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Generating new Random string") = vbOK) Then
                Exit Sub
            End If
        End If

        Dim tmpAC As New clsUser

        tmpAC.LoginName = txtLoginName.Text.Trim
        ' The SMS flag comes from the checkbox on the form, not from the stored row.
        tmpAC.IsSendOTPEnabled = ckSMSEnabled.Checked
        If Not tmpAC.Randomize Then
            MsgBox(tmpAC.ErrorMessage, MsgBoxStyle.Exclamation, "Data Selection Error")
            AddToLog("User Random: " & UserID_Txt.Text & " Error: " & tmpAC.ErrorMessage)
        Else
            AddToLog("User Random: " & UserID_Txt.Text & " successful.")
        End If

        CurrSelectionTable = "Users"

        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
        refreshLists()
        Clear()

    End Sub

    ''' <summary>
    ''' Builds the base query, loads the grid and drop-downs, and then sets control availability
    ''' from MySettings. The final SelectedIndex = 2 triggers pdUserType_SelectedIndexChanged, which
    ''' finishes the password and checkbox state.
    ''' </summary>
    Private Sub myAddUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Columns named elsewhere in this form must appear here: UserID, LoginName, FullName,
        ' Enabled, Administrator, UserAuthLevel, SMSNumber, Email, OnFixedPassword and each
        ' control Tag.
        BasicSelection = "SELECT UserID, LoginName, FullName, CreationDate, Enabled, ExpirationDate, Email, Comment, Administrator," &
                        "UserAuthLevel, Creator,SMSEnabled, SMSNumber, CellularType, OrgUnit,ADGroup, FailedRequests, OnFixedPassword," &
                        " LastSMSSentDate, DeployedKey,DeployedDate,DeployedDownDate,DeployedJad,DeployedEncrypted,DeployedPW" &
                        " FROM Users ORDER BY LoginName"

        CurrReportSQL = BasicSelection
        CurrSelectionTable = "Users"

        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)

        refreshLists()

        ' Outside fixed-password mode the password boxes and their labels start hidden. Only
        ' pdUserType_SelectedIndexChanged shows them again.
        If Not MySettings.UsingFixedPW Then
            Me.Password_Txt.Visible = False
            Me.PW_Txt.Visible = False
            Me.Label12.Visible = False
            Me.Label13.Visible = False
        End If
        ' With AD sync on, these controls stay disabled for the form's lifetime, except that Clear
        ' re-enables txtLoginName, and Clear and ClearDataEntryFiels re-enable ckEnabled.
        If MySettings.ADSyncEnabled Then
            txtLoginName.Enabled = False
            txtFullName.Enabled = False
            ckEnabled.Enabled = False
            txtEmail.Enabled = False
            pdOrgUnit.Enabled = False
        End If
        ' The deploy menu items here and on the main form are switched off first. Each is switched
        ' on only when deployment services and its own SMS or Email service are enabled.
        frmMainForm.DeploySelectedIdentitiesBySMSToolStripMenuItem.Enabled = False
        frmMainForm.DeploySelectedIdentitiesByEmailToolStripMenuItem.Enabled = False
        DeployUsingSMSToolStripMenuItem.Enabled = False
        DeployUsingEmailToolStripMenuItem.Enabled = False
        If MySettings.EnableCATDeploymentServices Then
            If MySettings.EnableSMSServices Then
                frmMainForm.DeploySelectedIdentitiesBySMSToolStripMenuItem.Enabled = True
                DeployUsingSMSToolStripMenuItem.Enabled = True
            End If
            If MySettings.EnableEmailServices Then
                frmMainForm.DeploySelectedIdentitiesByEmailToolStripMenuItem.Enabled = True
                DeployUsingEmailToolStripMenuItem.Enabled = True
            End If
        End If
        ckSMSEnabled.Enabled = False
        If MySettings.EnableSendOTPService Then ckSMSEnabled.Enabled = True
        ' New entries default to a ten-year expiration.
        ExpirationDate_Dt.Value = DateAdd(DateInterval.Year, 10, Now)
        pdUserType.SelectedIndex = 2

    End Sub

    ''' <summary>
    ''' Drops any filter from LocateUser and reloads the grid with the unfiltered query.
    ''' </summary>
    Public Sub ResetSelection()
        CurrReportSQL = BasicSelection
        CurrSelectionTable = "Users"

        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)

    End Sub


    ''' <summary>
    ''' Refills pdOrgUnit and CellularType_PD with the distinct non-empty values in Users, each list
    ''' headed by a single-space entry. The two queries run in separate Try blocks on one
    ''' connection, so a failure in one list does not stop the other.
    ''' </summary>
    Public Sub refreshLists()
        pdOrgUnit.Items.Clear()
        CellularType_PD.Items.Clear()

        Dim Odbc_cn As OdbcConnection
        Dim cnString As String = "DSN=" & DefDSN
        Odbc_cn = New OdbcConnection(cnString)

        AddToLog("Initiating Lists. ")
        Try
            ' GROUP BY with HAVING <> '' gives distinct, sorted, non-empty values. NULL rows also
            ' drop out, because the comparison is not true for them.
            Dim myCommand As New OdbcCommand("SELECT Users.OrgUnit" & _
                            " FROM Users" & _
                            " GROUP BY Users.OrgUnit" & _
                            " HAVING Users.OrgUnit <>''" & _
                            " ORDER BY Users.OrgUnit;")
            myCommand.Connection = Odbc_cn
            Odbc_cn.Open()
            Dim dr As OdbcDataReader = myCommand.ExecuteReader()
            pdOrgUnit.Items.Add(" ")
            While dr.Read()
                pdOrgUnit.Items.Add(dr.GetString(0) & "")
            End While
            myCommand.Connection.Close()
            dr.Close()
            AddToLog("Initiating OrgUnit List success.")
        Catch e As Exception
            ' Closing here lets the second block open the same connection again.
            Odbc_cn.Close()
            MsgBox(e.ToString, MsgBoxStyle.Exclamation, "Initiating Lists Error")
            AddToLog("Initiating OrgUnit List Error: " & e.Message)
        End Try
        Try
            ' This command text is replaced before execution, so only the CellularType query runs
            ' in this block.
            Dim myCommand As New OdbcCommand("SELECT Users.OrgUnit" & _
                            " FROM Users" & _
                            " GROUP BY Users.OrgUnit" & _
                            " HAVING Users.OrgUnit <>''" & _
                            " ORDER BY Users.OrgUnit;")
            myCommand.Connection = Odbc_cn
            Odbc_cn.Open()
            myCommand.CommandText = "SELECT Users.CellularType" & _
                            " FROM Users" & _
                            " GROUP BY Users.CellularType" & _
                            " HAVING Users.CellularType <> ''" & _
                            " ORDER BY Users.CellularType;"
            Dim dr As OdbcDataReader = myCommand.ExecuteReader()
            CellularType_PD.Items.Add(" ")
            While dr.Read()
                CellularType_PD.Items.Add(dr.GetString(0))
            End While
            dr.Close()
            myCommand.Connection.Close()
            Odbc_cn.Close()
            AddToLog("Initiating CellularType List success")
        Catch e As Exception
            Odbc_cn.Close()
            MsgBox(e.ToString, MsgBoxStyle.Exclamation, "Initiating Lists Error")
            AddToLog("Initiating CellularType List Error: " & e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts an image column named Icon at position 0 and sets each row's icon from its Enabled
    ''' cell. A value of 0 (False) gets the disabled icon; any other value gets the normal user
    ''' icon.
    ''' </summary>
    Public Sub RefreshIcons()
        Dim ImgColumn As New DataGridViewImageColumn()

        ImgColumn.Name = "Icon"
        ImgColumn.Width = 30
        ImgColumn.ImageLayout = DataGridViewImageCellLayout.Normal
        ImgColumn.ValuesAreIcons = True

        Me.UsersView1.Columns.Insert(0, ImgColumn)


        For Each row As DataGridViewRow In UsersView1.Rows
            If row.Cells("Enabled").Value = 0 Then
                row.Cells("Icon").Value = My.Resources.UserDisabled
            Else
                row.Cells("Icon").Value = My.Resources.User
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores the new width under the USERS key each time the user resizes a column.
    ''' </summary>
    Private Sub UsersView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles UsersView1.ColumnWidthChanged
        SaveColWidth("USERS", e.Column.Name, e.Column.Width)
    End Sub

    ''' <summary>
    ''' Removes each selected non-root row through clsUser.DeleteUser. A row counts as a success
    ''' when ErrorMessage is empty. An exception stops the remaining rows, but Finally still reloads
    ''' the grid and clears the form.
    ''' </summary>
    Public Sub DeleteUser()
        Dim indx As Integer
        Dim TotSuccess As Integer = 0
        Dim tmpUsr As clsUser

        If UsersView1.SelectedRows.Count = 0 Then
            MsgBox("Please select users to Remove.", MsgBoxStyle.Exclamation, "Remove Users")
            Exit Sub
        End If

        If MsgBox("You are about to Remove " & UsersView1.SelectedRows.Count & " Identities. Please press OK to continue.", MsgBoxStyle.OkCancel, "Disable Users") = vbCancel Then
            Exit Sub
        End If
        Try
            For indx = 0 To UsersView1.SelectedRows.Count - 1
                If (UsersView1.SelectedRows(indx).Cells("LoginName").Value <> "root") Then
                    tmpUsr = New clsUser
                    tmpUsr.UserID = UsersView1.SelectedRows(indx).Cells("UserID").Value
                    tmpUsr.LoginName = UsersView1.SelectedRows(indx).Cells("LoginName").Value

                    tmpUsr.DeleteUser()

                    ' A new clsUser per row means an error message never carries over from an
                    ' earlier row.
                    If tmpUsr.ErrorMessage = "" Then
                        TotSuccess += 1
                        AddToLog("User Disable: " & tmpUsr.LoginName & " successful.")
                    End If
                End If
            Next
            MsgBox("Successfuly Removed: " & TotSuccess & " identities.")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Data Selection Error")
            ' indx still points at the row that failed, so the log names that row's UserID.
            AddToLog("Users Remove, at: " & UsersView1.SelectedRows(indx).Cells("UserID").Value & " Error: " & ex.Message)

        Finally


            CurrSelectionTable = "Users"

            RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
            refreshLists()
            Clear()
        End Try


    End Sub

    ''' <summary>
    ''' Sends the selected identities by "SMS" or "EMAIL". The encryption dialog returns its choice
    ''' through globals. Each deployable row is queued in UsrServ with its encrypted SecretData, and
    ''' DeployAccounts sends the batch using the admin credentials and the admin's current OTP. Root
    ''' rows and fixed-password rows are skipped.
    ''' </summary>
    Public Sub DeployUsers(ByVal SendBy As String)
        Dim indx As Integer


        Dim SelRow As Integer = -1, SentNo As Integer, tmpSD As String, tmpSDC As clsSDEncryption,
            UsrServ As clsUsersAccountsManager, tmpUA As clsUserAccount
        Dim tmpWS As clsWebService, tmpObj As Object
        If UsersView1.SelectedRows.Count = 0 Then
            MsgBox("Please select users to Deploy.", MsgBoxStyle.Exclamation, "Deploy Users")
            Exit Sub
        End If

        If MsgBox("You are about to Deploy (Send CAT by SMS/Email) " & UsersView1.SelectedRows.Count & " Identities. Please press OK to continue.", MsgBoxStyle.OkCancel, "Disable Users") = vbCancel Then
            Exit Sub
        End If
        ' The index of the first selected row is kept so it can be scrolled to and reselected
        ' after the reload. This assumes the reload keeps the same row order.
        SelRow = UsersView1.SelectedRows(0).Index

        ' Preset to -1 so that closing the dialog without a choice is detected below and aborts
        ' the deployment.
        SelectedEncryptionMethod = -1
        SelectedEncryptionString = ""
        SelectedVerificationText = ""

        frmSelectDeploymentEncMethod.ShowDialog()
        Application.DoEvents()
        If SelectedEncryptionMethod < 0 Then Exit Sub

        ' Each return path below resets the cursor before showing its message.
        Cursor = Cursors.WaitCursor
        Application.DoEvents()

        ' We are ok to start.
        UsrServ = New clsUsersAccountsManager


        tmpSDC = New clsSDEncryption
        tmpSDC.CSVFilePath = "for future use"
        tmpSDC.SameEncryptionKey = SelectedEncryptionString
        tmpSDC.EncryptionMethod = SelectedEncryptionMethod
        tmpWS = New clsWebService(MySettings.CATASAPIServicesURL)
        SentNo = 0

        For indx = 0 To UsersView1.SelectedRows.Count - 1
            ' Despite its name, SentNo counts rows that are skipped: root rows and rows whose
            ' OnFixedPassword cell is true.
            If (UsersView1.SelectedRows(indx).Cells("LoginName").Value <> "root") And Not (UsersView1.SelectedRows(indx).Cells("OnFixedPassword").Value) Then
                tmpUA = New clsUserAccount

                ' Appending an empty string turns null contact cells into empty strings.
                tmpUA.CellularNumber = UsersView1.SelectedRows(indx).Cells("SMSNumber").Value & ""
                tmpUA.Email = UsersView1.SelectedRows(indx).Cells("Email").Value & ""
                tmpUA.LoginName = UsersView1.SelectedRows(indx).Cells("LoginName").Value
                tmpUA.FullName = UsersView1.SelectedRows(indx).Cells("FullName").Value
                tmpUA.UserID = UsersView1.SelectedRows(indx).Cells("UserID").Value

                tmpObj = Nothing
                ' GetUser fills tmpObj, which is read late-bound for SecretData. The value is then
                ' encrypted for this login by tmpSDC.
                SCV.GetUser(tmpUA.LoginName, tmpObj)

                tmpSD = tmpObj.SecretData
                tmpSDC.LoginName = tmpUA.LoginName
                tmpUA.SD = tmpSDC.GetEncryptedSD(tmpSD)
                tmpUA.EncryptPW = ""
                tmpUA.IsEncrypted = False
                ' Method 0 sends unencrypted; a higher method attaches the encryption string
                ' chosen in the dialog.
                If SelectedEncryptionMethod > 0 Then
                    tmpUA.IsEncrypted = True
                    tmpUA.EncryptPW = SelectedEncryptionString
                End If
                tmpUA.VerificationText = SelectedVerificationText
                ' OTP length, password type and site name come from the web service object built
                ' from CATASAPIServicesURL.
                tmpUA.Length = tmpWS.OTPLength
                tmpUA.PWType = tmpWS.PWType
                tmpUA.ServiceURL = ""
                tmpUA.SiteName = tmpWS.WebServiceName
                UsrServ.AddUserAccountToTable(tmpUA)
            Else
                SentNo += 1
            End If
        Next
        ' Example: with 3 rows selected, if all 3 are skipped the method stops. If 2 are skipped,
        ' the operator must confirm before the remaining one is sent.
        If UsersView1.SelectedRows.Count = SentNo Then
            Cursor = Cursors.Default
            MsgBox("Selected users are not deployable. You can not deploy the root user or any users set for Fixed Password.")
            Exit Sub
        End If
        If SentNo > 0 Then
            If MsgBox("Some users are not deployable. You can not deploy the root user or any users set for Fixed Password. Press OK to continue.", MsgBoxStyle.OkCancel) = vbCancel Then
                Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        UsrServ.AdminID = AdminID
        UsrServ.AdminPW = AdminPW

        tmpObj = Nothing
        ' The OTP of the logged-in admin is fetched just before deployment and handed to the
        ' manager with the ID and password.
        SCV.GetUser(AdminID, tmpObj)
        UsrServ.AdminOTP = tmpObj.OTP

        If Not UsrServ.DeployAccounts(SendBy, MySettings.UsingASPURL, MySettings.DownloadCATURL, MySettings.SMSSendByEmailParameters) Then
            Cursor = Cursors.Default
            MsgBox("The following error occured: " & UsrServ.ErrorMsg)
        Else
            Cursor = Cursors.Default
            MsgBox("Deployment was successful")
        End If

        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
        ' Restores the scroll position and selection saved before the dialog.
        UsersView1.FirstDisplayedScrollingRowIndex = SelRow
        UsersView1.Rows(SelRow).Selected = True

    End Sub

    ''' <summary>
    ''' Validates the details, copies every control into a clsUser keyed by the numeric UserID, and
    ''' calls UpdateUser. Fixed-password users then get the last-sent date stamped. An UpdateUser
    ''' failure is shown, but the refresh and clear still run.
    ''' </summary>
    Public Sub UpdateUser()
        Dim Admin As Boolean
        If txtLoginName.TextLength = 0 Then
            MsgBox("Please enter required data. Login Name is missing.", MsgBoxStyle.Exclamation, "Missing Login Name")
            Exit Sub
        End If

        If UserID_Txt.Text.Length = 0 Then
            MsgBox("Please select an Identity to update.", MsgBoxStyle.Exclamation, "User is required")
            Exit Sub
        End If

        If (txtEmail.Text.Length > 0) And (Not EmailAddressCheck(txtEmail.Text)) Then
            MsgBox("Please enter a valid Email address.", MsgBoxStyle.Exclamation, "Email Invalid")
            Exit Sub
        End If

        Dim needPW As Boolean = False
        ' A password is required only when an account stored as non-admin is promoted to an
        ' administrator type.
        If (Not UserIsAdmin) And (pdUserType.SelectedIndex < 2) Then
            If ((Trim(Password_Txt.Text) <> Trim(PW_Txt.Text)) Or Len(Trim(Password_Txt.Text + "")) = 0) Then
                MsgBox("Please enter a valid Fixed Password for new Administrator.", MsgBoxStyle.Exclamation, "Password is Required")
                Exit Sub
            Else
                needPW = True
            End If
        End If
        ' Spaces are removed and dots become "X" so that a number with a decimal point fails
        ' IsNumeric. Example: "050.123" becomes "050X123" and is rejected.
        If (ckSMSEnabled.Checked) And ((CellularNo_Txt.Text.Length = 0) Or (Not IsNumeric(CellularNo_Txt.Text.Replace(" ", "").Replace(".", "X").Trim))) Then
            MsgBox("This user is selected for SMS Password. Please enter a valid Cellular number.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If (ckSMSEnabled.Checked) And (pdUserType.SelectedIndex < 2) Then
            MsgBox("Administrator/Support can not be selected for SMS Password.", MsgBoxStyle.OkOnly)
            ckSMSEnabled.Checked = False
            Exit Sub
        End If
        If (ckOnFixedPassword.Checked) And (pdUserType.SelectedIndex < 2) Then
            MsgBox("Administrator/Support can not be on Fixed Password.", MsgBoxStyle.OkOnly)
            ckOnFixedPassword.Checked = False
            Exit Sub
        End If


        ' In fixed-password mode the length check applies to every update, including ordinary
        ' users. The required length is Val of MySettings.ADAuthSeparator.
        If MySettings.UsingFixedPW Then
            If Password_Txt.Text.Length <> Val(MySettings.ADAuthSeparator) Then
                MsgBox("Please enter a valid Fixed Password of length: " & MySettings.ADAuthSeparator, MsgBoxStyle.Exclamation, "Password is Required")
                Exit Sub
            End If

        End If

        Dim tmpAC As New clsUser

        tmpAC.LoginName = txtLoginName.Text.Trim
        tmpAC.FullName = txtFullName.Text.Trim
        tmpAC.SMSEnabled = ckSMSEnabled.Checked

        Admin = False
        ' Administrator is true for indexes 0 and 1, and UserAuthLevel stores the index itself,
        ' which LoadSelectedRow reads back.
        If pdUserType.SelectedIndex < 2 Then Admin = True
        tmpAC.Administrator = Admin
        tmpAC.UserAuthLevel = pdUserType.SelectedIndex
        tmpAC.Enabled = ckEnabled.Checked


        ' Spaces are removed from the cellular number before storing, matching the validation
        ' above.
        tmpAC.CellularNo = CellularNo_Txt.Text.Replace(" ", "").Trim
        tmpAC.CellularType = CellularType_PD.Text.Trim
        tmpAC.OrgUnit = pdOrgUnit.Text.Trim
        tmpAC.Comment = txtComment.Text.Trim
        tmpAC.Email = txtEmail.Text.Trim
        tmpAC.ExpirationDate = ExpirationDate_Dt.Value
        tmpAC.OnFixedPassword = ckOnFixedPassword.Checked
        tmpAC.Password = Me.Password_Txt.Text.Trim
        ' UserID_Txt must hold a whole number; CType raises an exception otherwise, and this
        ' method does not catch it.
        tmpAC.UserID = CType(UserID_Txt.Text, Long)

        If Not tmpAC.UpdateUser() Then
            MsgBox(tmpAC.ErrorMessage, MsgBoxStyle.Exclamation, "Data Update Error")
        End If

        ' The same clsUser instance is reused for the date stamp, keyed again by the trimmed login
        ' name.
        If ckOnFixedPassword.Checked Then
            tmpAC.LoginName = txtLoginName.Text.Trim
            If Not tmpAC.UpdateLastSMSSentDate Then
                MsgBox("Could not updatet the Last Date for Fixed PW. Reason: " & tmpAC.ErrorMessage, MsgBoxStyle.Exclamation, "Data Selection Error")
                AddToLog("Could not updatet the Last Sent SMS Date for User: " & UserID_Txt.Text & " Error: " & tmpAC.ErrorMessage)
            End If
        End If

        CurrSelectionTable = "Users"

        RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
        refreshLists()
        Clear()

    End Sub

    ''' <summary>
    ''' Checking SMS unchecks fixed password. The other handler then sees an unchecked box and does
    ''' nothing, so the two handlers do not loop.
    ''' </summary>
    Private Sub SMSEnabled_Ck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckSMSEnabled.CheckedChanged
        If ckSMSEnabled.Checked Then ckOnFixedPassword.Checked = False
    End Sub

    ''' <summary>
    ''' The mirror rule: fixed password and SMS cannot both be checked.
    ''' </summary>
    Private Sub ckOnFixedPassword_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckOnFixedPassword.CheckedChanged
        If ckOnFixedPassword.Checked Then ckSMSEnabled.Checked = False
    End Sub

    Private Sub pdUserType_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pdUserType.MouseWheel

    End Sub

    ''' <summary>
    ''' Administrator types (index below 2) show the password inputs and force both checkboxes off
    ''' and disabled. Ordinary types hide the inputs unless fixed-password mode is on, re-enable
    ''' fixed password, and enable SMS only when the send-OTP service is on.
    ''' </summary>
    Private Sub pdUserType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pdUserType.SelectedIndexChanged
        If pdUserType.SelectedIndex < 2 Then
            Me.Password_Txt.Visible = True
            Me.PW_Txt.Visible = True
            Me.Label12.Visible = True
            Me.Label13.Visible = True
            ' The box is unchecked before it is disabled, so an administrator type never keeps a
            ' hidden fixed-password setting.
            ckOnFixedPassword.Checked = False
            ckOnFixedPassword.Enabled = False
            ckSMSEnabled.Enabled = False
            ckSMSEnabled.Checked = False
        Else
            If Not MySettings.UsingFixedPW Then
                Me.Password_Txt.Visible = False
                Me.PW_Txt.Visible = False
                Me.Label12.Visible = False
                Me.Label13.Visible = False
            End If
            ckOnFixedPassword.Enabled = True
            If MySettings.EnableSendOTPService Then ckSMSEnabled.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Resets every input, including UserID_Txt and both checkboxes, to new-user defaults and
    ''' clears the grid selection. The right-click handler calls it before loading the clicked row.
    ''' </summary>
    Public Sub ClearDataEntryFiels()
        UserID_Txt.Text = ""
        txtLoginName.Text = ""
        txtFullName.Text = ""
        ckEnabled.Checked = True
        ckEnabled.Enabled = True
        ' This fires pdUserType_SelectedIndexChanged if the index changes, which updates the
        ' password inputs and checkboxes.
        pdUserType.SelectedIndex = 2
        ExpirationDate_Dt.Value = DateAdd(DateInterval.Year, 10, Now)
        Password_Txt.Text = ""
        PW_Txt.Text = ""
        txtEmail.Text = ""
        ckOnFixedPassword.Checked = False
        ckSMSEnabled.Checked = False
        CellularNo_Txt.Text = ""
        CellularType_PD.SelectedIndex = -1
        pdOrgUnit.SelectedIndex = -1
        txtComment.Text = ""
        txtLoginName.ReadOnly = False
        pdUserType.Enabled = True
        UsersView1.ClearSelection()
    End Sub

    ''' <summary>
    ''' Incremental search: typing a login name moves the grid to the matching row, unless
    ''' LoadSelectedRow is filling the box.
    ''' </summary>
    Private Sub LoginName_Txt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoginName.TextChanged
        If Not donotlocate Then locateInColumn("LoginName", txtLoginName.Text.Trim, UsersView1)
    End Sub

    Private Sub FullName_Txt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFullName.TextChanged
        If Not donotlocate Then locateInColumn("FullName", txtFullName.Text.Trim, UsersView1)
    End Sub

    ''' <summary>
    ''' On right-click the details are cleared and the clicked row is made current and loaded before
    ''' the context menu appears. A click outside any row leaves the details empty and shows no
    ''' menu.
    ''' </summary>
    Private Sub UsersView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UsersView1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ClearDataEntryFiels()
            Dim tmphit As DataGridView.HitTestInfo
            tmphit = Me.UsersView1.HitTest(e.X, e.Y)

            If tmphit.RowIndex < 0 Then Exit Sub
            UsersView1.Rows(tmphit.RowIndex).Selected = True
            ' Setting CurrentCell is needed because LoadSelectedRow reads CurrentRow, not
            ' SelectedRows.
            UsersView1.CurrentCell = UsersView1(0, tmphit.RowIndex)
            LoadSelectedRow()
            ContextMenuStrip1.Show(UsersView1, New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub RemoveIdentityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveIdentityToolStripMenuItem.Click
        DeleteUser()
    End Sub

    Private Sub DisableIdentityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisableIdentityToolStripMenuItem.Click
        DisableUser()
    End Sub

    Private Sub EnableIdentityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableIdentityToolStripMenuItem.Click
        EnableUser()
    End Sub

    Private Sub DeployUsingSMSToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeployUsingSMSToolStripMenuItem.Click
        ' The string passed here is the SendBy value that DeployUsers hands on to DeployAccounts.
        DeployUsers("SMS")
    End Sub

    Private Sub DeployUsingEmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeployUsingEmailToolStripMenuItem.Click
        DeployUsers("EMAIL")
    End Sub

    ''' <summary>
    ''' Sets the password type chosen in frmSetPasswordType on each selected non-root row through
    ''' clsUser.SetUserPasswordType. Success is counted per row when ErrorMessage stays empty. An
    ''' exception stops the loop, and Finally reloads the grid and clears the form.
    ''' </summary>
    Public Sub ChangePasswordType()
        Dim indx As Integer
        Dim TotSuccess As Integer = 0
        Dim tmpUsr As clsUser

        If UsersView1.SelectedRows.Count = 0 Then
            MsgBox("Please select users to change.", MsgBoxStyle.Exclamation, "Change PW Type")
            Exit Sub
        End If

        If MsgBox("You are about to Change PW Type to " & UsersView1.SelectedRows.Count & _
                  " Identities. Please press OK to continue.", MsgBoxStyle.OkCancel, "Change PW Type") = vbCancel Then
            Exit Sub
        End If

        frmSetPasswordType.ShowDialog()
        ' An empty SelectedPasswordType after the dialog means no type was chosen, so nothing is
        ' changed.
        If SelectedPasswordType.Length = 0 Then
            MsgBox("Password Type was not selected.")
            Exit Sub
        End If
        Try
            For indx = 0 To UsersView1.SelectedRows.Count - 1
                If (UsersView1.SelectedRows(indx).Cells("LoginName").Value <> "root") Then
                    tmpUsr = New clsUser
                    tmpUsr.UserID = UsersView1.SelectedRows(indx).Cells("UserID").Value
                    tmpUsr.LoginName = UsersView1.SelectedRows(indx).Cells("LoginName").Value
                    tmpUsr.SetUserPasswordType(SelectedPasswordType)

                    If tmpUsr.ErrorMessage = "" Then
                        TotSuccess += 1
                        AddToLog("PW Type changed for user: " & tmpUsr.LoginName & " successful.")
                    End If
                End If
            Next
            MsgBox("Successfuly changed: " & TotSuccess & " identities.")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Change PW Type")
            ' indx still points at the row that raised the exception, so the log names that row.
            AddToLog("Change PW Type, at: " & UsersView1.SelectedRows(indx).Cells("UserID").Value & " Error: " & ex.Message)

        Finally


            CurrSelectionTable = "Users"

            RefreshDataGridView(UsersView1, DefDSN, CurrReportSQL)
            refreshLists()
            Clear()
        End Try


    End Sub


    ''' <summary>
    ''' Shared between LoadSelectedRow and the two TextChanged handlers; True suppresses grid
    ''' searching while fields are filled in code.
    ''' </summary>
    Private donotlocate As Boolean = False
End Class
