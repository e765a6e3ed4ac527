''' <summary>
''' Runs the one-time setup step of the CAT system and saves the options chosen on this form. The
''' initiate handler first checks the DSN and maps DBType onto SCV. If SCV is not yet initialized,
''' it initializes it and resets the root user's creation and expiration dates. It then applies the
''' company key, writes the settings, and prunes tree nodes for features left off. It can also
''' register and launch the monitor before moving the AppTree selection forward. The checkbox
''' handlers write MySettings at once, so the initiate handler reads what the user last chose.
''' </summary>
Public Class myInitCATOptions

    Private Sub InitiateCAT_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InitiateCAT_PB.Click
        ' I want to make sure that the application initiate only once otherwise the company root will be changed
        Dim retval As Integer
        ' An empty DSN stops here, before SCV or MySettings are touched.
        If Len(DefDSN) = 0 Then
            MsgBox("Please enter a DSN name.", MsgBoxStyle.Exclamation, "Missing DSN")
            Exit Sub
        End If
        SCV.DSN = DefDSN
        ' SQL Server is the default; the Select only overrides it for Access and MySQL, so any
        ' other DBType value stays SQL Server.
        SCV.DBType = DBTypeEnum.catSQLServer
        Select Case (DBType)
        Case CATDbType.catMSAccess
            SCV.DBType = DBTypeEnum.catMSAccess
        Case CATDbType.catMySQL
            SCV.DBType = DBTypeEnum.catMySQL
        End Select
        ' When SCV is already initialized, both Initialize and the root date update are skipped
        ' and the handler goes straight to the key and settings steps.
        If SCV.Initialized Then

        Else
            ' A nonzero return is an error code turned into text by GetErrorString; leaving here
            ' means no settings are saved.
            retval = SCV.Initialize("")
            If retval <> 0 Then
                MsgBox("Problem initializing " & GetErrorString(retval), MsgBoxStyle.Critical, "Initiation Problem")
                Exit Sub
            Else
                ' I want to set the Root expiration date to One year from now to be ahead of many years problem
                Dim strSQl As String = ""
                ' All three branches build the same statement, with the expiration set one year
                ' after the creation date.
                Select Case DBType
                    Case CATDbType.catMSAccess
                        strSQl = "UPDATE Users SET  Users.CreationDate = '" & GetDateStrValue(Now) & _
                        "', Users.ExpirationDate = '" & GetDateStrValue(DateAdd(DateInterval.Year, 1, Now)) & "' WHERE LoginName = 'root'"
                    Case CATDbType.catMySQL
                        strSQl = "UPDATE Users SET  Users.CreationDate = '" & GetDateStrValue(Now) & _
                        "', Users.ExpirationDate = '" & GetDateStrValue(DateAdd(DateInterval.Year, 1, Now)) & "' WHERE LoginName = 'root'"
                    Case CATDbType.catSQLServer
                        strSQl = "UPDATE Users SET  Users.CreationDate = '" & GetDateStrValue(Now) & _
                        "', Users.ExpirationDate = '" & GetDateStrValue(DateAdd(DateInterval.Year, 1, Now)) & "' WHERE LoginName = 'root'"
                End Select
                Dim Updatemetadate As New clsSQL
                Updatemetadate.SQLStr = strSQl

                ' A failed update closes the main form rather than continuing with a root account
                ' whose dates were not reset.
                If Not (Updatemetadate.ExecuteSQL("")) Then
                    MsgBox("User root Expiration date update. Closing the application. Error: " & Updatemetadate.ErrorMessage, MsgBoxStyle.Exclamation, "Root ID update error")
                    AddToLog("User root Expiration date update Error: " & Updatemetadate.ErrorMessage, "DEBUG")
                    frmMainForm.Close()
                    Exit Sub
                Else
                    AddToLog("User root Expiration date updated successful.", "DEBUG")
                End If
            End If
        End If
        ' The empty Catch swallows the error raised for an invalid key, so SCV.RegKey stays
        ' unchanged and setup goes on.
        Try
            Dim CATK As New clsCATKey
            CATK.CATKey = MySettings.CompanyCATKey
            If CATK.Validate Then
                SCV.RegKey = CATK.CATKey
            Else
                Err.Raise(513, , CATK.ErrorMessage)
            End If
        Catch ex As Exception
        End Try

        ' The stored password is cleared while the DSN, database type and AD sync choice are
        ' persisted.
        MySettings.Password = ""
        MySettings.DefDSN = DefDSN
        MySettings.DBType = DBType

        MySettings.ADSyncEnabled = ADSyncEnabled_Chk.Checked

        ' Fixed-password and AD authentication are always reset to off by this step.
        MySettings.UsingFixedPW = False
        MySettings.ADAuthenticationEnabled = False

        ' The AD auto-sync configuration node is removed from the tree only when sync is unchecked
        ' and the node exists.
        If Not ADSyncEnabled_Chk.Checked AndAlso frmMainForm.AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("ADConfigureAutoSync") IsNot Nothing Then
            frmMainForm.AppTree.Nodes("AppTree").Nodes("SysConfiguration").Nodes("ADConfigureAutoSync").Remove()
        End If

        ' A checked Radius box sets the mode but leaves the RadiusMan node; unchecked removes that
        ' node instead.
        If Radius_Chk.Checked Then
            MySettings.RadiusMode = "Normal"
        ElseIf frmMainForm.AppTree.Nodes("AppTree").Nodes("RadiusMan") IsNot Nothing Then
            frmMainForm.AppTree.Nodes("AppTree").Nodes("RadiusMan").Remove()
        End If
        'if choose to Start CAT Monitor Automaticaly on startup then set it up here
        If MySettings.AppAutoStart Then
            Dim regkey As Microsoft.Win32.RegistryKey
            ' The CATMonitor value under the machine-wide Run key makes Windows start the monitor
            ' at logon; the key is opened writable.
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            regkey.SetValue("CATMonitor", Application.StartupPath & "\CATMonitor.exe")
            regkey.Close()
            ' The monitor is also started now; a failure is logged and shown but does not stop
            ' navigation.
            Try
                Dim myProcess As Process = New Process
                myProcess.StartInfo.FileName = (Application.StartupPath & "\CATMonitor.exe")
                myProcess.Start()
            Catch ex As Exception
                AddToLog("Could not start the CAT Monitor at: " & Application.StartupPath & "\CATMonitor.exe  Error: " & ex.Message, "DEBUG")
                MsgBox("Could not start the CAT Monitor at: " & Application.StartupPath & "\CATMonitor.exe  Error: " & ex.Message, MsgBoxStyle.Information, "Start CAT Monitor")
            End Try
        End If
        ' Advances the wizard by selecting the sibling after the current node.
        frmMainForm.AppTree.SelectedNode = CurrNode.NextNode
    End Sub

    Private Sub Back_PB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Back_PB.Click
        ' EnsureVisible scrolls the previous node into view before it is selected.
        CurrNode.PrevNode.EnsureVisible()
        frmMainForm.AppTree.SelectedNode = CurrNode.PrevNode
    End Sub

    Private Sub myInitCAT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label2.Text = "Please Initiate the CAT System. " & vbCrLf & _
        "The Initiate action will create the Company random Master Key" & vbCrLf & _
        " and root userid. root is the name of the Administrator ID. " & vbCrLf & _
        "You are also required to select the following options if they" & vbCrLf & _
        "are applicable."

        ' The checkbox starts from the saved setting; setting Checked in code does not raise
        ' Click, so Radius is not updated here.
        Radius_Chk.Checked = MySettings.UsingRadius

    End Sub

    Private Sub Radius_Chk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radius_Chk.Click
        ' Keeps the Radius variable and the saved setting in step with each user click.
        Radius = Radius_Chk.Checked
        MySettings.UsingRadius = Radius_Chk.Checked
    End Sub

    Private Sub AppAutoStart_Ck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppAutoStart_Ck.CheckedChanged
        ' InitiateCAT reads this setting to decide on autostart registration.
        MySettings.AppAutoStart = AppAutoStart_Ck.Checked
    End Sub

    Private Sub ADSyncEnabled_Chk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADSyncEnabled_Chk.CheckedChanged
        ' InitiateCAT writes this value again from the same checkbox.
        MySettings.ADSyncEnabled = ADSyncEnabled_Chk.Checked
    End Sub
End Class
