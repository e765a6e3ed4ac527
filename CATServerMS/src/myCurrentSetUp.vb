' Provides the administrator's settings panel: it shows the values in clsGlobals.MySettings, shows
' licence details decoded from the company key, and writes each edited value straight back to the
' settings. Load fills every control while my_FormIsLoading is True, so the change handlers that
' fire during loading do nothing. Most change handlers follow the same order: an optional
' confirmation or password check, then an administrator event in the log, then the write to
' settings. A failed check reverts the control by first setting my_DontTrigerEvent, so the change
' event that the revert raises is skipped once. A separate button runs ODBC count queries against
' the default DSN to fill the statistics fields.
Imports CATSERVERDLL2Lib
Imports System.Data.Odbc

Public Class myCurrentSetUp

    ''' <summary>
    ''' One-shot skip flag. A guarded handler that finds it True clears it and exits, so exactly one
    ''' control change is ignored. Reverts set it just before they reassign a control.
    ''' </summary>
    Private my_DontTrigerEvent As Boolean = True
    ''' <summary>
    ''' Stays True until the last line of Load. While it is True, guarded handlers exit without
    ''' logging or saving the values that Load assigns.
    ''' </summary>
    Private my_FormIsLoading As Boolean = True
    ''' <summary>
    ''' Built once with the configured API URL. In this file it is used only to push
    ''' ResetSDWhenViewed to the web services.
    ''' </summary>
    Private myWebService As New CATUtilities.clsWebService(clsGlobals.MySettings.CATASAPIServicesURL)

    Private Sub myCurrentSetUp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The lists are rebuilt before the stored values are selected, so the positions match:
        ' OTPType 0 is mixed and 1 is numeric.
        OTPType_PD.Items.Clear()
        OTPType_PD.Items.Add("Mixed Characters")
        OTPType_PD.Items.Add("Numeric Characters")
        pdOTPLength.Items.Clear()
        pdOTPLength.Items.Add("6")
        pdOTPLength.Items.Add("8")
        pdOTPLength.Items.Add("10")
        pdOTPLength.Items.Add("12")
        pdOTPLength.Items.Add("16")

        'debug
        ckWriteSessionLogLog.Checked = False
        ' Assigning Text raises txtFileLocation_TextChanged, which writes this same value back to
        ' the setting.
        txtFileLocation.Text = clsGlobals.MySettings.DebugModeFileLocation

        ' The stored MaxLoginTries is used directly as the list position, unlike the time-grace
        ' lists below.
        MaxTrys_PD.SelectedIndex = clsGlobals.MySettings.MaxLoginTries
        OTPType_PD.SelectedIndex = clsGlobals.MySettings.OTPType
        ' Setting Text rather than SelectedIndex selects the list item whose text matches the
        ' stored length. For example, 8 selects the second item.
        pdOTPLength.Text = clsGlobals.MySettings.OTPLength
        ' The time-grace lists are offset by one: a stored value of 3 selects index 2, and the
        ' change handlers add the 1 back.
        pdTimeGracePlus.SelectedIndex = clsGlobals.MySettings.TimeGracePlus - 1
        pdTimeGraceMinus.SelectedIndex = clsGlobals.MySettings.TimeGraceMinus - 1
        ckCATASAPIEnabled.Checked = clsGlobals.MySettings.EnableCATAPIServices
        ckCATDeploymentServiceEnabled.Checked = clsGlobals.MySettings.EnableCATDeploymentServices
        ckCATSMSServiceEnabled.Checked = clsGlobals.MySettings.EnableSMSServices
        ckADAuthEnabled.Checked = clsGlobals.MySettings.ADAuthenticationEnabled
        ckDisableShowSD.Checked = clsGlobals.MySettings.DisableShowSD
        ckResetSDWhenViewed.Checked = clsGlobals.MySettings.ResetSDWhenViewed

        ' If any line in this block throws, the rest of the block is skipped and the exception is
        ' swallowed. The fields after the failing line keep their designer values. The DSN and
        ' admin fields after the block are filled in either case.
        Try
            CompanyName_Txt.Text = clsGlobals.MySettings.CompanyName
            AdminName_Txt.Text = clsGlobals.MySettings.CompanyAdmin
            CompanyLogoPath_Txt.Text = clsGlobals.MySettings.CompanyLogoPath
            CATKey_Txt.Text = clsGlobals.MySettings.CompanyCATKey
            InstallationDate_Txt.Text = clsGlobals.MySettings.InstallationDate
            ' AppAutoStart_Ck has no loading guard, so checking it here runs its handler, which
            ' rewrites the registry Run value.
            AppAutoStart_Ck.Checked = clsGlobals.MySettings.AppAutoStart
            ADEnabled_Chk.Checked = clsGlobals.MySettings.ADSyncEnabled
            ADActive_Chk.Checked = Not clsGlobals.MySettings.ADSyncActive
            ADActive_Chk.Enabled = False

            ' Decodes the stored company key so that the user limit and expiry date can be shown.
            Dim myCATKeyObj As New clsCATKey
            myCATKeyObj.CATKey = clsGlobals.MySettings.CompanyCATKey()
            myCATKeyObj.Validate()

            ' The logo is loaded only when a path is stored. A bad path makes Load throw, which
            ' the surrounding Catch absorbs.
            If CompanyLogoPath_Txt.Text.Length > 0 Then
                CompanyLogo_Pic.ImageLocation = CompanyLogoPath_Txt.Text
                CompanyLogo_Pic.Load()
                CompanyLogo_Pic.SizeMode = PictureBoxSizeMode.Zoom
                CompanyLogo_Pic.Refresh()
            End If

            ' Limits of 9 or more are shown rounded down to a multiple of ten. For example, 57
            ' shows as 50 and 125 shows as 120. Smaller limits are shown exactly.
            If myCATKeyObj.MaxUsers < 9 Then
                MaxUsers_Txt.Text = myCATKeyObj.MaxUsers
            Else : MaxUsers_Txt.Text = Int(myCATKeyObj.MaxUsers / 10) * 10
            End If
            ExpDate_Txt.Text = Format(myCATKeyObj.ExpDate, "dd MMM yyyy")
            ' Counts the day boundaries from now to the expiry date. A key expiring in 30 days
            ' shows 30, and an expired key shows a negative number.
            DaysLeft_Txt.Text = DateDiff(DateInterval.Day, Now, myCATKeyObj.ExpDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            Warning_Txt.Text = clsGlobals.MySettings.ExpDateNotice
            SystemType_Txt.Text = clsGlobals.MySettings.SystemType

        Catch ex As Exception
            'Problem
        End Try
        CurrentDSN_Txt.Text = clsGlobals.DefDSN
        ' A DBType that matches none of these cases leaves the field with its designer text.
        Select Case clsGlobals.DBType
            Case DBTypes.MS_Access
                DBType_txt.Text = "MS Access"
            Case DBTypes.MS_SQL : DBType_txt.Text = "MS SQL Server"
            Case DBTypes.MySQL : DBType_txt.Text = "MySQL"
            Case DBTypes.Oracle : DBType_txt.Text = "Oracle"
        End Select

        AdminID_Txt.Text = clsGlobals.AdminID
        If clsGlobals.Radius Then Radiusis_Txt.Text = "On" Else Radiusis_Txt.Text = "Off"

        my_FormIsLoading = False
    End Sub
    ''' <summary>
    ''' Runs five COUNT queries through one connection and one reused command. Each query fills one
    ''' statistics field. The reader from each query is closed before the next ExecuteReader,
    ''' because the connection is shared.
    ''' </summary>
    Private Sub getStatistics()

        ' The connection uses the default DSN by name, so the driver and credentials come from the
        ' ODBC data source configuration.
        Dim myConnectionStr As String = "DSN=" & clsGlobals.DefDSN
        Dim myODBCConnection As New OdbcConnection(myConnectionStr)
        Dim DbComm As OdbcCommand
        Dim DbReader As OdbcDataReader
        Dim myDate As Date

        clsGlobals.AddToLog("Get Statistics in myCurrentSetUp. ", "DEBUG")
        Try

            DbComm = New OdbcCommand
            DbComm.Connection = myODBCConnection
            myODBCConnection.Open()

            '1 Registered Users
            DbComm.CommandText = "select count(1) as UsersNum from users"
            DbReader = DbComm.ExecuteReader
            ' COUNT returns a single row, so this loop runs once and writes that count.
            While DbReader.Read
                NumOfRegUsers_Txt.Text = DbReader.GetValue(0).ToString
            End While
            DbReader.Close()

            '2 This Month New Users
            DbComm.CommandText = "select count(1) as UsersNum from users where month(CreationDate) = " & Month(Now) & " and year(CreationDate)= " & Year(Now)
            DbReader = DbComm.ExecuteReader
            While DbReader.Read
                ThisMonthNewUsers_Txt.Text = DbReader.GetValue(0).ToString
            End While
            DbReader.Close()

            '3 Last Month New Users
            myDate = DateAdd(DateInterval.Month, -1, Now)
            DbComm.CommandText = "select count(1) as UsersNum from users where month(CreationDate) = " & Month(myDate) & " and year(CreationDate)= " & Year(myDate)
            DbReader = DbComm.ExecuteReader
            While DbReader.Read
                LastMonthNewUsers_Txt.Text = DbReader.GetValue(0).ToString
            End While
            DbReader.Close()

            '4 Number of Events Today
            DbComm.CommandText = "select count(1) as Events from EventLog where Day(Date) = " & DateAndTime.Day(Now) & " and month(Date) = " & Month(Now) & " and year(Date)= " & Year(Now)
            DbReader = DbComm.ExecuteReader
            While DbReader.Read
                NumOfEventsToday_Txt.Text = DbReader.GetValue(0).ToString
            End While
            DbReader.Close()

            '5 Number of Logons Today
            DbComm.CommandText = "select count(1) as Logons from Logons where Day(Date) = " & DateAndTime.Day(Now) & " and month(Date) = " & Month(Now) & " and year(Date)= " & Year(Now)
            DbReader = DbComm.ExecuteReader
            While DbReader.Read
                NumOfLogonsToday_Txt.Text = DbReader.GetValue(0).ToString
            End While

            ' Closing the connection that the command holds is the same as closing
            ' myODBCConnection. The Finally block closes both again, which has no effect on
            ' objects that are already closed.
            DbComm.Connection.Close()
            DbReader.Close()
            myODBCConnection.Close()
            clsGlobals.AddToLog("Finished retrieving Statistics successfuly", "DEBUG")

        Catch ex As Exception
            MsgBox("Problem retrieving Statistics. Error: " & ex.Message, MsgBoxStyle.Exclamation, "Statistics Error")
            clsGlobals.AddToLog("Problem retrieving Statistics. Error: " & ex.Message, "DEBUG")
        Finally
            If DbReader IsNot Nothing Then DbReader.Close()
            myODBCConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the logo path, the expiry-warning days and, when it has been edited, the company key.
    ''' It then refreshes the expiry fields and logs an administrator event.
    ''' </summary>
    Private Sub SaveLogoPath_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveLogoPath_PB.Click

        ' Concatenating an empty string turns a Nothing text into an empty string. The path is
        ' saved before the warning-days checks, so it is kept even when those checks end the
        ' method.
        clsGlobals.MySettings.CompanyLogoPath = CompanyLogoPath_Txt.Text & ""
        If Not IsNumeric(Warning_Txt.Text) Then
            MsgBox("Please enter a valid Exipred Date Warning number of days.")
            Exit Sub
        ElseIf Val(Warning_Txt.Text) < 5 Then
            MsgBox("Please enter a valid Exipred Date Warning number of days. Must be more then 4 days.")
            Exit Sub
        End If

        'If CATKey is the same as before then the dates were changed
        Dim myCATKeyObj As New clsCATKey
        ' An unchanged key is only decoded again, so that ExpDate can be shown below.
        If clsGlobals.MySettings.CompanyCATKey = CATKey_Txt.Text.Trim Then
            myCATKeyObj.CATKey = Trim(CATKey_Txt.Text)
            myCATKeyObj.Validate()
        Else 'the key has been changed!
            ' An edited key is first checked with ValidateDecrypted. If it is rejected, nothing
            ' after this point is saved, but the logo path saved above stays.
            If Not myCATKeyObj.ValidateDecrypted(CATKey_Txt.Text.Trim) Then
                MsgBox("Please enter a valid CAT Company Key." & myCATKeyObj.ErrorMessage & " Changes not saved.", MsgBoxStyle.Exclamation, "CAT Company Key")
                Exit Sub
            Else 'The key was encrypted - save it!
                ' The typed text is loaded into CATKeyEncrypted and EncryptKey is run. The
                ' resulting CATKeyEncrypted is what the settings, the text box and the Settings
                ' table receive.
                myCATKeyObj.CATKeyEncrypted = CATKey_Txt.Text.Trim
                myCATKeyObj.EncryptKey()
                clsGlobals.MySettings.CompanyCATKey() = myCATKeyObj.CATKeyEncrypted
                CATKey_Txt.Text = myCATKeyObj.CATKeyEncrypted
                clsGlobals.MySettings.CompanyCATKey() = myCATKeyObj.CATKeyEncrypted

                Dim mySql As New clsSQL
                ' Single quotes in the key are doubled so that they stay inside the SQL string
                ' literal. The UPDATE has no WHERE clause and applies to every Settings row.
                Dim myStr As String = "UPDATE Settings SET CATKey = '" & myCATKeyObj.CATKeyEncrypted.Replace("'", "''") & "'"
                mySql.SQLStr = myStr
                If Not mySql.ExecuteSQL("") Then
                    ' A failed table update is reported only when the API services are enabled;
                    ' otherwise it passes silently.
                    If clsGlobals.MySettings.EnableCATAPIServices Then
                        MsgBox("Could not update the Web Services License Key. Reason: " & mySql.ErrorMessage)
                    End If
                End If

                SystemType_Txt.Text = clsGlobals.MySettings.SystemType

                clsGlobals.SCV.RegKey = myCATKeyObj.CATKey()
                ' Uses the same rounding of the user limit as Load.
                If myCATKeyObj.MaxUsers < 9 Then
                    MaxUsers_Txt.Text = myCATKeyObj.MaxUsers
                Else : MaxUsers_Txt.Text = Int(myCATKeyObj.MaxUsers / 10) * 10
                End If

            End If
        End If
        ' This uses the short date format, while Load uses the "dd MMM yyyy" format.
        ExpDate_Txt.Text = myCATKeyObj.ExpDate.ToShortDateString()
        DaysLeft_Txt.Text = DateDiff(DateInterval.Day, Now, myCATKeyObj.ExpDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        ' Val followed by CInt rounds a fractional entry. For example, "7.6" is stored as 8.
        clsGlobals.MySettings.ExpDateNotice = CInt(Val(Warning_Txt.Text))
        'Add to log
        Dim myLogEvent As New clsLogEvent
        myLogEvent.UserID = clsGlobals.AdminIDNum
        myLogEvent.LoginName = clsGlobals.AdminID
        myLogEvent.AdminUserID = clsGlobals.AdminIDNum
        myLogEvent.EventType = CatEventTypes.eAdministrator
        ' This "Changed License Key" event is written on every save that gets past validation,
        ' including saves that keep the same key.
        myLogEvent.EventDescription = "Adminstrator Changed License Key. New LK is valid until: " & myCATKeyObj.ExpDate.ToString("dd/MM/yyyy")
        Dim myRes As Boolean = myLogEvent.AddEvent()

    End Sub

    Private Sub PerfTest_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PerfTest_PB.Click
        ' Clears the main panel, which removes this panel, and then loads the performance test
        ' panel in its place.
        frmMainForm.MyPanel.Controls.Clear()
        frmMainForm.LoadPanel("PerformanceTest")
    End Sub

    Private Sub MaxTrys_PD_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxTrys_PD.SelectedIndexChanged

        ' During Load, or after a revert, this clears the skip flag and exits, so nothing is
        ' logged or saved.
        If my_DontTrigerEvent Or my_FormIsLoading Then
            my_DontTrigerEvent = False
            Exit Sub
        End If

        Dim myLogEvent As New clsLogEvent
        myLogEvent.UserID = clsGlobals.AdminIDNum
        myLogEvent.LoginName = clsGlobals.AdminID
        myLogEvent.AdminUserID = clsGlobals.AdminIDNum
        myLogEvent.EventType = CatEventTypes.eAdministrator
        ' The log entry and the saved value are both the list position.
        myLogEvent.EventDescription = "Adminstrator Changed system settings. " & "MaxLoginTries is now: " & MaxTrys_PD.SelectedIndex
        Dim myRes As Boolean = myLogEvent.AddEvent()

        clsGlobals.MySettings.MaxLoginTries = MaxTrys_PD.SelectedIndex
    End Sub
    Private Sub OTPType_PD_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OTPType_PD.SelectedIndexChanged

        If my_DontTrigerEvent Or my_FormIsLoading Then
            my_DontTrigerEvent = False
            Exit Sub
        End If

        Dim myLogEvent As New clsLogEvent
        myLogEvent.UserID = clsGlobals.AdminIDNum
        myLogEvent.LoginName = clsGlobals.AdminID
        myLogEvent.AdminUserID = clsGlobals.AdminIDNum
        myLogEvent.EventType = CatEventTypes.eAdministrator
        ' The log shows the readable item text, while the setting stores its position.
        myLogEvent.EventDescription = "Adminstrator Changed system settings. " & "OTP Type is now: " & OTPType_PD.Text
        Dim myRes As Boolean = myLogEvent.AddEvent()

        clsGlobals.MySettings.OTPType = OTPType_PD.SelectedIndex
    End Sub

    Private Sub pdTimeGracePlus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pdTimeGracePlus.SelectedIndexChanged

        If my_DontTrigerEvent Or my_FormIsLoading Then
            my_DontTrigerEvent = False
            Exit Sub
        End If

        Dim myLogEvent As New clsLogEvent
        myLogEvent.UserID = clsGlobals.AdminIDNum
        myLogEvent.LoginName = clsGlobals.AdminID
        myLogEvent.AdminUserID = clsGlobals.AdminIDNum
        myLogEvent.EventType = CatEventTypes.eAdministrator
        ' The list position plus one is both logged and saved. For example, index 4 stores 5.
        myLogEvent.EventDescription = "Adminstrator Changed system settings. " & "TimeGracePlus is now: " & pdTimeGracePlus.SelectedIndex + 1
        Dim myRes As Boolean = myLogEvent.AddEvent()

        clsGlobals.MySettings.TimeGracePlus = pdTimeGracePlus.SelectedIndex + 1
    End Sub
    Private Sub pdTimeGraceMinus_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pdTimeGraceMinus.SelectedIndexChanged

        If my_DontTrigerEvent Or my_FormIsLoading Then
            my_DontTrigerEvent = False
            Exit Sub
        End If

        Dim myLogEvent As New clsLogEvent
        myLogEvent.UserID = clsGlobals.AdminIDNum
        myLogEvent.LoginName = clsGlobals.AdminID
        myLogEvent.AdminUserID = clsGlobals.AdminIDNum
        myLogEvent.EventType = CatEventTypes.eAdministrator
        myLogEvent.EventDescription = "Adminstrator Changed system settings. " & "TimeGraceMinus is now: " & pdTimeGraceMinus.SelectedIndex + 1
        Dim myRes As Boolean = myLogEvent.AddEvent()

        clsGlobals.MySettings.TimeGraceMinus = pdTimeGraceMinus.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' The change takes effect only after the admin password is typed again.
    ''' </summary>
    Private Sub ckDisableShowSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckDisableShowSD.CheckedChanged

        If my_DontTrigerEvent Or my_FormIsLoading Then
            my_DontTrigerEvent = False
            Exit Sub
        End If

        ' InputBox returns an empty string when the dialog is cancelled, so Cancel takes the same
        ' path as a blank entry.
        Dim AdminPWEntered As String = InputBox("To confirm the change, please enter your password again.", "Disable Button", "")

        ' To revert, the flag is set before the checkbox is restored, so the CheckedChanged event
        ' that the restore raises is skipped.
        If AdminPWEntered.Length = 0 Then 'no password - exit
            my_DontTrigerEvent = True
            ckDisableShowSD.Checked = clsGlobals.MySettings.DisableShowSD
            Exit Sub
        ElseIf clsGlobals.AdminPW.ToUpper <> AdminPWEntered.ToUpper Then 'password mis-match - exit and reset to organized number
            MsgBox("Wrong password. Change not saved")
            my_DontTrigerEvent = True
            ckDisableShowSD.Checked = clsGlobals.MySettings.DisableShowSD
            Exit Sub
        End If

        Dim myLogEvent As New clsLogEvent
        myLogEvent.UserID = clsGlobals.AdminIDNum
        myLogEvent.LoginName = clsGlobals.AdminID
        myLogEvent.AdminUserID = clsGlobals.AdminIDNum
        myLogEvent.EventType = CatEventTypes.eAdministrator
        myLogEvent.EventDescription = "Adminstrator Changed system settings. " & "DisableShowSD is now: " & ckDisableShowSD.Checked
        Dim myRes As Boolean = myLogEvent.AddEvent()

        clsGlobals.MySettings.DisableShowSD = ckDisableShowSD.Checked

    End Sub

    Private Sub myCurrentSetUp_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Keeps the tab control 20 pixels shorter and 30 pixels narrower than the panel on every
        ' resize.
        TabControl1.Height = Me.Height - 20
        TabControl1.Width = Me.Width - 30

    End Sub

    Private Sub pdOTPLength_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pdOTPLength.SelectedIndexChanged

        If my_DontTrigerEvent Or my_FormIsLoading Then
            my_DontTrigerEvent = False
            Exit Sub
        End If

        ' Cancel restores the stored length through the skip flag, so the setting and the log stay
        ' unchanged.
        If MsgBox("Are you sure you want to change the OTP length. " & _
                  "Changing the length at the server requires changung the number of characters in the CAT Tokens too. " & _
                  "Press OK to continue", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            my_DontTrigerEvent = True
            pdOTPLength.Text = clsGlobals.MySettings.OTPLength
            Exit Sub
        End If

        Dim myLogEvent As New clsLogEvent
        myLogEvent.UserID = clsGlobals.AdminIDNum
        myLogEvent.LoginName = clsGlobals.AdminID
        myLogEvent.AdminUserID = clsGlobals.AdminIDNum
        myLogEvent.EventType = CatEventTypes.eAdministrator
        myLogEvent.EventDescription = "Adminstrator Changed system settings. " & "OTPLength is now: " & pdOTPLength.Text
        Dim myRes As Boolean = myLogEvent.AddEvent()

        ' The list holds only numeric items, so CInt converts the selected text. For example, "10"
        ' becomes 10.
        clsGlobals.MySettings.OTPLength = CInt(pdOTPLength.Text)
    End Sub

    Private Sub AppAutoStart_Ck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppAutoStart_Ck.CheckedChanged


        Dim RegKey As Microsoft.Win32.RegistryKey
        ' The setting is stored before the registry is updated.
        clsGlobals.MySettings.AppAutoStart = AppAutoStart_Ck.Checked
        ' CreateSubKey opens the machine-wide Run key, or creates it if it is missing. It returns
        ' a writable key.
        RegKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Select Case AppAutoStart_Ck.Checked
            Case False
                ' With False as the second argument, DeleteValue does nothing if the CATMonitor value does not exist.
                RegKey.DeleteValue("CATMonitor", False)
            Case True
                ' Registers the CATMonitor executable from the application's startup folder.
                RegKey.SetValue("CATMonitor", Application.StartupPath & "\CATMonitor.exe")
        End Select
        RegKey.Close()
    End Sub

    Private Sub pbGetStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbGetStats.Click

        getStatistics()
    End Sub

    Private Sub ckResetSDWhenViewed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckResetSDWhenViewed.CheckedChanged

        If my_DontTrigerEvent Or my_FormIsLoading Then
            my_DontTrigerEvent = False
            Exit Sub
        End If

        ' The password is read from clsGlobals.AdminPW4Approve after this modal dialog closes. An
        ' empty value, or one that does not match the admin password ignoring case, reverts the
        ' checkbox.
        Dim myCAInstance2 As New frmAdminPassword
        myCAInstance2.ShowDialog()

        If clsGlobals.AdminPW4Approve.Length = 0 Then 'no password - exit
            my_DontTrigerEvent = True
            ckResetSDWhenViewed.Checked = clsGlobals.MySettings.ResetSDWhenViewed
            Exit Sub
        ElseIf clsGlobals.AdminPW4Approve.ToUpper() <> clsGlobals.AdminPW.ToUpper Then 'password mis-match - exit and reset to organized number
            MsgBox("Wrong password. Change not saved")
            my_DontTrigerEvent = True
            ckResetSDWhenViewed.Checked = clsGlobals.MySettings.ResetSDWhenViewed
            Exit Sub
        End If

        Dim myLogEvent As New clsLogEvent
        myLogEvent.UserID = clsGlobals.AdminIDNum
        myLogEvent.LoginName = clsGlobals.AdminID
        myLogEvent.AdminUserID = clsGlobals.AdminIDNum
        myLogEvent.EventType = CatEventTypes.eAdministrator
        myLogEvent.EventDescription = "Adminstrator Changed system settings. " & "ResetSDWhenViewed is now: " & ckResetSDWhenViewed.Checked
        Dim myRes As Boolean = myLogEvent.AddEvent()

        ' The local setting is saved before the web service call. If that call fails, a message is
        ' shown but the local value is not reverted.
        clsGlobals.MySettings.ResetSDWhenViewed = ckResetSDWhenViewed.Checked
        If clsGlobals.MySettings.EnableCATAPIServices Then
            ' The value goes to the web services only when the API services are enabled.
            myWebService.ResetSDWhenViewed() = clsGlobals.MySettings.ResetSDWhenViewed()
            If Not myWebService.SaveSettings() Then
                MsgBox("Settings was not saved for web services. Reason: " & myWebService.ErrorMsg)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub ADEnabled_Chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADEnabled_Chk.CheckedChanged

        If my_DontTrigerEvent Or my_FormIsLoading Then
            my_DontTrigerEvent = False
            Exit Sub
        End If

        ' Uses the same dialog-based password check as ckResetSDWhenViewed.
        Dim myCAInstance1 As New frmAdminPassword
        myCAInstance1.ShowDialog()

        If clsGlobals.AdminPW4Approve.Length = 0 Then 'no password - exit
            my_DontTrigerEvent = True
            ADEnabled_Chk.Checked = clsGlobals.MySettings.ADSyncEnabled
            Exit Sub
        ElseIf clsGlobals.AdminPW4Approve.ToUpper() <> clsGlobals.AdminPW.ToUpper Then 'password mis-match - exit and reset to organized number
            MsgBox("Wrong password. Change not saved")
            my_DontTrigerEvent = True
            ADEnabled_Chk.Checked = clsGlobals.MySettings.ADSyncEnabled
            Exit Sub
        End If

        Dim myLogEvent As New clsLogEvent
        myLogEvent.UserID = clsGlobals.AdminIDNum
        myLogEvent.LoginName = clsGlobals.AdminID
        myLogEvent.AdminUserID = clsGlobals.AdminIDNum
        myLogEvent.EventType = CatEventTypes.eAdministrator
        myLogEvent.EventDescription = "Adminstrator Changed system settings. " & "ADSyncEnabled is now: " & ADEnabled_Chk.Checked
        Dim myRes As Boolean = myLogEvent.AddEvent()

        clsGlobals.MySettings.ADSyncEnabled = ADEnabled_Chk.Checked
        ' Turning AD sync on appends the shared nodeADConfigureAutoSync node under the System
        ' Configuration node. Turning it off removes the child with the key ADConfigureAutoSync.
        If ADEnabled_Chk.Checked Then
            frmMainForm.AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes.Add(clsGlobals.nodeADConfigureAutoSync)
            MsgBox("The Configure AD Auto Sync option was added at the end of the System Configuration options tree list", MsgBoxStyle.Information)
        Else
            frmMainForm.AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("ADConfigureAutoSync").Remove()
        End If
        frmMainForm.AppTree.Refresh()

    End Sub

    Private Sub pbLocateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbLocateFile.Click

        OpenFileDialog1.Filter = "txt files (*.txt)|*.txt"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.ShowDialog()
        ' Cancelling the dialog leaves FileName empty, because it was cleared above, so nothing
        ' changes.
        If OpenFileDialog1.FileName.Length = 0 Then Exit Sub

        ' Setting the text raises txtFileLocation_TextChanged, which saves the path.
        txtFileLocation.Text = OpenFileDialog1.FileName


    End Sub

    ''' <summary>
    ''' This handler has no guard. Load unchecks the box, so debug mode starts off, and every later
    ''' toggle takes effect at once.
    ''' </summary>
    Private Sub ckWriteSessionLogLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckWriteSessionLogLog.CheckedChanged

        Select Case ckWriteSessionLogLog.Checked
            Case False
                clsGlobals.DebugMode = ""
                txtFileLocation.Enabled = False
            Case True
                ' "DEBUG" is the same category string that getStatistics passes to AddToLog.
                clsGlobals.DebugMode = "DEBUG"
                txtFileLocation.Enabled = True
        End Select
    End Sub

    Private Sub txtFileLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileLocation.TextChanged

        ' Saves on every text change, including each keystroke and the assignments made in Load
        ' and pbLocateFile_Click.
        clsGlobals.MySettings.DebugModeFileLocation = txtFileLocation.Text

    End Sub
End Class
