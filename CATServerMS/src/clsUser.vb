Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Odbc

''' <summary>
''' Holds one user's details in memory and moves them between the Users table, reached through
''' clsSQL, and the validator, reached through SCV. A usual order is GetUser to load a row, then
''' setters to change fields, then UpdateUser, Randomize or another writer. addUser instead creates
''' the validator account first and then fills the table row. Failures are mostly reported through
''' ErrorMessage rather than thrown, and every SQL statement is built as text from the escaped field
''' values.
''' </summary>
Friend Class clsUser
	
	'local variable for error messages
	Private my_Error As String = ""
	''' <summary>
	''' Set only by addUser when its UPDATE fails, and it then holds the full statement that was
	''' sent. addUser and DeleteUser clear it on entry.
	''' </summary>
	Private my_SQLError As String = ""
	
	'local variable(s) to hold property value(s)
	Private my_SiteID As Long = -1
	''' <summary>
	''' Stays -1 until GetUser loads the row. DeleteUser and UpdateUser both pick their row by this
	''' value, so it must be loaded first.
	''' </summary>
	Private my_UserID As Long = -1
	''' <summary>
	''' Kept in quote-doubled form because the setter runs ClearValue, so it can be pasted between
	''' single quotes in SQL. GetUser does not set it, so callers must set LoginName themselves
	''' before Randomize, GetSD, UpdateLastSMSSentDate or SetUserPasswordType.
	''' </summary>
	Private my_LoginName As String = ""
	Private my_FullName As String = ""
    Private my_Enabled As Boolean = False

	Private my_CellularNo As String = ""
	Private my_CellularType As String = ""
	
	Private my_OrgUnit As String = ""
	Private my_Comment As String = ""
	Private my_Email As String = ""
	''' <summary>
	''' Holds the Date default until GetUser reads the column. UpdateUser always writes this field
	''' back, so an instance that was never loaded stores that default.
	''' </summary>
	Private my_ExpirationDate As Date
	''' <summary>
	''' Stamped when the object is built and replaced only by GetUser. addUser writes its own Now
	''' instead of this value.
	''' </summary>
	Private my_CreationDate As Date = Now
	''' <summary>
	''' Filled only by GetSD, from the validator's copy, trimmed. SecretData and eSecretData both
	''' return it.
	''' </summary>
	Private my_SecretData As String = ""
	Private my_OTP As String = ""
	Private my_Password As String = ""
    Private my_Random As String = ""
	Private my_Creator As Long = -1
	Private my_Administrator As Boolean = False
	''' <summary>
	''' Both this and LastSMSSentDate default to construction time. GetUser replaces them only when
	''' the column holds a date, so a NULL column leaves the construction time in place.
	''' </summary>
	Private my_ADUpdateDate As Date = Now
	Private my_ADUpdUID As Long = 0
	Private my_ADGroup As String = ""
	Private my_GenerateNewRandom As Boolean = False
	Private my_IsSendOTPEnabled As Boolean = False
	''' <summary>
	''' Falls back to levelOTP both here and in GetUser when the stored column is not numeric.
	''' </summary>
	Private my_UserAuthLevel As Integer = eUserAuthLevel.levelOTP
	Private my_LastSMSSentDate As Date = Now
	Private my_SMSEnabled As Boolean = False
    Private my_OnFixedPassword As Boolean = False
    Private my_ThisIsADUpdate As Boolean = False

	''' <summary>
	''' The Deployed fields are loaded by GetUser. UpdateUserDeployedFields writes the table but
	''' does not change these fields.
	''' </summary>
	Private my_DeployedKey As String = ""
	Private my_DeployedDate As Date
	Private my_DeployedDownDate As Date
	Private my_DeployedJad As String = ""
	Private my_DeployedEncrypted As Boolean = False
	Private my_DeployedPW As String = ""
	
    Public ReadOnly Property SecretData() As String
        Get
            Return my_SecretData
        End Get

    End Property
    ''' <summary>
    ''' Nothing in this class clears it once set. It keeps SMSEnabled and OnFixedPassword out of
    ''' every later addUser or UpdateUser call on the same instance.
    ''' </summary>
    WriteOnly Property ThisIsADUpdate() As Boolean
        Set(ByVal Value As Boolean)
            my_ThisIsADUpdate = Value
        End Set
    End Property
    Public ReadOnly Property LastSMSSentDate() As Date
        Get
            Return my_LastSMSSentDate
        End Get
    End Property
	Property UserAuthLevel() As Integer
		Get
			Return my_UserAuthLevel
		End Get
		Set(ByVal Value As Integer)
			my_UserAuthLevel = Value
		End Set
	End Property
	''' <summary>
	''' Read only by Randomize, which then also stamps LastSMSSentDate. Like the other write-only
	''' flags, it persists for the life of the instance.
	''' </summary>
	WriteOnly Property IsSendOTPEnabled() As Boolean
		Set(ByVal Value As Boolean)
			my_IsSendOTPEnabled = Value
		End Set
	End Property
	''' <summary>
	''' While true, every UpdateUser call on this instance writes a fresh 15-character Random.
	''' </summary>
	WriteOnly Property GenerateNewRandom() As Boolean
		Set(ByVal Value As Boolean)
			my_GenerateNewRandom = Value
		End Set
	End Property
	
	Property OnFixedPassword() As Boolean
		Get
			Return my_OnFixedPassword
		End Get
		Set(ByVal Value As Boolean)
			my_OnFixedPassword = Value
		End Set
	End Property
	Public Property ADGroup() As String
		Get
			'used when reading
			ADGroup = my_ADGroup
		End Get
		Set(ByVal Value As String)
			' String setters funnel through ClearValue, so "O'Brien" is stored as "O''Brien". Pass
			' raw text: feeding back a value read from a getter doubles its quotes again.
			my_ADGroup = ClearValue(Value & "")
		End Set
	End Property
	Public Property ADUpdUID() As Long
		Get
			'used when reading
			ADUpdUID = my_ADUpdUID
		End Get
		Set(ByVal Value As Long)
			my_ADUpdUID = Value
		End Set
	End Property
    Public Property ADUpdateDate() As Date
        Get
            'used when reading
            ADUpdateDate = my_ADUpdateDate
        End Get
        Set(ByVal Value As Date)
            my_ADUpdateDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Only addUser, DeleteUser and GetSD clear this on entry. The other methods only overwrite it
    ''' on failure, so text from an earlier call can remain.
    ''' </summary>
    Public ReadOnly Property ErrorMessage() As String
        Get
            'used when reading
            ErrorMessage = my_Error
        End Get
    End Property
    Public ReadOnly Property SQLErrorMessage() As String
        Get
            'used when reading
            SQLErrorMessage = my_SQLError
        End Get
    End Property
    Public Property SiteID() As Long
        Get
            'used when reading
            SiteID = my_SiteID
        End Get
        Set(ByVal Value As Long)
            my_SiteID = Value
        End Set
    End Property
    Public Property UserID() As Long
        Get
            'used when reading
            UserID = my_UserID
        End Get
        Set(ByVal Value As Long)
            my_UserID = Value
        End Set
    End Property
    Public Property LoginName() As String
        Get
            'used when reading
            LoginName = my_LoginName
        End Get
        Set(ByVal Value As String)
            my_LoginName = ClearValue(Value & "")
        End Set
    End Property
    Public Property FullName() As String
        Get
            'used when reading
            FullName = my_FullName
        End Get
        Set(ByVal Value As String)
            my_FullName = ClearValue(Value & "")
        End Set
    End Property

    ''' <summary>
    ''' Written to the table only when ThisIsADUpdate is not set.
    ''' </summary>
    Property SMSEnabled() As Boolean

        Get
            SMSEnabled = my_SMSEnabled
        End Get
        Set(ByVal Value As Boolean)
            my_SMSEnabled = Value
        End Set
    End Property
    Property Enabled() As Boolean
        Get
            'used when reading
            Enabled = my_Enabled
        End Get
        Set(ByVal Value As Boolean)
            'used when writing
            my_Enabled = Value
        End Set
    End Property
    Property Administrator() As Boolean
        Get
            'used when reading
            Administrator = my_Administrator
        End Get
        Set(ByVal Value As Boolean)
            'used when writing
            my_Administrator = Value
        End Set
    End Property
    Public Property CellularNo() As String
        Get
            'used when reading
            CellularNo = my_CellularNo
        End Get
        Set(ByVal Value As String)
            'used when writing
            my_CellularNo = ClearValue(Value & "")
        End Set
    End Property
    Public Property CellularType() As String
        Get
            'used when reading
            CellularType = my_CellularType
        End Get
        Set(ByVal Value As String)
            'used when writing
            my_CellularType = ClearValue(Value & "")
        End Set
    End Property
    Public Property OrgUnit() As String
        Get
            'used when reading
            OrgUnit = my_OrgUnit
        End Get
        Set(ByVal Value As String)
            'used when writing
            my_OrgUnit = ClearValue(Value & "")
        End Set
    End Property
    Public Property Comment() As String
        Get
            'used when reading
            Comment = my_Comment
        End Get
        Set(ByVal Value As String)
            'used when writing
            my_Comment = ClearValue(Value & "")
        End Set
    End Property
    Public Property Email() As String
        Get
            'used when reading
            Email = my_Email
        End Get
        Set(ByVal Value As String)
            'used when writing
            my_Email = ClearValue(Value & "")
        End Set
    End Property
    Public Property ExpirationDate() As Date
        Get
            'used when reading
            ExpirationDate = my_ExpirationDate
        End Get
        Set(ByVal Value As Date)
            my_ExpirationDate = Value
        End Set
    End Property
    Public ReadOnly Property CreationDate() As Date
        Get
            'used when reading
            CreationDate = my_CreationDate
        End Get
    End Property
    ''' <summary>
    ''' Random and Password skip ClearValue. Neither value is placed in SQL text in this class:
    ''' Password goes to SCV.SetPassword, and UpdateUser and Randomize generate their own Random.
    ''' </summary>
    Public Property Random() As String
        Get
            'used when reading
            Random = my_Random
        End Get
        Set(ByVal Value As String)
            'used when writing
            my_Random = Value & ""
        End Set
    End Property

    Public Property Password() As String
        Get
            'used when reading
            Password = my_Password
        End Get
        Set(ByVal Value As String)
            'used when writing
            my_Password = Value & ""
        End Set
    End Property
    ''' <summary>
    ''' Returns the same field as SecretData.
    ''' </summary>
    Public ReadOnly Property eSecretData() As String
        Get
            'used when reading
            eSecretData = my_SecretData
        End Get

    End Property
	''' <summary>
	''' The Deployed setters store raw text. UpdateUserDeployedFields escapes its own arguments
	''' instead.
	''' </summary>
	Property DeployedKey() As String
		Get
			'used when reading
			DeployedKey = my_DeployedKey
		End Get
		Set(ByVal Value As String)
			my_DeployedKey = Value
		End Set
	End Property
	Property DeployedDate() As Date
		Get
			'used when reading
			DeployedDate = my_DeployedDate
		End Get
		Set(ByVal Value As Date)
			my_DeployedDate = Value
		End Set
	End Property
	Property DeployedDownDate() As Date
		Get
			'used when reading
			DeployedDownDate = my_DeployedDownDate
		End Get
		Set(ByVal Value As Date)
			my_DeployedDownDate = Value
		End Set
	End Property
	Property DeployedJad() As String
		Get
			'used when reading
			DeployedJad = my_DeployedJad
		End Get
		Set(ByVal Value As String)
			my_DeployedJad = Value
		End Set
	End Property
	Property DeployedEncrypted() As Boolean
		Get
			'used when reading
			DeployedEncrypted = my_DeployedEncrypted
		End Get
		Set(ByVal Value As Boolean)
			my_DeployedEncrypted = Value
		End Set
	End Property
	Property DeployedPW() As String
		Get
			'used when reading
			DeployedPW = my_DeployedPW
		End Get
		Set(ByVal Value As String)
			my_DeployedPW = Value
		End Set
	End Property

    ''' <summary>
    ''' Doubles each single quote so the text fits inside a quoted SQL literal: "it's" becomes
    ''' "it''s". No other character is changed, and the trailing &amp; "" turns a Nothing result
    ''' into an empty string.
    ''' </summary>
    Private Function ClearValue(ByVal Val As String) As String
        Val = Replace(Val, "'", "''") & ""
        ClearValue = Val
    End Function

    ''' <summary>
    ''' Returns 0 on success, 11 to 14 for the four name checks, 2 when the validator call throws, 3
    ''' when the table UPDATE fails, or the validator's own non-zero code other than 6 and 13. It
    ''' creates the validator account with the default password first. It then writes the Users row
    ''' with an UPDATE keyed on LoginName, so it only changes a row already present under that name.
    ''' </summary>
    Public Function addUser() As Integer

        Dim myConnectString As String
        Dim mySQLCmd As String
        Dim newUser As Boolean = True
        Dim RandStr As String

        my_Error = ""
        my_SQLError = ""
        addUser = 0
        ' Ampersands become "A" before validation, so "R&D" is checked and stored as "RAD". The
        ' field keeps the changed value even if a later check fails.
        my_LoginName = Replace(my_LoginName, "&", "A")

        If Not ValidName(my_LoginName) Then
            my_Error = "User add: " & my_LoginName & " invalid Login Name."
            AddToLog("User add: " & my_LoginName & " invalid Login Name.", "")
            Return 11
        End If

        ' Length is measured after ClearValue has doubled quotes. A 69-character name with one
        ' apostrophe counts as 70 and passes; with two apostrophes it counts as 71 and returns 12.
        If my_LoginName.Length > 70 Then
            my_Error = "User add: " & my_LoginName & " Login Name too long (more then 70 characters)."
            AddToLog("User add: " & my_LoginName & " Login Name too long (more then 70 characters).", "")
            Return 12
        End If

        my_FullName = Replace(my_FullName, "&", "A")
        If Not ValidName(my_FullName) Then
            my_Error = "User add: " & my_FullName & " invalid Full Name."
            AddToLog("User add: " & my_FullName & " invalid Full Name.", "")
            Return 13
        End If


        If my_FullName.Length > 70 Then
            my_Error = "User add: " & my_FullName & " Full Name  too long (more then 70 characters)."
            AddToLog("User add: " & my_FullName & " Full Name too long (more then 70 characters).", "")
            Return 14
        End If


        ' Lets pending Windows Forms messages run before the validator call. An exception returns
        ' 2 before the table is touched.
        Try
            System.Windows.Forms.Application.DoEvents()
            Dim myres As Integer = SCV.CreateUser(globaladms, my_LoginName, my_FullName, my_Email, MySettings.DefaultPassword, my_Administrator, my_Comment)
            If myres <> 0 Then
                my_Error = GetErrorString(myres)
                ' For 6 and 13 the method carries on with newUser False and my_Error still holding
                ' that message. So ErrorMessage can be non-empty even when addUser returns 0.
                If Not (myres = 6 Or myres = 13) Then
                    Return myres
                Else ' it opened the user
                    my_Error = GetErrorString(myres)
                    'if user already exists do not mess with the otp , should be maually reset.
                    newUser = False
                End If
            End If
        Catch ex As Exception
            my_Error = "Had an error defining the user: " & ex.Message
            Return 2
        End Try
        myConnectString = "DSN=" & DefDSN
        ' adds the user to the configuration database
        'don't add the pw to the database it should remain solely in the validator.
        Dim myStr = ""

        ' Generated on every call, but written only when newUser is True.
        RandStr = clsGlobals.CreateRandomString(15)

        ' The three builders differ only in literal syntax. ODBC and SQLite write Booleans as CStr
        ' text ("True" or "False"), while MSSQL uses ConvBit and prefixes FullName with N for a
        ' Unicode literal. Any other DBType leaves myStr empty, and that empty text is what
        ' ExecuteSQL receives.
        Select Case clsGlobals.DBType
            Case eDBType.eOdbc ' MSAccess
                ' Comment and Email are sent to the validator above but are not part of this
                ' statement.
                myStr = "UPDATE Users SET " & _
                                 " Users.FullName = '" & my_FullName & "', " & _
                                 " Users.Administrator = " & CStr(my_Administrator) & ", " & _
                                  " Users.Enabled = " & CStr(my_Enabled) & ", " & _
                                  " Users.SMSNumber = '" & my_CellularNo & "', " & _
                                  " Users.CellularType = '" & my_CellularType & "', " & _
                                 " Users.OrgUnit = '" & my_OrgUnit & "', " & _
                                  " Users.ADGroup = '" & my_ADGroup & "', " & _
                                  " Users.ADUpdateDate = '" & GetDateStrValue(my_ADUpdateDate) & "', " & _
                                  " Users.UserAuthLevel = " & CStr(my_UserAuthLevel) & ", " & _
                                  " Users.ADUpdUID = " & CStr(my_ADUpdUID)

                ' Only a newly created user gets CreationDate set to now, ExpirationDate set to
                ' ten years from now through DateAdd with "yyyy", and a new 15-character Random.
                ' When the validator user already existed, those columns keep their stored values.
                If newUser Then
                    myStr = myStr & ", Users.CreationDate = '" & GetDateStrValue(Now) & "' "
                    myStr = myStr & ", Users.ExpirationDate = '" & GetDateStrValue(DateAdd("yyyy", 10, Now)) & "' "
                    myStr = myStr & ", Users.Random = '" & RandStr & "'"
                End If

                ' When ThisIsADUpdate is set, SMSEnabled and OnFixedPassword are left out, so the
                ' row keeps its stored password mode.
                If Not my_ThisIsADUpdate Then
                    myStr = myStr & ", Users.SMSEnabled = " & CStr(my_SMSEnabled) & ", " & _
                                  " Users.OnFixedPassword = " & CStr(my_OnFixedPassword)
                End If



                ' LoginName was already quote-doubled by its setter, so it is pasted in directly.
                myStr = myStr & " WHERE LoginName = '" & my_LoginName & "'"


            Case eDBType.eMSSQL ' MSSQL

                ' CellularType is read here through the property, which returns the same field the
                ' other branches use.
                myStr = "UPDATE Users SET " & _
                                 " Users.FullName = N'" & my_FullName & "', " & _
                                 " Users.Administrator = " & ConvBit(my_Administrator) & ", " & _
                                 " Users.Enabled = " & ConvBit(my_Enabled) & ", " & _
                                  " Users.SMSNumber = '" & my_CellularNo & "', " & _
                                   " Users.CellularType = '" & Trim(CellularType) & "', " & _
                                  " Users.OrgUnit = '" & my_OrgUnit & "', " & _
                                  " Users.ADGroup = '" & my_ADGroup & "', " & _
                                  " Users.ADUpdateDate = '" & GetDateStrValue(my_ADUpdateDate) & "', " & _
                                  " Users.UserAuthLevel = " & CStr(my_UserAuthLevel) & ", " & _
                                  " Users.ADUpdUID = " & CStr(my_ADUpdUID)


                If newUser Then
                    myStr = myStr & ", Users.CreationDate = '" & GetDateStrValue(Now) & "' "
                    myStr = myStr & ", Users.ExpirationDate = '" & GetDateStrValue(DateAdd("yyyy", 10, Now)) & "' "
                    myStr = myStr & ", Users.Random = '" & RandStr & "'"
                End If

                If Not my_ThisIsADUpdate Then
                    myStr = myStr & ", Users.SMSEnabled = " & ConvBit(my_SMSEnabled) & ", " & _
                                " Users.OnFixedPassword = " & ConvBit(my_OnFixedPassword)
                End If

                myStr = myStr & " WHERE LoginName = '" & my_LoginName & "'"

            Case eDBType.eSQLite
                myStr = "UPDATE Users SET " & _
                                 " Users.FullName = '" & my_FullName & "', " & _
                                  " Users.Administrator = " & CStr(my_Administrator) & ", " & _
                                  " Users.Enabled = " & CStr(my_Enabled) & ", " & _
                                  " Users.SMSNumber = '" & my_CellularNo & "', " & _
                                  " Users.CellularType = '" & my_CellularType & "', " & _
                                 " Users.OrgUnit = '" & my_OrgUnit & "', " & _
                                  " Users.ADGroup = '" & my_ADGroup & "', " & _
                                  " Users.ADUpdateDate = '" & GetDateStrValue(my_ADUpdateDate) & "', " & _
                                  " Users.UserAuthLevel = " & CStr(my_UserAuthLevel) & ", " & _
                                  " Users.ADUpdUID = " & CStr(my_ADUpdUID)

                If newUser Then
                    myStr = myStr & ", Users.CreationDate = '" & GetDateStrValue(Now) & "' "
                    myStr = myStr & ", Users.ExpirationDate = '" & GetDateStrValue(DateAdd("yyyy", 10, Now)) & "' "
                    myStr = myStr & ", Users.Random = '" & RandStr & "' "
                End If

                If Not my_ThisIsADUpdate Then
                    myStr = myStr & ", Users.SMSEnabled = " & CStr(my_SMSEnabled) & ", " & _
                                " Users.OnFixedPassword = " & CStr(my_OnFixedPassword)
                End If

                myStr = myStr & " WHERE LoginName = '" & my_LoginName & "'"

        End Select

        Dim TMPSQL As clsSQL = New clsSQL
        TMPSQL.SQLStr = myStr
        ' On failure this sets ErrorMessage, keeps the statement in SQLErrorMessage, logs both at
        ' DEBUG and sets 3. With no Return, the function then yields its last assigned value, 0 or
        ' 3.
        If Not TMPSQL.ExecuteSQL("") Then
            my_Error = "User add: " & my_LoginName & " Error: " & TMPSQL.ErrorMessage
            my_SQLError = myStr
            AddToLog("User add: " & my_LoginName & " Error: " & TMPSQL.ErrorMessage, "DEBUG")
            AddToLog("User add SQL: " & myStr, "DEBUG")
            addUser = 3
        End If

    End Function
    ''' <summary>
    ''' Removes only the Users row chosen by UserID, so UserID must be loaded first. The validator
    ''' account made by addUser is not touched here. There is no return value; check ErrorMessage
    ''' afterwards.
    ''' </summary>
    Public Sub DeleteUser()

        Dim myStr As String

        my_Error = ""
        my_SQLError = ""

        ' The name is trimmed before the comparison, so surrounding spaces do not get past this
        ' check.
        If Trim(my_LoginName) = "root" Then
            my_Error = "Root id can not be removed."
            Exit Sub
        End If

        'update the database
        myStr = "DELETE From Users WHERE UserID = " & my_UserID

        Dim mySQL As clsSQL = New clsSQL
        mySQL.SQLStr = myStr
        If Not mySQL.ExecuteSQL("") Then
            AddToLog("Could not Delete userid: " & my_UserID & ". Reason: " & mySQL.ErrorMessage, "DEBUG")
            my_Error = mySQL.ErrorMessage
            Exit Sub
        End If

        'update events Log table
        Dim EventLog As clsLogEvent = New clsLogEvent
        EventLog.UserID = my_UserID
        EventLog.LoginName = my_LoginName
        EventLog.EventType = eUserEventType.UserDelete
        If Not EventLog.AddEvent Then
            AddToLog("Could not update EventsLog with Delete userid: " & my_UserID & ". Reason: " & EventLog.ErrorMessage, "DEBUG")
            my_Error = EventLog.ErrorMessage
        End If

        ' Reached after a successful delete even when event logging failed. A failed delete exits
        ' before this line.
        CurrSelectionTable = "Users"

    End Sub
    ''' <summary>
    ''' Writes the edited fields to the row chosen by UserID, then sets the validator password and
    ''' logs the change under the acting admin. It returns False only if the UPDATE fails or
    ''' SetPassword throws. A non-zero SetPassword code or a failed event log still returns True,
    ''' the latter with ErrorMessage set. my_Error is not cleared on entry.
    ''' </summary>
    Public Function UpdateUser() As Boolean

        Dim myStr As String
        Dim myNewotp As String
        Dim mySQL As clsSQL
        Dim mypwErr As Long

        myStr = ""
        Select Case clsGlobals.MySettings.DBType
            Case eDBType.eOdbc ' MSAccess
                myStr = "UPDATE Users SET " & _
                                 " Users.FullName = '" & my_FullName & "', " & _
                                 " Users.Administrator = " & CStr(my_Administrator) & ", " & _
                                  " Users.Enabled = " & CStr(my_Enabled) & ", " & _
                                  " Users.SMSNumber = '" & Trim(my_CellularNo) & "', " & _
                                  " Users.CellularType = '" & Trim(my_CellularType) & "', " & _
                                  " Users.OrgUnit = '" & Trim(my_OrgUnit) & "', " & _
                                  " Users.Comment = '" & Trim(my_Comment) & "', " & _
                                  " Users.Email = '" & Trim(my_Email) & "', " & _
                                  " Users.ExpirationDate = '" & GetDateStrValue(my_ExpirationDate) & "', " & _
                                  " Users.UserAuthLevel = " & CStr(my_UserAuthLevel)


                ' Same ThisIsADUpdate rule as in addUser.
                If Not my_ThisIsADUpdate Then
                    myStr = myStr & ", Users.SMSEnabled = " & CStr(my_SMSEnabled) & ", " & _
                                 " Users.OnFixedPassword = " & CStr(my_OnFixedPassword)
                End If


            Case eDBType.eMSSQL ' MSSQL

                myStr = "UPDATE Users SET " & _
                                  " Users.FullName = N'" & Trim(my_FullName) & "', " & _
                                  " Users.Administrator = " & ConvBit(my_Administrator) & ", " & _
                                  " Users.Enabled = " & ConvBit(my_Enabled) & ", " & _
                                  " Users.SMSNumber = '" & Trim(my_CellularNo) & "', " & _
                                   " Users.CellularType = '" & Trim(my_CellularType) & "', " & _
                                  " Users.OrgUnit = '" & Trim(my_OrgUnit) & "', " & _
                                  " Users.Comment = '" & Trim(my_Comment) & "', " & _
                                  " Users.Email = '" & Trim(my_Email) & "', " & _
                                  " Users.ExpirationDate = '" & GetDateStrValue(my_ExpirationDate) & "', " & _
                                  " Users.UserAuthLevel = " & CStr(my_UserAuthLevel)


                If Not my_ThisIsADUpdate Then
                    myStr = myStr & ", Users.SMSEnabled = " & ConvBit(my_SMSEnabled) & ", " & _
                                 " Users.OnFixedPassword = " & ConvBit(my_OnFixedPassword)
                End If


            Case eDBType.eSQLite
                myStr = "UPDATE Users SET " & _
                                  " Users.FullName = '" & Trim(my_FullName) & "', " & _
                                  " Users.Administrator = " & CStr(my_Administrator) & ", " & _
                                  " Users.Enabled = " & CStr(my_Enabled) & ", " & _
                                  " Users.SMSNumber = '" & Trim(my_CellularNo) & "', " & _
                                   " Users.CellularType = '" & Trim(my_CellularType) & "', " & _
                                  " Users.OrgUnit = '" & Trim(my_OrgUnit) & "', " & _
                                  " Users.Comment = '" & Trim(my_Comment) & "', " & _
                                  " Users.Email = '" & Trim(my_Email) & "', " & _
                                  " Users.ExpirationDate = '" & GetDateStrValue(my_ExpirationDate) & "', " & _
                                  " Users.UserAuthLevel = " & CStr(my_UserAuthLevel)


                If Not my_ThisIsADUpdate Then
                    myStr = myStr & ", Users.SMSEnabled = " & CStr(my_SMSEnabled) & ", " & _
                                    " Users.OnFixedPassword = " & CStr(my_OnFixedPassword)
                End If

        End Select

        ' Appended after the database-specific part, so its leading comma joins the last SET item
        ' for all three types.
        If my_GenerateNewRandom Then
            myNewotp = CreateRandomString(15)
            myStr = myStr & ", Users.Random = '" & myNewotp & "' "
        End If

        ' The row is matched on the numeric UserID. With the default -1, the statement targets
        ' UserId -1.
        myStr = myStr & " WHERE UserId = " & my_UserID


        mySQL = New clsSQL
        mySQL.SQLStr = myStr
        ' If the UPDATE fails, the method returns before the validator password is touched.
        If Not mySQL.ExecuteSQL("") Then
            AddToLog("User Update: " & my_UserID & " Error: " & mySQL.ErrorMessage, "DEBUG")
            my_Error = mySQL.ErrorMessage
            Return False
        End If


        ' Unless fixed passwords are in use or the user is an administrator, the Password property
        ' is overridden. For example, with UsingFixedPW False and Administrator False,
        ' DefaultPassword is sent whatever Password held.
        If Not MySettings.UsingFixedPW And Not my_Administrator Then
            my_Password = MySettings.DefaultPassword
        End If

        ' If SetPassword throws, False is returned, but the table UPDATE above stays in effect.
        Try


            mypwErr = SCV.SetPassword(globaladms, my_LoginName, my_Password)
            ' A non-zero code from SetPassword is only logged, and UpdateUser still reports
            ' success.
            If mypwErr <> 0 Then AddToLog("User: " & my_LoginName & " password was not changed." & GetErrorString(mypwErr), "DEBUG")
        Catch ex As Exception
            my_Error = "Error while trying to check/update the Password: " & ex.Message
            Return False
        End Try


        'update events Log table
        Dim EventLog As clsLogEvent = New clsLogEvent
        ' Unlike DeleteUser, the event is recorded under the acting admin (AdminIDNum, AdminID),
        ' and the edited user's ID appears only in the description.
        EventLog.UserID = AdminIDNum
        EventLog.LoginName = AdminID
        EventLog.EventType = eUserEventType.UserModified
        EventLog.EventDescription = "User: " & my_UserID & " - details were updated."
        If Not EventLog.AddEvent Then
            AddToLog("Could not update EventsLog with Update userid: " & my_UserID & ". Reason: " & EventLog.ErrorMessage, "DEBUG")
            my_Error = EventLog.ErrorMessage
        End If

        Return True

    End Function
    ''' <summary>
    ''' Gives the user a new 15-character Random, keyed on the trimmed LoginName. It then calls
    ''' GetSD so SecretData reflects the validator's current value. Returns False if either the
    ''' UPDATE or GetSD fails.
    ''' </summary>
    Public Function Randomize() As Boolean
        Dim myStr As String
        Dim myRand As String
        Dim mySQL As clsSQL

        myStr = ""
        myRand = CreateRandomString(15)

        'update the database
        myStr = "UPDATE Users SET " & _
                                " Users.Random = '" & myRand & "' " & _
                                 "WHERE LoginName = '" & my_LoginName.Trim & "'"
        ' With IsSendOTPEnabled set, the statement is rebuilt so the same UPDATE also stamps
        ' LastSMSSentDate. The in-memory LastSMSSentDate is not changed.
        If my_IsSendOTPEnabled Then
            myStr = "UPDATE Users SET " & _
                                " Users.Random = '" & myRand & "', Users.LastSMSSentDate = '" & GetDateStrValue(Now) & "' " & _
                                 "WHERE LoginName = '" & my_LoginName.Trim & "'"
        End If

        mySQL = New clsSQL
        mySQL.SQLStr = myStr
        If Not mySQL.ExecuteSQL("") Then
            my_Error = mySQL.ErrorMessage
            Return False
        End If

        ' GetSD clears my_Error on entry, so any text left after it comes from GetSD itself.
        GetSD()
        If my_Error <> "" Then Return False

        Return True

    End Function
    ''' <summary>
    ''' Loads the first matching row into the fields and returns True. It returns False with
    ''' ErrorMessage set if the query fails, no row matches, or a conversion throws. LoginName and
    ''' SecretData are not set here. A throw part-way through leaves every field assigned before it
    ''' already changed.
    ''' </summary>
    Public Function GetUser(ByVal strLoginName As String) As Boolean
        Dim mySQL As clsSQL
        Dim myData As DataTable = Nothing

        'get the data about the LoginName from the database
        mySQL = New clsSQL

        ' The argument is escaped here because it has not passed through the LoginName setter.
        mySQL.SQLStr = "SELECT * FROM Users WHERE LoginName ='" & ClearValue(strLoginName & "") & "'"

        If mySQL.ExecuteSQLReturnTbl("") Then
            myData = mySQL.GetDT
        Else
            my_Error = mySQL.ErrorMessage
            Return False
        End If

        If myData.Rows.Count = 0 Or myData.Columns.Count = 0 Then
            my_Error = "LoginName was not found."
            Return False
        End If

        Try
            ' Text read back is quote-doubled by ClearValue to match what the setters store, so it
            ' can go straight into later SQL.
            my_FullName = ClearValue(myData.Rows(0).Item("FullName") & "")
            ' The column is turned into text and then converted to Boolean under Option Strict
            ' Off. A NULL becomes an empty string, whose conversion throws, so GetUser returns
            ' False.
            my_SMSEnabled = myData.Rows(0).Item("SMSEnabled") & ""
            ' Assigned straight from the column, so a NULL here also throws into the Catch. The
            ' same holds for OnFixedPassword, both creation and expiration dates, UserID and
            ' Administrator.
            my_Enabled = myData.Rows(0).Item("Enabled")
            my_CellularNo = ClearValue(myData.Rows(0).Item("SMSNumber") & "")
            my_CellularType = ClearValue(myData.Rows(0).Item("CellularType") & "")
            my_OrgUnit = ClearValue(myData.Rows(0).Item("OrgUnit") & "")
            my_ADGroup = ClearValue(myData.Rows(0).Item("ADGroup") & "")
            my_OnFixedPassword = myData.Rows(0).Item("OnFixedPassword")

            ' A NULL or non-numeric ADUpdUID becomes 0 instead of failing the load.
            If IsNumeric(myData.Rows(0).Item("ADUpdUID")) Then
                my_ADUpdUID = myData.Rows(0).Item("ADUpdUID")
            Else
                my_ADUpdUID = 0
            End If

            my_CreationDate = myData.Rows(0).Item("CreationDate")
            my_ExpirationDate = myData.Rows(0).Item("ExpirationDate")
            my_Random = myData.Rows(0).Item("Random") & ""
            my_OrgUnit = ClearValue(myData.Rows(0).Item("OrgUnit") & "")
            my_Comment = ClearValue(myData.Rows(0).Item("Comment") & "")
            my_Email = ClearValue(myData.Rows(0).Item("Email") & "")
            my_UserID = myData.Rows(0).Item("UserID")
            my_Administrator = myData.Rows(0).Item("Administrator")

            If IsNumeric(myData.Rows(0).Item("UserAuthLevel")) Then
                my_UserAuthLevel = myData.Rows(0).Item("UserAuthLevel")
            Else
                my_UserAuthLevel = eUserAuthLevel.levelOTP
            End If

            ' A value that is not a date leaves the construction-time default in place.
            If IsDate(myData.Rows(0).Item("ADUpdateDate")) Then
                my_ADUpdateDate = myData.Rows(0).Item("ADUpdateDate")
            End If

            If IsDate(myData.Rows(0).Item("LastSMSSentDate")) Then
                my_LastSMSSentDate = myData.Rows(0).Item("LastSMSSentDate")
            End If

            my_DeployedKey = myData.Rows(0).Item("DeployedKey") & ""
            ' Either deployment date keeps the Date default when its column is NULL.
            If IsDate(myData.Rows(0).Item("DeployedDate")) Then my_DeployedDate = myData.Rows(0).Item("DeployedDate")
            If IsDate(myData.Rows(0).Item("DeployedDownDate")) Then my_DeployedDownDate = myData.Rows(0).Item("DeployedDownDate")
            my_DeployedJad = myData.Rows(0).Item("DeployedJad") & ""
            ' A NULL or non-numeric DeployedEncrypted reads as False.
            If IsNumeric(myData.Rows(0).Item("DeployedEncrypted")) Then
                my_DeployedEncrypted = myData.Rows(0).Item("DeployedEncrypted")
            Else
                my_DeployedEncrypted = False
            End If
            my_DeployedPW = myData.Rows(0).Item("DeployedPW") & ""
        Catch ex As Exception
            my_Error = ex.Message
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Fetches the user from the validator by LoginName and stores its trimmed SecretData. A
    ''' non-zero return code or an exception leaves SecretData unchanged and puts the message in
    ''' ErrorMessage, which Randomize checks.
    ''' </summary>
    Friend Sub GetSD()
        Dim myRC As Integer
        Dim myValidatorUser As CATSERVERDLL2Lib.User = Nothing

        my_Error = ""

        Try

            myRC = SCV.GetUser(my_LoginName, myValidatorUser)
            ' The validator user object is read only when the return code is 0.
            If myRC <> 0 Then
                my_Error = GetErrorString(myRC)
                Exit Sub
            End If

            my_SecretData = myValidatorUser.SecretData.Trim
            my_SecretData = my_SecretData & ""

        Catch ex As Exception
            my_Error = ex.Message
        Finally
            ' Ensures ErrorMessage is an empty string rather than Nothing, whatever path was
            ' taken.
            my_Error = my_Error & ""
        End Try


    End Sub
	
    ''' <summary>
    ''' Writes deployment details for the named user straight from the arguments, each escaped with
    ''' ClearValue. It stamps DeployedDate with now and resets DeployedDownDate to a fixed base
    ''' date. The Deployed fields of this object are not refreshed, so call GetUser to see the
    ''' stored values. DeployedVT has no matching field in this class.
    ''' </summary>
    Public Function UpdateUserDeployedFields(ByVal strLoginName As String, ByVal strDeployedKey As String, ByVal strDeployedJad As String, ByVal isEncrypted As Boolean, ByVal strDeployedPW As String, ByVal strDeployedVT As String) As Boolean

        Dim myStr As String = ""
        Dim myIn As String = ""
        ' Only the Boolean spelling differs by database: ConvBit for MSSQL, CStr text for ODBC and
        ' SQLite.
        Select Case clsGlobals.MySettings.DBType
            Case eDBType.eOdbc ' MSAccess
                myIn = "" & CStr(isEncrypted)
            Case eDBType.eMSSQL ' MSSQL

                myIn = "" & ConvBit(isEncrypted)
            Case eDBType.eSQLite
                myIn = "" & CStr(isEncrypted)
        End Select

        ' Date.Parse reads this text using the current culture's day and month order.
        Dim baseDt As Date = Date.Parse("8/1/1956")

        'update the database
        myStr = "UPDATE Users SET " & _
                                 " Users.DeployedKey = '" & ClearValue(strDeployedKey & "") & "'," & _
                                 " Users.DeployedDate = '" & GetDateStrValue(Now) & "'," & _
                                 " Users.DeployedJad = '" & ClearValue(strDeployedJad & "") & "'," & _
                                 " Users.DeployedVT = '" & ClearValue(strDeployedVT & "") & "'," & _
								 " Users.DeployedPW = '" & ClearValue(strDeployedPW & "") & "'," & _
                                 " Users.DeployedEncrypted = " & myIn & "," & _
                                 " Users.DeployedDownDate = '" & GetDateStrValue(baseDt) & "' " & _
                                 "WHERE LoginName = '" & ClearValue(strLoginName & "") & "'"

        Dim TMPSQL As clsSQL = New clsSQL
        TMPSQL.SQLStr = myStr
        If Not TMPSQL.ExecuteSQL("") Then
            my_Error = TMPSQL.ErrorMessage
            Return False
        End If
		
        Return True

    End Function
	''' <summary>
	''' Stamps LastSMSSentDate with now for the current LoginName. The in-memory LastSMSSentDate
	''' keeps its earlier value.
	''' </summary>
	Public Function UpdateLastSMSSentDate() As Boolean
		Dim myStr As String
		
        myStr = "UPDATE Users SET Users.LastSMSSentDate = '" & GetDateStrValue(Now) & "' WHERE LoginName = '" & my_LoginName & "'"

        Dim TMPSQL As clsSQL = New clsSQL
        TMPSQL.SQLStr = myStr
        If Not TMPSQL.ExecuteSQL("") Then
            my_Error = TMPSQL.ErrorMessage
            Return False
        End If
		
        Return True

	End Function
	
	''' <summary>
	''' Maps a mode name to the two flags: "otp" clears both, "sms" sets only SMSEnabled, and
	''' "fixed" sets only OnFixedPassword. It uses GetBitStrValue for the bit spelling instead of
	''' branching on DBType. The matching fields of this object are not updated.
	''' </summary>
	Public Function SetUserPasswordType(ByVal pwtype As String) As Boolean
		
		Dim myStr As String
		myStr = ""

		' Only these exact strings match. Any other value leaves myStr empty, that empty text is
		' passed to ExecuteSQL, and its result decides the return value.
		Select Case pwtype
			Case "otp"
                myStr = "UPDATE Users SET OnFixedPassword = " & clsGlobals.GetBitStrValue(False) & " ,SMSEnabled = " & clsGlobals.GetBitStrValue(False) & " WHERE LoginName = '" & my_LoginName & "'"
			Case "sms"
                myStr = "UPDATE Users SET OnFixedPassword = " & clsGlobals.GetBitStrValue(False) & " ,SMSEnabled = " & clsGlobals.GetBitStrValue(True) & " WHERE LoginName = '" & my_LoginName & "'"
			Case "fixed"
                myStr = "UPDATE Users SET OnFixedPassword = " & clsGlobals.GetBitStrValue(True) & " ,SMSEnabled = " & clsGlobals.GetBitStrValue(False) & " WHERE LoginName = '" & my_LoginName & "'"
		End Select
		
        Dim TMPSQL As clsSQL = New clsSQL
        TMPSQL.SQLStr = myStr
        If Not TMPSQL.ExecuteSQL("") Then
            my_Error = TMPSQL.ErrorMessage
            Return False
        End If
		
        Return True

	End Function
    End Class
