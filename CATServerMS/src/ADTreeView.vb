Imports System.ComponentModel
Imports System.DirectoryServices
Imports CATServerMS.CATServer
Imports CatOUTreeMod
Imports System.IO


''' <summary>
''' A TreeView that builds the whole tree on detached nodes off the UI thread. It adds the finished
''' root in one call on the UI thread, so the visible node collection is only changed there.
''' </summary>
Public Class ADTreeView

    Private _StopAsyncOperation As Boolean
    ''' <summary>
    ''' Empty means the last load had no error. Read it after LoadCompleted, because every failure
    ''' sets it before completion is reported.
    ''' </summary>
    Private _ErrorMessage As String = ""
    ' The credentials of the last load, for the group members' entries.
    Private _UN, _PW As String

#Region " Get / Update Methods And Properties "

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _ErrorMessage
        End Get
    End Property

#End Region


#Region " Async Operations Stop Method "

    Public Sub StopAsyncOperation()
        _StopAsyncOperation = True
    End Sub

#End Region

#Region " Public Events "

    ''' <summary>
    ''' Raised once per load. If setup fails it is raised directly from LoadDirectoryObjectsAsync.
    ''' Otherwise it is raised on the UI thread after the root node is added, even when the worker
    ''' failed and the root node is empty.
    ''' </summary>
    Public Shadows Event LoadCompleted As EventHandler
    Public Event LoadingObjectChanged As EventHandler(Of ADTreeViewLoadingEventArgs)

#End Region


#Region " Async LoadDirectoryObject "

    Public Delegate Sub Dlgt_bgthread_Completed(ByVal RootADNode As ADTreeNode)

    ''' <summary>
    ''' Invoke is synchronous, so the worker waits until the node is added and the LoadCompleted
    ''' handlers return. The control's handle must already exist; once it is gone (the control was
    ''' closed during the scan), the worker's reports are dropped.
    ''' </summary>
    Private Sub BG_bgthread_Completed(ByVal RootADNode As ADTreeNode)
        Try
            Invoke(New Dlgt_bgthread_Completed(AddressOf UI_bgthread_Completed), New Object() {RootADNode})
        Catch ex As InvalidOperationException When Not IsHandleCreated
        End Try
    End Sub

    Private Sub UI_bgthread_Completed(ByVal RootADNode As ADTreeNode)
        Me.Nodes.Add(RootADNode)
        RaiseEvent LoadCompleted(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Called for every visited object. Each call blocks the worker for a round trip to the UI
    ''' thread, so slow handlers slow the whole scan.
    ''' </summary>
    Private Sub BG_RaiseProgressChangedEvent(ByVal text As String)
        Try
            Invoke(New Dlgt_SingleString(AddressOf UI_RaiseProgressChangedEvent), New Object() {text})
        Catch ex As InvalidOperationException When Not IsHandleCreated
        End Try
    End Sub

    Private Sub UI_RaiseProgressChangedEvent(ByVal text As String)
        RaiseEvent LoadingObjectChanged(Me, New ADTreeViewLoadingEventArgs(text))
    End Sub

    ''' <summary>
    ''' An empty user name binds with the current Windows credentials. The DirectoryEntry
    ''' constructor does not contact the directory, so a bad path or password only shows up on the
    ''' worker when the first property is read.
    ''' </summary>
    Public Sub LoadDirectoryObjectsAsync(ByVal RootPath As String, ByVal UN As String, ByVal PW As String)

        Me.Nodes.Clear()
        _ErrorMessage = ""
        _UN = UN : _PW = PW

        Dim RootDirectoryEntry As DirectoryEntry
        Try
            If UN.Length > 0 Then
                RootDirectoryEntry = New DirectoryEntry(RootPath, UN, PW, AuthenticationTypes.Secure)
            Else
                RootDirectoryEntry = New DirectoryEntry(RootPath)
                RootDirectoryEntry.AuthenticationType = AuthenticationTypes.Secure
            End If

        Catch ex As Exception
            _ErrorMessage = "Error opening AD. Reason: " & ex.Message
            RaiseEvent LoadCompleted(Me, New EventArgs)
            Exit Sub
        End Try

        If IsNothing(RootDirectoryEntry) = True Then
            _ErrorMessage = "RootDE Entry is null."
            RaiseEvent LoadCompleted(Me, New EventArgs)
            Exit Sub
        End If

        Try
            ' Start a background thread to process each object and announce
            ' findings as events.
            Dim thrd As New Threading.Thread( _
               New Threading.ParameterizedThreadStart(AddressOf bgthread_DoWork))
            ' A background thread, so an unfinished scan does not keep the process alive on exit.
            thrd.IsBackground = True
            thrd.Start(RootDirectoryEntry)

        Catch ex As Exception
            _ErrorMessage = "Error execting Thread. Reason: " & ex.Message
            RaiseEvent LoadCompleted(Me, New EventArgs)
        End Try

    End Sub

    ''' <summary>
    ''' Every early exit still reports completion with an empty root node. The caller therefore
    ''' always gets LoadCompleted and must check ErrorMessage.
    ''' </summary>
    Private Sub bgthread_DoWork(ByVal RootDirectoryEntryObject As Object)

        'do it recursively
        Dim RootADNode As ADTreeNode = New ADTreeNode

        If IsNothing(RootDirectoryEntryObject) = True Then
            _ErrorMessage = "RootDirectory Entry is null."
            BG_bgthread_Completed(RootADNode)
            Exit Sub
        End If

        Dim RootDirectoryEntry As DirectoryEntry
        Try
            RootDirectoryEntry = DirectCast(RootDirectoryEntryObject, DirectoryEntry)
        Catch ex As Exception
            _ErrorMessage = "Error opening AD root directory. Reason: " & ex.Message
            BG_bgthread_Completed(RootADNode)
            Exit Sub
        End Try


        Dim ADRootPath As String = ""
        Try
            ' This first property read forces the bind to the directory.
            ADRootPath = CStr(RootDirectoryEntry.Properties("distinguishedName").Value)
        Catch ex As Exception
            _ErrorMessage = "Error opening AD root directory distinguishedName. Reason: " & ex.Message
            BG_bgthread_Completed(RootADNode)
            Exit Sub
        End Try


        BG_RaiseProgressChangedEvent(ADRootPath)

        ' Name is the relative name, such as "OU=Sales". Removing three characters drops the
        ' two-letter prefix and the equals sign, giving "Sales".
        RootADNode.Text = RootDirectoryEntry.Name.Remove(0, 3)
        RootADNode.DistinguishedName = ADRootPath
        RootADNode.ADObjectType = GetADObjectType(RootDirectoryEntry)

        Dim tempDirectoryEntry As DirectoryEntry
        For Each tempDirectoryEntry In RootDirectoryEntry.Children

            Select Case tempDirectoryEntry.SchemaClassName
                Case "group"
                    ' A group that is itself a member of another group is skipped here. It is
                    ' counted through the group that contains it instead of also at the top level.
                    If IsNothing(tempDirectoryEntry.Properties("MemberOf").Value) = False Then Continue For

                    'recursive search of groups - looking for their members
                    Dim tempGroupADNode As ADTreeNode = RecursiveGroupSearch(tempDirectoryEntry, RootADNode, "Root")

                    ' Nodes with no users are left out of the tree. The callee has already added
                    ' this count into RootADNode.
                    If tempGroupADNode.NumOfUsersInNode > 0 Then
                        tempGroupADNode.ToolTipText = tempGroupADNode.DistinguishedName & " - Users: " & tempGroupADNode.NumOfUsersInNode
                        RootADNode.Nodes.Add(tempGroupADNode)
                    End If

                    If tempGroupADNode.IsLooped = True Then
                        ' Strip the suffix, then append it, so it appears only once.
                        tempGroupADNode.ToolTipText = tempGroupADNode.ToolTipText.Replace(" (In Loop)", "") & " (In Loop)"
                    End If


                Case "user"

                    ' A user right under the root counts in the root's total.
                    RootADNode.NumOfUsersInNode = RootADNode.NumOfUsersInNode + 1

                Case Else

                    ' Every other child, containers included, is walked as an object.
                    Dim tempADOUNode As ADTreeNode = RecursiveObjectSearch(tempDirectoryEntry, RootADNode, "Root")
                    If tempADOUNode.NumOfUsersInNode > 0 Then
                        tempADOUNode.ToolTipText = tempADOUNode.DistinguishedName & " - Users: " & tempADOUNode.NumOfUsersInNode
                        RootADNode.Nodes.Add(tempADOUNode)
                    End If

            End Select
        Next

        BG_bgthread_Completed(RootADNode)
    End Sub

    ''' <summary>
    ''' Counts user children directly and walks child groups and OUs. A node's total includes all of
    ''' its descendants. The callee adds its own total into NodeParent before returning, so callers
    ''' attach the node but must not add its count again. A user reached by several paths is counted
    ''' once per path.
    ''' </summary>
    Private Function RecursiveObjectSearch(ByVal ObjectDE As DirectoryEntry, _
              ByVal NodeParent As ADTreeNode, ByVal treePath As String) As ADTreeNode

        ' recursive call to List object within object
        ' e.g. list users within Organization Unit object
        '
        ' If the net call failed (malformed object list) then return junk
        ' so that the calling node can continue searching the rest of the list
        Dim ADNodePath As String = ""
        Try
            ADNodePath = CStr(ObjectDE.Properties("distinguishedName").Value)
        Catch ex As Exception
            ' A placeholder with zero users. The caller drops it and the parent total is
            ' unchanged, so the siblings are still scanned.
            Dim tmpADNode As New ADTreeNode
            tmpADNode.NumOfUsersInNode = 0
            tmpADNode.NodeParent = NodeParent
            tmpADNode.Text = ObjectDE.Name.Remove(0, 3)  ' SLICE off the CN (or OU) at the beginning of the group name
            Return tmpADNode
        End Try

        BG_RaiseProgressChangedEvent(ADNodePath)

        Dim nodeADObject As New ADTreeNode
        nodeADObject.DistinguishedName = ADNodePath
        nodeADObject.Text = ObjectDE.Name.Remove(0, 3)
        nodeADObject.ADObjectType = GetADObjectType(ObjectDE)
        nodeADObject.NumOfUsersInNode = 0
        nodeADObject.NodeParent = NodeParent
        nodeADObject.ToolTipText = ADNodePath
        nodeADObject.Tag = ObjectDE.Path.ToString.Substring(7)

        Dim tempDirectoryEntry As DirectoryEntry
        For Each tempDirectoryEntry In ObjectDE.Children

            Select Case tempDirectoryEntry.SchemaClassName

                Case "user"

                    nodeADObject.NumOfUsersInNode = nodeADObject.NumOfUsersInNode + 1

                Case "group"

                    'make sure you're not creating an infinite loop - watch for a failing loop due to groups referring to each other (endlessly)
                    If Array.IndexOf(treePath.Split(";"c), GetGroupName(ADNodePath)) < 0 Then

                        Dim nodeGroupADObject As ADTreeNode = RecursiveGroupSearch(tempDirectoryEntry, nodeADObject, treePath & ";" & GetGroupName(ADNodePath))

                        If nodeGroupADObject.NumOfUsersInNode > 0 Then
                            nodeGroupADObject.ToolTipText = nodeGroupADObject.DistinguishedName & " - Users: " & nodeGroupADObject.NumOfUsersInNode
                            nodeADObject.Nodes.Add(nodeGroupADObject)
                            ' The looped flag reaches the parent only through children that have
                            ' users.
                            If nodeGroupADObject.IsLooped = True Then
                                nodeGroupADObject.ToolTipText = nodeGroupADObject.ToolTipText & " (In Loop)"
                                nodeADObject.IsLooped = True
                            End If
                        End If

                    Else
                        nodeADObject.IsLooped = True
                    End If

                Case "organizationalUnit"

                    'recursive call to List object within object
                    'e.g. list users within Organization Unit object
                    Dim nodeObjectADObject As ADTreeNode = RecursiveObjectSearch(tempDirectoryEntry, nodeADObject, treePath & ";" & ADNodePath)
                    If nodeObjectADObject.NumOfUsersInNode > 0 Then
                        nodeObjectADObject.ToolTipText = nodeObjectADObject.DistinguishedName & " - Users: " & nodeObjectADObject.NumOfUsersInNode
                        nodeADObject.Nodes.Add(nodeObjectADObject)
                    End If

            End Select

        Next

        If nodeADObject.IsLooped = True Then
            nodeADObject.ToolTipText = nodeADObject.ToolTipText.Replace(" (In Loop)", "") & " (In Loop)"
        End If

        'the node is counted as another member of the group at a higher level
        nodeADObject.NodeParent.NumOfUsersInNode = nodeADObject.NodeParent.NumOfUsersInNode + nodeADObject.NumOfUsersInNode
        nodeADObject.NodeParent.ToolTipText = nodeADObject.NodeParent.DistinguishedName & " - Users: " & nodeADObject.NodeParent.NumOfUsersInNode

        Return nodeADObject

    End Function

    ''' <summary>
    ''' Schema classes not listed here are reported as Container.
    ''' </summary>
    Private Function GetADObjectType(ByVal ObjectDE As DirectoryEntry) As ADObjectTypes

        If (ObjectDE.SchemaClassName = "organizationalUnit") Then Return ADObjectTypes.OrganizationalUnit
        If (ObjectDE.SchemaClassName = "container") Then Return ADObjectTypes.Container
        If (ObjectDE.SchemaClassName = "computer") Then Return ADObjectTypes.Computer
        If (ObjectDE.SchemaClassName = "group") Then Return ADObjectTypes.Group
        If (ObjectDE.SchemaClassName = "user") Then Return ADObjectTypes.User
        If (ObjectDE.SchemaClassName = "domainDNS") Then Return ADObjectTypes.ADroot

        'This is redundant. Forced to return something.
        Return ADObjectTypes.Container

    End Function

    ''' <summary>
    ''' Counts members through the member attribute. Users are counted directly, member groups
    ''' are searched recursively behind the same loop guard, and member OUs go through
    ''' RecursiveObjectSearch. The roll-up contract is the same as in RecursiveObjectSearch.
    ''' </summary>
    Private Function RecursiveGroupSearch(ByVal ObjectDE As DirectoryEntry, _
                    ByVal NodeParent As ADTreeNode, ByVal treePath As String) As ADTreeNode

        'group search.  includes tab searching and attribute setting

        Dim ADNodePath As String = ""
        Try
            ADNodePath = CStr(ObjectDE.Properties("distinguishedName").Value)
        Catch ex As Exception
            Dim tmpADNode As New ADTreeNode
            tmpADNode.NumOfUsersInNode = 0
            tmpADNode.NodeParent = NodeParent
            tmpADNode.Text = ObjectDE.Name.Remove(0, 3)  ' SLICE off the CN (or OU) at the beginning of the group name
            Return tmpADNode
        End Try


        'This is not fool proof
        'Get number of members in the group that are primary to this group
        Dim groupSearchPrimeIDNumber As Long = 0

        BG_RaiseProgressChangedEvent(ADNodePath)

        Dim nodeADGroup As New ADTreeNode
        nodeADGroup.DistinguishedName = ADNodePath
        nodeADGroup.Text = ObjectDE.Name.Remove(0, 3)
        nodeADGroup.ADObjectType = GetADObjectType(ObjectDE)
        nodeADGroup.NumOfUsersInNode = 0
        nodeADGroup.NodeParent = NodeParent
        nodeADGroup.ToolTipText = ADNodePath
        nodeADGroup.Tag = ObjectDE.Path.ToString.Substring(7)

        Dim propertiesToLoad As String() = New String(0) {"primaryGroupToken"}
        ' primaryGroupToken is a constructed attribute and is only returned when requested through
        ' RefreshCache. Users whose primary group is this group are not listed in its members, so
        ' the filter also matches on primaryGroupID. If the token or the "CN" position cannot be
        ' read, Tag keeps the path. The count below still comes from Members only.
        Try
            ObjectDE.RefreshCache(propertiesToLoad)
            groupSearchPrimeIDNumber = CLng(ObjectDE.Properties("primaryGroupToken").Value)
            'Remember the next line
            nodeADGroup.Tag = String.Format("(&(objectCategory=Person)(objectClass=user)(|(memberOf={0})(primaryGroupID={1})))", nodeADGroup.Tag.ToString.Substring(nodeADGroup.Tag.ToString.IndexOf("CN")), groupSearchPrimeIDNumber)
        Catch ex As Exception
            'Do Nothing
        End Try

        Dim searchEntry As New DirectorySearcher()

        searchEntry.SearchRoot = ObjectDE
        ' The search is rooted at the group itself, with a filter on its own first name part. For
        ' example, "CN=Admins,OU=IT,DC=corp" gives "(&(ObjectClass=Group)(CN=Admins))".
        searchEntry.Filter = "(&(ObjectClass=Group)(" & GetGroupName(ADNodePath) & "))"

        Dim searchMemberNames As Object = Nothing
        Try
            ' If there is no result or reading its members fails, the node is returned with zero
            ' users and the roll-up is skipped.
            Dim searchResult As SearchResult = searchEntry.FindOne()
            ' The member attribute lists the members' distinguished names (Mono has no ADSI Members method).
            searchMemberNames = searchResult.GetDirectoryEntry().Properties("member")
        Catch ex As Exception
            Return nodeADGroup
        End Try

        Dim groupMember As Object
        ' Each member's entry is opened on the group's server with the load's credentials. An error
        ' on one member is swallowed so the rest are still counted.
        For Each groupMember In DirectCast(searchMemberNames, IEnumerable)

            Dim tempDE As DirectoryEntry = Nothing
            Try
                tempDE = New DirectoryEntry(ObjectDE.Path.Substring(0, ObjectDE.Path.IndexOf("/", 7) + 1) & groupMember, _UN, _PW)

                Select Case tempDE.SchemaClassName
                    Case "user"

                        nodeADGroup.NumOfUsersInNode = nodeADGroup.NumOfUsersInNode + 1

                    Case "group"

                        'recursive call to check if the member group contains a member group as well
                        'e.g. is Administrators group a member of the Domain Administrators group?
                        If Array.IndexOf(treePath.Split(";"c), GetGroupName(ADNodePath)) < 0 Then

                            Dim nodeGroupADGroup As ADTreeNode = RecursiveGroupSearch(tempDE, nodeADGroup, treePath & ";" & GetGroupName(ADNodePath))

                            If nodeGroupADGroup.NumOfUsersInNode > 0 Then
                                nodeGroupADGroup.ToolTipText = nodeGroupADGroup.DistinguishedName & " - Users: " & nodeGroupADGroup.NumOfUsersInNode
                                nodeADGroup.Nodes.Add(nodeGroupADGroup)
                                If nodeGroupADGroup.IsLooped = True Then
                                    nodeGroupADGroup.ToolTipText = nodeGroupADGroup.ToolTipText & " (In Loop)"
                                    nodeADGroup.IsLooped = True
                                End If
                            End If

                        Else

                            nodeADGroup.IsLooped = True

                        End If

                    Case "organizationalUnit"

                        'recursive call to List object within object
                        'e.g. list users within Organization Unit object
                        Dim nodeObjectADObject As ADTreeNode = RecursiveObjectSearch(tempDE, nodeADGroup, treePath & ";" & ADNodePath)
                        If nodeObjectADObject.NumOfUsersInNode > 0 Then
                            nodeObjectADObject.ToolTipText = nodeObjectADObject.DistinguishedName & " - Users: " & nodeObjectADObject.NumOfUsersInNode
                            nodeADGroup.Nodes.Add(nodeObjectADObject)
                        End If

                End Select

            Catch ex As Exception
                Dim strTemp As String = ex.Message
                'Do Nothing
            End Try

        Next


        If nodeADGroup.IsLooped = True Then
            nodeADGroup.ToolTipText = nodeADGroup.ToolTipText.Replace(" (In Loop)", "") & " (In Loop)"
        End If
        nodeADGroup.NodeParent.NumOfUsersInNode = nodeADGroup.NodeParent.NumOfUsersInNode + nodeADGroup.NumOfUsersInNode
        nodeADGroup.NodeParent.ToolTipText = nodeADGroup.NodeParent.DistinguishedName & " - Users: " & nodeADGroup.NodeParent.NumOfUsersInNode

        Return nodeADGroup

    End Function

    ''' <summary>
    ''' InStr is 1-based, so index - 1 is the number of characters before the first comma. A string
    ''' with no comma, including an empty one, is returned whole.
    ''' </summary>
    Public Function GetGroupName(ByVal path As String) As String

        ' strip out just the name of the group. e.g. CN=blaa,OU=lskdf,DC=ahf,DC=asug returns CN=blaa
        Dim index As Integer
        index = InStr(path, ",")
        If index = 0 Then
            Return path
        Else
            Return path.Substring(0, index - 1)
        End If

    End Function

#End Region

#Region " Async Argument Class "

    Public Class ADTreeViewLoadingEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' The distinguished name of the object being visited.
        ''' </summary>
        Public CurrentObjectPath As String
        Public Sub New(ByVal CurrentADObjectPath As String)
            CurrentObjectPath = CurrentADObjectPath
        End Sub

    End Class

#End Region

    Public Delegate Sub Dlgt_SingleString(ByVal text As String)

End Class
