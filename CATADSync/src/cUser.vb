' Holds one user record synchronised from Active Directory and writes it to the Users table over
' ODBC. Callers fill the properties, whose string setters turn Nothing into an empty string and
' replace single quotes with spaces, then call addUser, DeleteUser or DisableIdentity. addUser
' first registers the login through SCV.CreateUser and then runs an UPDATE keyed by login name, so
' a brand-new login and an already existing one end up with the same column values. The SQL text
' is chosen by MySettings.DBType, and each method opens and disposes its own connection to the DSN
' named in MySettings.DefDSN. Failures are reported through ErrorMessage and AddToLog, and addUser
' also returns a numeric code.
Option Explicit On
Imports System.Data
Imports System.Data.Odbc

Class cUser

    Private my_Error As String = ""
    Private my_SiteID As Long = -1
    Private my_UserID As Long = -1
    Private my_LoginName As String = ""
    Private my_FullName As String = ""
    Private my_Enabled As Boolean = False
    Private my_CellularNo As String = ""
    Private my_CellularType As String = ""
    Private my_OrgUnit As String = ""
    Private my_Comment As String = ""
    Private my_Email As String = ""
    Private my_ExpirationDate As Date
    ''' <summary>
    ''' Set when the object is constructed and exposed read-only; addUser stamps new rows with its
    ''' own Now() rather than with this value.
    ''' </summary>
    Private my_CreationDate As Date = Now()
    Private my_SecretData As String = ""
    Private my_OTP As String = ""
    Private my_Password As String = ""
    Private my_Random As String = ""
    Private my_Creator As Long = -1
    Private my_Administrator As Boolean = False
    ''' <summary>
    ''' Defaults to construction time and is written to Users.ADUpdateDate by addUser, formatted per
    ''' database type.
    ''' </summary>
    Private my_ADUpdateDate As Date = Now()
    Private my_ADUpdUID As Long = 0
    Private my_ADGroup As String = ""
    'MY_USERAUTHLEVEL 2 IS LOGIN ONLY (NORMAL), 3 IS COVERSION ONLY, 4 IS CONVERSION AND LOGIN
    Private my_UserAuthLevel As Integer = 2

    Public Property UserAuthLevel() As Integer
        Get
            Return my_UserAuthLevel
        End Get
        Set(ByVal Value As Integer)
            my_UserAuthLevel = Value
        End Set
    End Property
    Public Property ADGroup() As String
        Get
            Return my_ADGroup
        End Get
        Set(ByVal Value As String)
            ' Value & "" turns Nothing into an empty string before ClearValue reads its Length, so
            ' assigning Nothing does not throw; every ClearValue setter below relies on the same
            ' step.
            my_ADGroup = ClearValue(Value & "")
        End Set
    End Property


    Public Property ADUpdUID() As Long
        Get
            Return my_ADUpdUID
        End Get
        Set(ByVal Value As Long)
            my_ADUpdUID = Value
        End Set
    End Property
    Public Property ADUpdateDate() As Date
        Get
            Return my_ADUpdateDate
        End Get
        Set(ByVal Value As Date)
            my_ADUpdateDate = Value
        End Set
    End Property
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_Error
        End Get
    End Property
    Public Property SiteID() As Long
        Get
            Return my_SiteID
        End Get
        Set(ByVal Value As Long)
            my_SiteID = Value
        End Set
    End Property
    Public Property UserID() As Long
        Get
            Return my_UserID
        End Get
        Set(ByVal Value As Long)
            my_UserID = Value
        End Set
    End Property

    Public Property LoginName() As String
        Get
            Return my_LoginName
        End Get
        Set(ByVal Value As String)
            my_LoginName = ClearValue(Value & "")
        End Set
    End Property

    Public Property FullName() As String
        Get
            Return my_FullName
        End Get
        Set(ByVal Value As String)
            my_FullName = ClearValue(Value & "")
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return my_Enabled
        End Get
        Set(ByVal Value As Boolean)
            my_Enabled = Value
        End Set
    End Property

    Public Property Administrator() As Boolean
        Get
            Return my_Administrator
        End Get
        Set(ByVal Value As Boolean)
            my_Administrator = Value
        End Set
    End Property


    Public Property CellularNo() As String
        Get
            Return my_CellularNo
        End Get
        Set(ByVal Value As String)
            my_CellularNo = ClearValue(Value & "")
        End Set
    End Property

    Public Property CellularType() As String
        Get
            Return my_CellularType
        End Get
        Set(ByVal Value As String)
            my_CellularType = ClearValue(Value & "")
        End Set
    End Property

    Public Property OrgUnit() As String
        Get
            Return my_OrgUnit
        End Get
        Set(ByVal Value As String)
            my_OrgUnit = ClearValue(Value & "")
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return my_Comment
        End Get
        Set(ByVal Value As String)
            my_Comment = ClearValue(Value & "")
        End Set
    End Property

    Public Property Email() As String
        Get
            Return my_Email
        End Get
        Set(ByVal Value As String)
            my_Email = ClearValue(Value & "")
        End Set
    End Property

    Public Property ExpirationDate() As Date
        Get
            Return my_ExpirationDate
        End Get
        Set(ByVal Value As Date)
            my_ExpirationDate = Value
        End Set
    End Property

    Public ReadOnly Property CreationDate() As Date
        Get
            Return my_CreationDate
        End Get
    End Property

    Public Property Random() As String
        Get
            Return my_Random
        End Get
        Set(ByVal Value As String)
            ' Random and Password skip ClearValue, so single quotes in them are kept as given.
            my_Random = Value & ""
        End Set
    End Property

    Public Property Password() As String
        Get
            Return my_Password
        End Get
        Set(ByVal Value As String)
            my_Password = Value & ""
        End Set
    End Property

    Public ReadOnly Property eSecretData() As String
        Get
            Return my_SecretData
        End Get
    End Property

    ''' <summary>
    ''' Returns Val with each single quote replaced by a space, e.g. "O'Neil" becomes "O Neil"; an
    ''' empty input returns "".
    ''' </summary>
    Private Function ClearValue(ByVal Val As String) As String
        Dim RetVal As String = ""

        If Val.Length > 0 Then
            RetVal = Val.Replace("'", " ")
        End If

        Return RetVal
    End Function


    ''' <summary>
    ''' Returns 0 on success, 11 to 14 for a rejected login or full name (checked before SCV is
    ''' contacted), the nonzero SCV code when creation fails for any reason but an existing login, 2
    ''' when CreateUser throws and 3 when the UPDATE fails.
    ''' </summary>
    Public Function addUser() As Integer
        my_Error = ""
        addUser = 0

        ' ValidName rejects "&", so it is swapped for "A" first; "R&D" is stored as "RAD".
        my_LoginName = Replace(my_LoginName, "&", "A")
        ' Character and keyword checks come before the length check, so an over-long name that
        ' also holds a bad character returns 11, not 12.
        If Not ValidName(my_LoginName) Then
            my_Error = "User add: " & my_LoginName & " invalid Login Name."
            AddToLog("User add: " & my_LoginName & " invalid Login Name.")
            Return 11
        ElseIf my_LoginName.Length > 70 Then
            my_Error = "User add: " & my_LoginName & " Login Name too long (more then 70 characters)."
            AddToLog("User add: " & my_LoginName & " Login Name too long (more then 70 characters).")
            Return 12
        End If
        my_FullName = Replace(my_FullName, "&", "A")
        If Not ValidName(my_FullName) Then
            my_Error = "User add: " & my_FullName & " invalid Full Name."
            AddToLog("User add: " & my_FullName & " invalid Full Name.")
            Return 13
        ElseIf my_FullName.Length > 70 Then
            my_Error = "User add: " & my_FullName & " Full Name  too long (more then 70 characters)."
            AddToLog("User add: " & my_FullName & " Full Name too long (more then 70 characters).")
            Return 14
        End If
        Dim LID As Integer
        Dim IsNewUser As Boolean = True

        Try
            ' The account is created with MySettings.DefaultPassword, not the Password property;
            ' LID 0 means it was created.
            LID = SCV.CreateUser(globaladms, my_LoginName, my_FullName, my_Email, MySettings.DefaultPassword, my_Administrator, my_Comment)

            If LID <> 0 Then
                my_Error = GetErrorString(LID)
                'ANY ERROR OTHER THAN AN EXISTING LOGIN NAME (6) ENDS HERE; AN EXISTING LOGIN NAME IS UPDATED
                If Not LID = 6 Or LID = 13 Then
                    addUser = LID
                    Exit Function
                Else
                    my_Error = GetErrorString(LID)
                    IsNewUser = False
                End If
            End If
        Catch ex As Exception
            ' Unlike the other failure paths, this one sets ErrorMessage but writes nothing to the
            ' log.
            my_Error = "Had an error defining the user: " & ex.Message
            Return 2
        End Try


        Dim sqlupd As String = ""
        Dim DSN As String = "DSN=" & MySettings.DefDSN
        Dim cmd As Odbc.OdbcCommand
        Dim Con As Odbc.OdbcConnection
        ' Generated on every call but bound only when the user is new.
        Dim myrand As String = CreateRandomString(15)
        Dim CellType As String = my_CellularType
        Select Case MySettings.DBType
            Case GlobalVariables.DbType.MsSQL2000
                ' Booleans are concatenated as the text True or False, and dates and numbers are
                ' inlined, while every string value goes through a ? placeholder.
                sqlupd = "UPDATE Users SET " & _
                    " Users.FullName = ?," & _
                    " Users.Administrator = " & my_Administrator & "," & _
                    " Users.Enabled = " & my_Enabled & "," & _
                    " Users.SMSNumber = ?," & _
                    " Users.CellularType = ?," & _
                    " Users.OrgUnit = ?," & _
                    " Users.ADGroup = ?," & _
                    " Users.ADUpdateDate = '" & Format(my_ADUpdateDate, "G") & "'," & _
                    " Users.UserAuthLevel = " & my_UserAuthLevel & "," & _
                    " Users.ADUpdUID = " & my_ADUpdUID

                ' Creation date, an expiry ten years from now and the Random value are set only
                ' for new users, so an existing row keeps its own.
                If IsNewUser Then sqlupd = sqlupd & ", Users.CreationDate = '" & Format(Now(), "G") & "' "
                If IsNewUser Then sqlupd = sqlupd & ", Users.ExpirationDate = '" & Format(DateAdd("yyyy", 10, Now), "G") & "' "
                If IsNewUser Then sqlupd = sqlupd & ", Users.Random = ?"

                sqlupd = sqlupd & _
                    " WHERE LoginName = ?"


            Case GlobalVariables.DbType.MsSQL2008
                ' Only this dialect trims the cellular type; the other two bind my_CellularType
                ' unchanged.
                CellType = Trim(CellularType)
                sqlupd = "UPDATE Users SET " & _
                    " Users.FullName = ?," & _
                    " Users.Administrator = " & ConvBit(my_Administrator) & "," & _
                    " Users.Enabled = " & ConvBit(my_Enabled) & "," & _
                    " Users.SMSNumber = ?," & _
                    " Users.CellularType = ?," & _
                    " Users.OrgUnit = ?," & _
                    " Users.ADGroup = ?," & _
                    " Users.ADUpdateDate = '" & Format(my_ADUpdateDate, "yyyy/MM/dd HH:mm") & "'," & _
                    " Users.UserAuthLevel = " & my_UserAuthLevel & "," & _
                    " Users.ADUpdUID = " & my_ADUpdUID

                ' The fixed yyyy/MM/dd HH:mm pattern does not depend on culture, unlike the "G"
                ' pattern used for MsSQL2000.
                If IsNewUser Then sqlupd = sqlupd & ", Users.CreationDate = '" & Format(Now(), "yyyy/MM/dd HH:mm") & "' "
                If IsNewUser Then sqlupd = sqlupd & ", Users.ExpirationDate = '" & Format(DateAdd("yyyy", 10, Now), "yyyy/MM/dd HH:mm") & "' "
                If IsNewUser Then sqlupd = sqlupd & ", Users.Random = ?"

                sqlupd = sqlupd & _
                    " WHERE LoginName = ?"


            Case GlobalVariables.DbType.MySQL4
                sqlupd = "UPDATE Users SET " & _
                       " Users.FullName = ?," & _
                       " Users.Administrator = " & my_Administrator & "," & _
                       " Users.Enabled = " & my_Enabled & "," & _
                       " Users.SMSNumber = ?," & _
                       " Users.CellularType = ?," & _
                       " Users.OrgUnit = ?," & _
                       " Users.ADGroup = ?," & _
                       " Users.ADUpdateDate = '" & Replace(Format(my_ADUpdateDate, "s"), "T", " ") & "'," & _
                       " Users.UserAuthLevel = " & my_UserAuthLevel & "," & _
                       " Users.ADUpdUID = " & my_ADUpdUID

                ' The "s" pattern yields yyyy-MM-ddTHH:mm:ss; replacing the T with a space gives
                ' the datetime literal form MySQL accepts.
                If IsNewUser Then sqlupd = sqlupd & ", Users.CreationDate = '" & Replace(Format(Now(), "s"), "T", " ") & "' "
                If IsNewUser Then sqlupd = sqlupd & ", Users.ExpirationDate = '" & Replace(Format(DateAdd("yyyy", 10, Now), "s"), "T", " ") & "' "
                If IsNewUser Then sqlupd = sqlupd & ", Users.Random = ? "

                sqlupd = sqlupd & " WHERE LoginName = ?"
        End Select

        ' Only the text is logged, so the bound values appear as ? marks.
        If MySettings.ADExtendedLog Then AddToLog("User Update SQL: " & sqlupd)

        Con = New Odbc.OdbcConnection(DSN)
        cmd = New Odbc.OdbcCommand(sqlupd)
        ' ODBC binds ? markers by position, not by name, so these must be added in the order the
        ' markers appear: FullName, SMSNumber, CellularType, OrgUnit, ADGroup, Random when the
        ' user is new, then LoginName; that makes seven parameters for a new user and six for an
        ' existing one.
        cmd.Parameters.AddWithValue("FullName", my_FullName)
        cmd.Parameters.AddWithValue("SMSNumber", my_CellularNo)
        cmd.Parameters.AddWithValue("CellularType", CellType)
        cmd.Parameters.AddWithValue("OrgUnit", my_OrgUnit)
        cmd.Parameters.AddWithValue("ADGroup", my_ADGroup)
        If IsNewUser Then cmd.Parameters.AddWithValue("Random", myrand)
        cmd.Parameters.AddWithValue("LoginName", my_LoginName)

        Try
            cmd.Connection = Con
            Con.Open()
            ' The affected row count is not checked, so success is logged whenever the statement
            ' runs without an exception.
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            Con.Close()
            ' After success the function ends with addUser still 0.
            If IsNewUser Then
                AddToLog("User add: " & my_LoginName & " successfuly by AD connector.")
            Else
                AddToLog("User " & my_LoginName & " updated successfuly by AD connector.")
            End If
            cmd.Dispose()
            Con.Dispose()
        Catch ex As Exception
            my_Error = "User add: " & my_LoginName & " Error: " & ex.Message
            AddToLog("User add: " & my_LoginName & " Error: " & ex.Message)
            AddToLog("SQL: " & sqlupd)
            cmd.Dispose()
            Con.Dispose()
            Return 3
        End Try

    End Function

    ''' <summary>
    ''' Removes the row whose UserID matches and records an audit event; the outcome is reported
    ''' only through ErrorMessage and the log.
    ''' </summary>
    Public Sub DeleteUser()
        my_Error = ""

        ' Exact, case-sensitive comparison after trimming spaces.
        If Trim(my_LoginName) = "root" Then
            my_Error = "Root id can not be removed."
            Exit Sub
        End If

        Dim DSN As String = "DSN=" & MySettings.DefDSN
        Dim SQL As String
        Dim sev As CATLogEvent

        ' The row is chosen by UserID while the guard and the event use LoginName, so both
        ' properties must describe the same user.
        SQL = "DELETE From Users WHERE UserID = " & my_UserID

        Dim cmd As Odbc.OdbcCommand = Nothing
        Dim con As Odbc.OdbcConnection = Nothing
        Try
            cmd = New Odbc.OdbcCommand(SQL)
            con = New Odbc.OdbcConnection(DSN)
            cmd.Connection = con
            con.Open()
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            con.Close()
            cmd.Dispose()
            con.Dispose()
        Catch ex As Exception
            AddToLog("Could not Delete userid: " & my_UserID & " err: " & ex.Message)
            my_Error = "Could not Delete userid: " & my_UserID & " err: " & ex.Message
            If cmd IsNot Nothing Then cmd.Dispose()
            If con IsNot Nothing Then con.Dispose()
            ' On failure the log and ErrorMessage record it and no event is
            ' written.
            Exit Sub
        End Try

        ' Written whenever the DELETE ran without an exception, whatever number of rows it
        ' removed.
        sev = New CATLogEvent()
        sev.UserID = my_UserID
        sev.LoginName = my_LoginName
        sev.AddEvent(my_LoginName & " Identity Deleted by AD connector")
        sev = Nothing
    End Sub

    ''' <summary>
    ''' Marks the row with this login name as disabled and writes an audit event only if a row
    ''' changed.
    ''' </summary>
    Public Sub DisableIdentity()
        my_Error = ""
        Dim sev As CATLogEvent
        Dim DSN As String = "DSN=" & MySettings.DefDSN
        Dim SQL As String
        Dim cmd As New Odbc.OdbcCommand
        Dim cons As New Odbc.OdbcConnection(DSN)

        Try
            cmd.Connection = cons
            cons.Open()
            Dim RecAf As Long
            SQL = ""


            ' MsSQL2008 receives the bit value 0, the other two dialects the keyword False.
            Select Case MySettings.DBType


                Case GlobalVariables.DbType.MsSQL2000
                    SQL = "UPDATE Users SET Enabled = False WHERE LoginName = ?"
                Case GlobalVariables.DbType.MsSQL2008
                    SQL = "UPDATE Users SET Enabled = 0 WHERE LoginName = ?"
                Case GlobalVariables.DbType.MySQL4
                    SQL = "UPDATE Users SET Enabled = False WHERE LoginName = ?"
            End Select

            cmd.CommandText = SQL
            cmd.Parameters.AddWithValue("LoginName", my_LoginName)
            ' RecAf is 0 when no row has this login name: that is logged, no event is written,
            ' and it is not treated as an error.
            RecAf = cmd.ExecuteNonQuery

            cmd.Connection.Close()
            cons.Close()
            cmd.Dispose()
            cons.Dispose()
            ' The count is logged before the zero check, so a login with no matching row still
            ' leaves a log entry.
            AddToLog(">> " & RecAf & " Identities were disabled.")
            If RecAf = 0 Then Exit Sub

        Catch ex As Exception
            AddToLog("Problem disbaling AD missing IDs. Error: " & ex.Message)
            my_Error = "Problem disbaling AD missing IDs. Error: " & ex.Message
            cmd.Dispose()
            cons.Dispose()
            Exit Sub
        End Try

        ' Reached only when at least one row was disabled.
        sev = New CATLogEvent()
        sev.UserID = my_UserID
        sev.LoginName = my_LoginName
        sev.AddEvent(my_LoginName & " Identity Disabled by AD connector")
        sev = Nothing
    End Sub

    ''' <summary>
    ''' Rejects a name holding any listed punctuation character or containing any listed keyword
    ''' anywhere inside it.
    ''' </summary>
    Public Function ValidName(ByVal name As String) As Boolean
        Dim i As Integer
        Dim bad_chars As String
        Dim bad_vals() As String

        ValidName = True
        ' Includes the single quote and "&"; addUser replaces "&" before calling here, so only
        ' names passed in directly fail on it.
        bad_chars = "'!$#%^&*=+{}|\/,~"";:"

        'check bad chars
        For i = 0 To bad_chars.Length - 1
            If name.IndexOf(bad_chars.Substring(i, 1)) >= 0 Then
                Return False
            End If
        Next

        'user root can not be updated
        'check bad vals
        ReDim bad_vals(7)
        bad_vals(0) = "root"
        bad_vals(1) = "select"
        bad_vals(2) = "where"
        bad_vals(3) = "delete"
        bad_vals(4) = "insert"
        bad_vals(5) = "update"
        bad_vals(6) = "execute"
        bad_vals(7) = "html"

        ' Comparison is case-insensitive and by substring, so "Deleted_Acct" fails on DELETE and
        ' "Rooted" fails on ROOT.
        For i = 0 To bad_vals.GetLength(0) - 1
            If name.ToUpper.IndexOf(bad_vals(i).ToUpper) >= 0 Then
                Return False
            End If
        Next
    End Function

End Class
