' A tree view node that carries Active Directory details for one object: its kind, distinguished
' name, a user count and a separately stored parent node. The kind and the loop flag together
' decide which image key the node shows, so the order in which they are set matters.
Imports System.DirectoryServices
Imports CATServerMS.ADIntegration
Imports CATServerMS.clsLogManager
Imports System.threading

Imports System.ComponentModel

Public Class ADTreeNode
	Inherits TreeNode

    Private _ADObjectType As ADObjectTypes
    Private _DistinguishedName As String
    Private _NumOfUsersInNode As Integer = 0
    ''' <summary>
    ''' Set only through NodeParent; nothing here keeps it in step with the inherited Parent
    ''' property.
    ''' </summary>
    Private _NodeParent As ADTreeNode
    Private _IsLooped As Boolean = False

    Public Property IsLooped() As Boolean
        Get
            Return (_IsLooped)
        End Get
        Set(ByVal value As Boolean)
            _IsLooped = value
            ' Only True changes the images. Setting it back to False keeps the LoopError image
            ' until ADObjectType is set again.
            If value Then
                Me.ImageKey = "LoopError"
                Me.SelectedImageKey = "LoopError"
            End If
        End Set
    End Property
    Public Property NodeParent() As ADTreeNode
        Get
            Return (_NodeParent)
        End Get
        Set(ByVal value As ADTreeNode)
            _NodeParent = value
        End Set
    End Property
	Public Property NumOfUsersInNode() As Integer
		Get
			Return (_NumOfUsersInNode)
		End Get
		Set(ByVal value As Integer)
			_NumOfUsersInNode = value
		End Set
	End Property
	Public Property DistinguishedName() As String
		Get
			Return _DistinguishedName
		End Get
		Set(ByVal value As String)
			_DistinguishedName = value
		End Set
	End Property
	Public Property ADObjectType() As ADObjectTypes
		Get
			Return (_ADObjectType)
		End Get
		Set(ByVal value As ADObjectTypes)
            ' While looped, the new type is discarded and the stored type keeps its earlier value,
            ' so set ADObjectType before IsLooped when the kind must be kept.
            If _IsLooped Then
                Me.ImageKey = "LoopError"
                Me.SelectedImageKey = "LoopError"
            Else
            _ADObjectType = value


			' Any value without a case below leaves the image keys as they were.
			Select Case value
				Case ADObjectTypes.ADroot
					Me.ImageKey = "RootImage"
					Me.SelectedImageKey = "RootImage"

				Case ADObjectTypes.Computer
					Me.ImageKey = "ComputerImage"
					Me.SelectedImageKey = "ComputerImage"

				Case ADObjectTypes.Container
					Me.ImageKey = "ContainerImage"
					Me.SelectedImageKey = "ContainerImage"

				Case ADObjectTypes.Group
					Me.ImageKey = "GroupImage"
					Me.SelectedImageKey = "GroupImage"

				Case ADObjectTypes.OrganizationalUnit
					Me.ImageKey = "OrgImage"
					Me.SelectedImageKey = "OrgImage"

				Case ADObjectTypes.User
					Me.ImageKey = "UserImage"
					Me.SelectedImageKey = "UserImage"

			End Select
            End If
		End Set
	End Property

End Class
