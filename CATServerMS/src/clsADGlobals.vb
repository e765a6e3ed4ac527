' Reads user accounts from Active Directory through System.DirectoryServices and shapes them into
' a DataTable of import candidates. Candidates are filtered by account state, organizational unit,
' group and whether the login already exists in an ODBC database. GetUsers drives the work: it
' first maps each group's primaryGroupToken to its name via GidNum, then searches users, opens
' each one through GetDirectoryEntry, fills a row and lets IsInOUFilter and IsUserNew decide
' whether it is kept. Behaviour is steered by the module-level AD* fields, which callers set
' beforehand, and progress goes to the log and, when ADExtendedLog is on, to ADExtendedLogBox.
Imports System.DirectoryServices

Module clsADGlobals
    ''' <summary>
    ''' When True, GetUsers and UserExists also append timestamped progress lines to
    ''' ADExtendedLogBox, so that list box has to be assigned before such a call.
    ''' </summary>
    Public ADExtendedLog As Boolean = False
    Public ADgetVersion As String
    ''' <summary>
    ''' Set by UserExists and GetUsers when the directory path cannot be used; nothing in this
    ''' module clears it again.
    ''' </summary>
    Public ADErrMessage As String
    ''' <summary>
    ''' When True, GetUsers drops users whose userAccountControl has the AccountDisabled bit set.
    ''' </summary>
    Public ADEnabledOnly As Boolean
    ''' <summary>
    ''' When True, GetUsers drops users whose userAccountControl has the AccountLockedOut bit set.
    ''' </summary>
    Public ADUnlockedOnly As Boolean
    Public ADRemoveMissing As Boolean = False
    ''' <summary>
    ''' Selects the import rule in GetUsers: 0 keeps only logins absent from the database, 1 keeps
    ''' only logins present there with a database creation date not earlier than the AD one, and any
    ''' other value applies no such rule.
    ''' </summary>
    Public ADImportType As Integer
    ''' <summary>
    ''' Lower bound for whenChanged in the user search, used only when ADImportFromDateflag is True
    ''' and no group filter is given; ToADDateString converts it after it is turned into UTC,
    ''' dropping the time of day.
    ''' </summary>
    Public ADImportFromDate As Date
    Public ADImportFromDateflag As Boolean
    ''' <summary>
    ''' Chooses explicit credentials for the root search entry in GetUsers; per-user entries opened
    ''' through GetDirectoryEntry follow MySettings.ADUseAnotherID instead.
    ''' </summary>
    Public ADUserAnotherID As Boolean
    ''' <summary>
    ''' Credentials used when explicit binding is chosen; otherwise the current Windows identity is
    ''' used through Secure authentication.
    ''' </summary>
    Public ADUserID As String
    Public ADPassword As String
    Public ADExtendedLogBox As ListBox
    Public currADPath As String

    ''' <summary>
    ''' Bit values of userAccountControl, where an account's value is the sum of its set flags, e.g.
    ''' 514 = NormalAccount 512 + AccountDisabled 2. GetUsers tests only AccountDisabled and
    ''' AccountLockedOut.
    ''' </summary>
    Public Enum AdsUserFlags
        Script = 1
        AccountDisabled = 2
        HomeDirectoryRequired = 8
        AccountLockedOut = 16
        PasswordNotRequired = 32
        PasswordCannotChange = 64
        EncryptedTextPasswordAllowed = 128
        TempDuplicateAccount = 256
        NormalAccount = 512
        InterDomainTrustAccount = 2048
        WorkstationTrustAccount = 4096
        ServerTrustAccount = 8192
        PasswordDoesNotExpire = 65536
        MnsLogonAccount = 131072
        SmartCardRequired = 262144
        TrustedForDelegation = 524288
        AccountNotDelegated = 1048576
        UseDesKeyOnly = 2097152
        DontRequirePreauth = 4194304
        PasswordExpired = 8388608
        TrustedToAuthenticateForDelegation = 16777216
        NoAuthDataRequired = 33554432
    End Enum

    ''' <summary>
    ''' Builds an entry for the path without contacting the directory; a bad path or bad credentials
    ''' only surface once a property is read or a search runs. Either the stored user id and
    ''' password are set, or Secure authentication with the current identity is used.
    ''' </summary>
    Public Function GetDirectoryEntry(ByVal uPath As String) As DirectoryServices.DirectoryEntry
        Dim dEntry As DirectoryServices.DirectoryEntry = New DirectoryServices.DirectoryEntry()

        dEntry.Path = uPath
        If MySettings.ADUseAnotherID Then
            dEntry.Password = ADPassword
            dEntry.Username = ADUserID
        Else
            dEntry.AuthenticationType = DirectoryServices.AuthenticationTypes.Secure
        End If
        Return dEntry

    End Function

    ''' <summary>
    ''' Returns True when a subtree search under ADPath finds at least one user object whose cn
    ''' equals UserName. On a search failure the message is shown in a box and the function ends
    ''' with its default False; the Finally block disposes the searcher and entry on every path,
    ''' including the Returns inside Using.
    ''' </summary>
    Public Function UserExists(ByVal UserName As String, ByVal ADPath As String) As Boolean

        Dim objEntry As DirectoryServices.DirectoryEntry

        objEntry = GetDirectoryEntry(ADPath)

        If IsNothing(objEntry) Then
            ADErrMessage = " Checking if user exists. Could not find the Active Directory path."
            AddToLog(Now() & " Checking if user exists. Could not find the Active Directory path.", "DEBUG")

            If ADExtendedLog Then ADExtendedLogBox.Items.Add(Now() & " Checking if user exists. Could not find the Active Directory path.")
            Return False
        End If

        Dim objSearcher As DirectorySearcher = New DirectorySearcher()

        Try
            objSearcher.SearchRoot = objEntry
            ' UserName is placed into the filter text as given, so "Ann" produces
            ' (&(objectClass=user) (cn=Ann)).
            objSearcher.Filter = "(&(objectClass=user) (cn=" & UserName & "))"
            Using res As SearchResultCollection = objSearcher.FindAll()

                If res.Count = 0 Then
                    Return False
                Else
                    Return True
                End If
            End Using

        Catch E As Exception
            MsgBox(E.Message)
        Finally
            objSearcher.Dispose()
            objEntry.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Fills ADgetVersion with a name for the running OS and returns True only for NT 5.0 and NT
    ''' 5.2; NT 5.1 and all 9x, NT 3 and NT 4 releases give False. Any NT major version above 5 sets
    ''' "Failed", and a platform other than Win32Windows or Win32NT leaves the string empty.
    ''' </summary>
    Public Function CheckVersion() As Boolean

        Dim OSVersion As System.OperatingSystem = System.Environment.OSVersion
        ADgetVersion = ""

        CheckVersion = False

        With OSVersion
            Select Case .Platform
                Case System.PlatformID.Win32Windows
                    Select Case .Version.Minor
                        Case 0
                            ADgetVersion = "Windows 95"
                        Case 10
                            ' On the 9x line only the low 16 bits of Build hold the build number,
                            ' so they are masked before comparing with 2222.
                            If (.Version.Build And &HFFFF) = 2222 Then
                                ADgetVersion = "Windows 98 Second Edition"
                            Else
                                ADgetVersion = "Windows 98"
                            End If
                        Case 90
                            ADgetVersion = "Windows Me"
                    End Select

                Case System.PlatformID.Win32NT

                    Select Case .Version.Major
                        Case 3
                            ADgetVersion = "Windows NT 3.51"

                        Case 4
                            ADgetVersion = "Windows NT 4.0"

                        Case 5
                            Select Case .Version.Minor
                                Case 0
                                    ADgetVersion = "Windows 2000"
                                    CheckVersion = True
                                Case 1
                                    ADgetVersion = "Windows XP"
                                Case 2
                                    ADgetVersion = "Windows Server 2003"
                                    CheckVersion = True
                            End Select
                        Case Else
                            ADgetVersion = "Failed"

                    End Select
            End Select

        End With
    End Function

    ''' <summary>
    ''' Returns one row per kept user; iRows above 0 caps the number of rows added, while 0 or less
    ''' reads every match. GroupsFilter and OUFilter are strings of LDAP clauses that get OR-ed
    ''' together. If building the group map fails an empty table is returned, and if the user search
    ''' throws, the rows added so far are returned.
    ''' </summary>
    Public Function GetUsers(ByVal iRows As Integer, ByVal ADPath As String, Optional ByVal GroupsFilter As String = "", Optional ByVal OUFilter As String = "") As DataTable

        Dim Filter As DirectorySearcher
        Dim Result As SearchResultCollection
        Dim ResultEntry As SearchResult
        Dim er As DirectoryEntry
        Dim row As DataRow
        Dim dt As DataTable
        Dim ADDate As Long
        Dim ADDisabled As Boolean
        Dim ADLockedOut As Boolean
        Dim SearchMe As Boolean
        Dim Reason As String
        Dim ImportUser As Integer
        Dim ADPathError As Boolean
        Dim strGroup As String
        Dim strOU As String


        clsGlobals.AddToLog("Getting users from AD: " & ADPath, "DEBUG")

        Dim dEntry As DirectoryServices.DirectoryEntry = New DirectoryServices.DirectoryEntry()
        dEntry.Path = ADPath

        ' The root entry follows ADUserAnotherID, whereas GetDirectoryEntry, used for each user
        ' below, reads MySettings.ADUseAnotherID.
        If ADUserAnotherID Then
            dEntry.Password = ADPassword
            dEntry.Username = ADUserID
            If ADExtendedLog Then
                ADExtendedLogBox.Items.Add(Now() & " Using user id: " & ADUserID)
                AddToLog(Now() & " Using user id: " & ADUserID, "DEBUG")
            End If
        Else
            dEntry.AuthenticationType = DirectoryServices.AuthenticationTypes.Secure
            If ADExtendedLog Then
                ADExtendedLogBox.Items.Add(Now() & " Using current user.")
                AddToLog(Now() & " Using current user.", "DEBUG")
            End If
        End If
        AddToLog("GetUsers from: " & ADPath, "DEBUG")

        If IsNothing(dEntry) Then
            ADErrMessage = "Could not find the Active Directory path."
            AddToLog(Now() & " Could not find the Active Directory path.", "DEBUG")

            If ADExtendedLog Then ADExtendedLogBox.Items.Add(Now() & " Could not find the Active Directory path.")
            Return Nothing
        End If
        ' Wraps the clause list in an OR, e.g. "(a)(b)" becomes "(|(a)(b))"; this wrapped text is
        ' what IsInOUFilter later scans for OU names.
        If OUFilter.Length > 0 Then
            OUFilter = "(|" & OUFilter & ")"

        End If
        ' The wrapped group filter later replaces the whole user search filter and is also scanned
        ' for "CN=name" when picking the primary group.
        If GroupsFilter.Length > 0 Then
            GroupsFilter = "(|" & GroupsFilter & ")"
        End If

        If ADExtendedLog Then
            ADExtendedLogBox.Items.Add(Now() & " Getting Users from: " & ADPath)
            ADExtendedLogBox.Items.Add(Now() & " Organizational Units: " & OUFilter)
            AddToLog(Now() & " Getting Users from: " & ADPath, "DEBUG")
            AddToLog(Now() & " Organizational Units: " & OUFilter, "DEBUG")

        End If

        ' Columns added by name alone are String columns, so the Boolean, Date and Integer values
        ' stored below are kept as text.
        dt = New DataTable
        dt.Columns.Add("UserID")
        dt.Columns.Add("GivenName")
        dt.Columns.Add("DisplayName")
        dt.Columns.Add("Email")
        dt.Columns.Add("Mobile")
        dt.Columns.Add("Enabled")
        dt.Columns.Add("Locked")
        dt.Columns.Add("Path")
        dt.Columns.Add("ModifiedDate")
        dt.Columns.Add("OrganizationalUnit")
        dt.Columns.Add("CreatedDate")
        dt.Columns.Add("primaryGroupID")
        dt.Columns.Add("UserAuthLevel")

        Filter = New DirectorySearcher(dEntry)

        Dim fltString As New System.Text.StringBuilder


        Dim dicGroups As New Dictionary(Of Long, String)

        ' First pass: collects groups matching this fixed groupType so that each user's numeric
        ' primaryGroupID can be turned into a group name later.
        fltString.Append("(&(objectCategory=Group)(groupType=-2147483646)(name=*))")
        Filter.Filter = fltString.ToString
        Try

            Filter.SearchScope = DirectoryServices.SearchScope.Subtree
            Dim ADIDs As SearchResultCollection = Filter.FindAll
            For Each sr As SearchResult In ADIDs
                Dim srSchemaClassName As String = ""
                Dim srDirectoryEntryName As String = ""

                Try
                    srSchemaClassName = sr.GetDirectoryEntry.SchemaClassName
                Catch ex As Exception
                    AddToLog(Now() & " Failed to set srSchemaClassName. Reason: " & ex.Message, "DEBUG")
                End Try
                Try
                    ' Name is the relative name such as "CN=Sales"; dropping the first three
                    ' characters leaves "Sales". If this fails the name stays empty, but the group
                    ' is still added when its class check passes.
                    srDirectoryEntryName = sr.GetDirectoryEntry.Name.Substring(3)
                Catch ex As Exception
                    AddToLog(Now() & " Failed to set srDirectoryEntryName. Reason: " & ex.Message, "DEBUG")
                End Try
                ' Only entries whose schema class is Group are kept.
                If String.Compare(srSchemaClassName, "Group", True) = 0 Then
                    ' GidNum returns 0 when the token cannot be read, and comparing with Nothing
                    ' is comparing with 0, so such groups are skipped. A second group with the
                    ' same token makes Add throw, which ends the method through the Catch below
                    ' with an empty table.
                    Dim lngIDNum As Long = GidNum(sr.GetDirectoryEntry)
                    If Not lngIDNum = Nothing Then
                        dicGroups.Add(lngIDNum, srDirectoryEntryName)
                    End If
                End If

            Next
            ADIDs.Dispose()

        Catch ex As Exception
            If ADExtendedLog Then ADExtendedLogBox.Items.Add(Now() & " Failed to build groups dictionary. Reason: " & ex.Message)
            AddToLog(Now() & " Failed to build groups dictionary. Reason: " & ex.Message, "DEBUG")
            MsgBox("Failed to build groups dictionary. Check the log for errors.")
            dEntry.Close()
            Filter.Dispose()
            Return dt
        End Try

        ' Second pass reuses the same searcher with a new filter; a group filter, when given,
        ' replaces the person/user filter entirely, so the whenChanged bound does not apply then.
        fltString.Remove(0, fltString.Length)
        If GroupsFilter.Length = 0 Then
            If ADImportFromDateflag Then
                fltString.Append("(&(objectCategory=Person)(objectClass=user)(whenChanged>=")
                fltString.Append(ToADDateString(ADImportFromDate.ToUniversalTime))
                fltString.Append("))")
            Else
                fltString.Append("(&(objectCategory=Person)(objectClass=user))")
            End If
        Else
            fltString.Append(GroupsFilter)
        End If

        If ADExtendedLog Then
            ADExtendedLogBox.Items.Add(Now() & " Filter string: " & fltString.ToString)
        End If

        Filter.Filter = fltString.ToString

        Filter.SearchScope = DirectoryServices.SearchScope.Subtree

        ' MemberOf is loaded into the search results themselves; the membership loop reads it from
        ' ResultEntry, while every other attribute comes from the per-user entry er.
        Filter.PropertiesToLoad.Add("MemberOf")

        Try

            Result = Filter.FindAll()

            If ADExtendedLog Then
                ADExtendedLogBox.Items.Add(Now() & " Filter selection found: " & Result.Count & " identities.")
                AddToLog(Now() & " Filter selection found: " & Result.Count & " identities.", "DEBUG")
            End If


            Dim Count As Integer

            If ADExtendedLog Then
                ADExtendedLogBox.Items.Add(Now() & " About to start the loop on the activities.")
                AddToLog(Now() & " About to start the loop on the activities.", "DEBUG")
            End If

            For Each ResultEntry In Result
                ADPathError = False
                row = dt.NewRow
                er = Nothing

                Try
                    ' Each user is reopened by its own path so its attributes can be read; if that
                    ' throws, the entry is skipped and no row is added.
                    er = GetDirectoryEntry(ResultEntry.Path)
                    If ADExtendedLog Then
                        ADExtendedLogBox.Items.Add(Now() & " Loop Path Get Directory: " & ResultEntry.Path)
                        AddToLog(Now() & " Loop Path Get Directory: " & ResultEntry.Path, "")
                    End If

                Catch ex As Exception
                    If ADExtendedLog Then
                        ADExtendedLogBox.Items.Add(Now() & " Could not Get Directory: " & ResultEntry.Path & " reason: " & ex.Message)
                        AddToLog(Now() & " Could not Get Directory: " & ResultEntry.Path & " reason: " & ex.Message, "")
                    End If
                    ADPathError = True
                End Try

                If ADPathError = False Then

                    ' Users without sAMAccountName get no row. The userPrincipalName prefix takes
                    ' precedence, e.g. "ann@domain" gives "ann"; an empty UPN leaves the
                    ' sAMAccountName in place.
                    If Not IsNothing(er.Properties("sAMAccountName").Value) Then
                        row.Item("UserID") = er.Properties("sAMAccountName").Value
                        ' Update 24-09-2007
                        Dim userid As String = er.Properties("userPrincipalName").Value & ""
                        userid = GetUserName(userid)
                        If userid.Length > 0 Then
                            row.Item("UserID") = userid
                        End If


                        row.Item("Path") = ResultEntry.Path
                        row.Item("GivenName") = er.Properties("givenname").Value
                        Dim dpname As String = er.Properties("displayname").Value & ""
                        ' Apostrophes in the display name become spaces before it is stored.
                        dpname = dpname.Replace("'", " ")
                        row.Item("DisplayName") = dpname
                        row.Item("Email") = er.Properties("mail").Value
                        row.Item("Mobile") = CATUtilities.clsGlobals.fixMobileNumber(er.Properties("Mobile").Value & "")

                        'set the OrganizationalUnit
                        If InStr(er.Path, "OU=") > 0 Then
                            strOU = Mid(er.Path, InStr(er.Path, "OU=") + 3)
                            strOU = Mid(strOU, 1, InStr(strOU, ",") - 1)
                            row.Item("OrganizationalUnit") = strOU
                        Else
                            row.Item("OrganizationalUnit") = ""
                        End If

                        ADDisabled = False
                        ADLockedOut = False

                        ' The two bits are tested independently: 514 has bit 2 set, so the user is
                        ' disabled; 528 (512 + 16) is marked locked but enabled.
                        Dim intFlags As Integer = CType(er.Properties("userAccountControl").Value, Integer)
                        If Convert.ToBoolean(intFlags And AdsUserFlags.AccountDisabled) Then
                            ADDisabled = True
                        End If

                        If Convert.ToBoolean(intFlags And AdsUserFlags.AccountLockedOut) Then
                            ADLockedOut = True
                        End If

                        row.Item("Enabled") = Not ADDisabled
                        row.Item("Locked") = ADLockedOut
                        row.Item("ModifiedDate") = CATUtilities.clsGlobals.ADTime(er.Properties("whenChanged").Value)
                        row.Item("CreatedDate") = CATUtilities.clsGlobals.ADTime(er.Properties("whenCreated").Value)

                        'use the pre-created groups dictionary for the primary group
                        Try
                            ' Looks up the user's numeric primaryGroupID in the token-to-name map
                            ' built above; a missing key throws and leaves the column empty.
                            row.Item("primaryGroupID") = dicGroups(CType(er.Properties("primaryGroupID").Value, Long))
                        Catch ex As Exception
                            row.Item("primaryGroupID") = ""
                            If ADExtendedLog Then
                                ADExtendedLogBox.Items.Add("Could not identify Primary Group. Message: " & ex.Message)
                                AddToLog("Could not identify Primary Group. Message: " & ex.Message, "DEBUG")
                            End If
                        End Try

                        ' Default level 2; membership in one of the two groups named below lowers
                        ' it to 1 or 0.
                        row.Item("UserAuthLevel") = 2

                        'loop through the memberof property and try to find a filter for userAuth
                        '10-04-2008
                        Try
                            Dim PropertyCount As Integer = ResultEntry.Properties("MemberOf").Count
                            Dim foundPrimary As Boolean = False
                            If PropertyCount > 0 Then

                                ' Each memberOf DN is cut to its first RDN, e.g.
                                ' "CN=CATSupport,OU=Groups,DC=x" gives "CATSupport". The level is
                                ' overwritten on every match, so the last matching group in
                                ' memberOf order decides. With a group filter set, the first
                                ' membership whose "CN=name" appears in the filter text overrides
                                ' the primaryGroupID found above.
                                For propertyCounter As Integer = 0 To PropertyCount - 1
                                    'replace first "CN=" and trim everything after and including (first)"," 
                                    Dim tmpGroup As String = ResultEntry.Properties("MemberOf").Item(propertyCounter)
                                    tmpGroup = tmpGroup.Substring(0, tmpGroup.IndexOf(",", 0))
                                    tmpGroup = tmpGroup.Replace("CN=", "")
                                    tmpGroup = tmpGroup.Trim
                                    Select Case tmpGroup.ToUpper
                                        Case "CATADMINISTRATORS"
                                            row.Item("UserAuthLevel") = 0
                                        Case "CATSUPPORT"
                                            row.Item("UserAuthLevel") = 1
                                        Case Else

                                    End Select
                                    If GroupsFilter.Length > 0 And Not foundPrimary Then
                                        If InStr(GroupsFilter, "CN=" & tmpGroup) > 0 Then
                                            row.Item("primaryGroupID") = tmpGroup
                                            foundPrimary = True
                                        End If
                                    End If
                                Next
                            End If
                        Catch ex As Exception
                            If ADExtendedLog Then
                                ADExtendedLogBox.Items.Add("Could not list Membership Of Groups. Message: " & ex.Message)
                                AddToLog("Could not list Membership Of Groups. Message: " & ex.Message, "DEBUG")
                            End If
                        End Try


                        ' Checks run in the order enabled, unlocked, OU, import type, and each
                        ' later check runs only if SearchMe is still True, so Reason names the
                        ' first failing check.
                        SearchMe = True
                        Reason = ""

                        'If adEnabledOnly is selected and the identity is disabled dismiss the identity
                        If ADEnabledOnly Then
                            If ADDisabled Then
                                SearchMe = False
                                Reason = "ADEnabledOnly is selected and identity does not match criteria"
                            End If
                        End If

                        If ADUnlockedOnly And SearchMe Then

                            If ADLockedOut Then
                                SearchMe = False
                                Reason = "ADUnLockedOnly is selected and identity does not match criteria"
                            End If
                        End If

                        If OUFilter.Length > 0 And SearchMe Then
                            If Not IsInOUFilter(OUFilter, er.Path) Then
                                SearchMe = False
                                Reason = "Identity is Not in list of OUs"
                            End If
                        End If

                        If SearchMe Then
                            'check if the user is new and if adImportType import New use only
                            ImportUser = IsUserNew(row.Item("UserID"), row.Item("CreatedDate"))
                            ' Type 0 keeps only result 0 (login unknown). Type 1 keeps only result
                            ' 1 (login known and database creation not earlier than AD's); result
                            ' 2 also covers database errors. Any other type keeps everyone.
                            Select Case ADImportType
                                Case 0
                                    If ImportUser = 0 Then
                                        'import the user
                                    Else
                                        SearchMe = False
                                        Reason = "ADImportType only NEW is selected and identity does not match criteria"
                                    End If
                                Case 1
                                    If ImportUser = 0 Then
                                        SearchMe = False
                                        Reason = "ADImportType only EXISTING is selected and identity does not match criteria"
                                    End If
                                    If ImportUser = 2 Then 'existing user created in CAT before the AD creation date
                                        SearchMe = False
                                        Reason = "ADImportType only EXISTING is selected and identity does seems to be new. The AD Creation date is later the the CAT Creation Date."
                                    End If


                            End Select

                        End If

                        If adExtendedLog And Reason.Length > 0 Then
                            ADExtendedLogBox.Items.Add(Now() & " Identity: " & er.Properties("sAMAccountName").Value & " is not added due to: " & Reason)
                            AddToLog(Now() & " Identity: " & er.Properties("sAMAccountName").Value & " is not added due to: " & Reason, "DEBUG")
                        End If

                        ' Count grows only for kept rows, so the iRows limit below counts rows
                        ' added, not entries scanned.
                        If SearchMe Then
                            'Update 24-10-2006
                            'this version will update everything even the excepted groups and users
                            'wether the import="8" or not
                            'however when creating a new identity care should be taken not to use import 8

                            'add everything to the table
                            Count += 1
                            If adExtendedLog Then
                                ADExtendedLogBox.Items.Add(Now() & " Added to table user no: " & Count & " " & er.Properties("sAMAccountName").Value)
                                AddToLog(Now() & " Added to table user no: " & Count & " " & er.Properties("sAMAccountName").Value, "DEBUG")
                            End If
                            dt.Rows.Add(row)
                        End If
                        er.Close()


                        '‘***************************************************************
                        '‘* 01062006 - Change to only read the required number of users
                        '‘*            and not read all the rows of AD if not required
                        '‘*            such as test run
                        If count >= iRows And iRows > 0 Then
                            ' GoTo leaves the For Each early and continues with the normal
                            ' cleanup.
                            GoTo FINISH
                        End If
                        '‘*************************************************************** 

                    End If
                End If
            Next
FINISH:

            ' Disposing the result collection releases the underlying search handle rather than
            ' waiting for finalization.
            dEntry.Close()
            Result.Dispose()
            Filter.Dispose()

        Catch ex As Exception
            AddToLog("GetUsers error: " & ex.Message, "DEBUG")
            If ADExtendedLog Then ADExtendedLogBox.Items.Add(Now() & " GetUsers error: " & ex.Message)
            dEntry.Close()
            If Result IsNot Nothing Then Result.Dispose()
            Filter.Dispose()
        End Try


        Return dt

    End Function
    ''' <summary>
    ''' Returns True if any OU component of Path appears in OUFilter, ignoring case. Components are
    ''' tried left to right, e.g. for "...,OU=Sales,OU=Staff,..." Sales is tried, then Staff. The
    ''' test is substring containment in the filter text, so the LDAP syntax around the names does
    ''' not matter.
    ''' </summary>
    Function IsInOUFilter(ByVal OUFilter As String, ByVal Path As String) As Boolean

        Dim myPos As Integer = 0
        Dim strOU As String = ""

        myPos = 0

        IsInOUFilter = False
        myPos = InStr(myPos + 1, Path, "OU=")

        Do While myPos > 0
            ' InStr from myPos finds the same occurrence again; the name runs from just after
            ' "OU=" to the next comma.
            strOU = Mid(Path, InStr(myPos, Path, "OU=") + 3)
            strOU = Mid(strOU, 1, InStr(strOU, ",") - 1)
            If InStr(OUFilter.ToUpper, strOU.ToUpper) > 0 Then
                IsInOUFilter = True
                Exit Do
            End If

            ' Searching from myPos + 1 moves past the current match to the next "OU="; the loop
            ' ends when InStr returns 0.
            myPos = InStr(myPos + 1, Path, "OU=")
        Loop

    End Function

    ''' <summary>
    ''' Formats a date as an LDAP GeneralizedTime string: the year, then the month and day
    ''' zero-padded (month 3 and day 7 become "03" and "07"), then a fixed time "000000.0Z". The
    ''' time of day is dropped, so the bound is always midnight of that day.
    ''' </summary>
    Public Function ToADDateString(ByVal date_Renamed As Date) As String

        Dim iYear As String = date_Renamed.Year.ToString

        Dim iDay As Integer

        Dim iMonth As Integer = date_Renamed.Month
        iDay = date_Renamed.Day

        Dim ADDateAny As New Text.StringBuilder
        ADDateAny.Append(iYear)
        If iMonth < 10 Then ADDateAny.Append("0")
        ADDateAny.Append(iMonth.ToString)
        If iDay < 10 Then ADDateAny.Append("0")
        ADDateAny.Append(iDay.ToString)
        ADDateAny.Append("000000.0Z")

        Return ADDateAny.ToString

    End Function

    ''' <summary>
    ''' This function checks to see if a user on the import list is a maybe 'NEW'
    ''' user or a maybe 'EXISTING' user.
    ''' </summary>
    ''' <param name="UID">The properties of the user.UserID; NAME</param>
    ''' <returns>0 if the user does not exist; 1 if it does exist & 2 existing user created later the the AD creationdate, or the check could not be made</returns>
    ''' <remarks></remarks>
    Function IsUserNew(ByVal UID As String, ByVal ADCreatedDate As Date) As Integer

        Dim dbCommand As Odbc.OdbcCommand
        Dim dbReader As Odbc.OdbcDataReader = Nothing
        Dim MySQL As String
        Dim DateOfCATCreation As DateTime
        Dim result As Integer = 0

        Dim dbDSN As String
        Dim dbConnection As Odbc.OdbcConnection

        ' Each call opens and closes its own ODBC connection through the DSN named in
        ' MySettings.DefDSN; ODBC binds the ? placeholder by position, so the parameter name plays
        ' no part in matching.
        dbDSN = "DSN=" & MySettings.DefDSN
        dbConnection = New Odbc.OdbcConnection(dbDSN)

        Try

            MySQL = "SELECT Users.CreationDate FROM Users WHERE LoginName = ?"

            dbCommand = New Odbc.OdbcCommand(MySQL)
            dbCommand.Parameters.AddWithValue("LoginName", UID)

            dbCommand.Connection = dbConnection

            dbConnection.Open()

            dbReader = dbCommand.ExecuteReader()

            ' Only the first matching row is read; a found login gives 1 before the dates are
            ' compared.
            If (dbReader.Read()) Then
                DateOfCATCreation = dbReader.GetDateTime(0) 'this is the date of the user in cat
                result = 1
            End If

            'clean up stuff
            dbReader.Close()
            dbCommand.Connection.Close()
            dbConnection.Close()


            If result = 1 Then
                ' If the AD account was created, say, a day after the database row, the result
                ' becomes 2 and ADImportType 1 rejects the user.
                If ADCreatedDate > DateOfCATCreation Then
                    result = 2
                End If
            End If

        Catch ex As Exception
            AddToLog("Problem disbaling AD missing IDs. Error: " & ex.Message, "")
            ' Any failure, including a connection error, reports 2, which both ADImportType 0 and
            ' 1 reject.
            result = 2
        Finally
            If dbReader IsNot Nothing Then dbReader.Close()
            dbConnection.Close()
        End Try


        Return result

    End Function

    ''' <summary>
    ''' primaryGroupToken is a constructed attribute that is not returned by default, so it is
    ''' requested explicitly through RefreshCache. Any failure gives 0, which GetUsers treats as no
    ''' token.
    ''' </summary>
    Private Function GidNum(ByVal de As DirectoryEntry) As Long
        Dim myPropsToLoad() As String = {"primaryGroupToken"}
        Try
            de.RefreshCache(myPropsToLoad)
            GidNum = de.Properties("primaryGroupToken").Value
        Catch ex As Exception
            GidNum = 0
        End Try
    End Function


    ''' <summary>
    ''' Returns the part before the first "@", or the input unchanged when it has no "@"; an empty
    ''' string yields "".
    ''' </summary>
    Public Function GetUserName(ByVal Email As String) As String

        Dim strPos As Integer
        If IsNothing(Email) Or Email.Length = 0 Then Return ""

        strPos = InStr(Email, "@")

        If strPos = 0 Then Return Email

        ' InStr is 1-based, so for "ann@domain" strPos is 4 and Substring(0, 3) returns "ann".
        Return Email.Substring(0, strPos - 1)

    End Function


End Module
