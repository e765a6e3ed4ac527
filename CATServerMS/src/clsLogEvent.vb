''' <summary>
''' Records one row in the eventlog table. Callers set the user, admin, event type, login name and
''' optionally a description, then call AddEvent. AddEvent fills in a missing description from the
''' event-type table, builds the insert and runs it through clsSQL. On failure the database error
''' text is kept in ErrorMessage.
''' </summary>
Public Class clsLogEvent
    Dim my_ErrorMsg As String = ""
    ''' <summary>
    ''' UserID, EventType and AdminUserID default to -1, which is the value inserted if a caller
    ''' never sets them.
    ''' </summary>
    Dim my_UserID As Int64 = -1
    Dim my_LoginName As String = ""
    Dim my_EventDescription As String = ""
    Dim my_EventType As Int32 = -1
    ''' <summary>
    ''' Maps event type numbers to default descriptions; the constructor registers only type 8.
    ''' </summary>
    Dim my_EventTypes As New Dictionary(Of Integer, String)
    Dim my_AdminUserID As Int64 = -1

    Public Property AdminUserID() As Int64
        Get
            Return my_AdminUserID
        End Get
        Set(ByVal value As Int64)
            my_AdminUserID = value
        End Set
    End Property

    Public Property EventType() As Int32
        Get
            Return my_EventType
        End Get
        Set(ByVal value As Int32)
            my_EventType = value
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_ErrorMsg
        End Get
    End Property

    Public Property UserID() As Int64
        Get
            Return my_UserID
        End Get
        Set(ByVal value As Int64)
            my_UserID = value
        End Set
    End Property

    Public Property LoginName() As String
        Get
            Return my_LoginName
        End Get
        Set(ByVal value As String)
            my_LoginName = value
        End Set
    End Property

    Public Property EventDescription() As String
        Get
            Return my_EventDescription
        End Get
        Set(ByVal value As String)
            my_EventDescription = value
        End Set
    End Property

    Public Function AddEvent() As Boolean
        If my_EventDescription.Length = 0 Then
            Try
                ' An unregistered type throws KeyNotFoundException, which is caught below. The
                ' filled-in description stays on the object for later calls.
                my_EventDescription = my_EventTypes(my_EventType)
            Catch ex As Exception
                my_EventDescription = "UnKnown"
            End Try
        End If
        ' The numbers are concatenated into the text, and only the description goes through the
        ' single ? parameter. Example: type 8, login abc and an empty description give the
        ' parameter "abc Identity removed by administrator ".
        Dim strSQL As String = "INSERT INTO eventlog (EventID,UserID,Description, AdminUserID) Values (" & my_EventType & ", " & _
            my_UserID & ",?," & my_AdminUserID & ")"
        Dim aSQL As New clsSQL
        aSQL.SQLStr = strSQL
        aSQL.Parameters.Add(my_LoginName & " " & my_EventDescription & " ")

        If Not aSQL.ExecuteSQL() Then
            clsGlobals.AddToLog("Could not update EventsLog with Delete userid: " & my_UserID & ". Reason: " & aSQL.ErrorMessage, "DEBUG")
            my_ErrorMsg = aSQL.ErrorMessage
            Return False
        Else
            Return True
        End If
    End Function

    Public Sub New()
        my_EventTypes.Add(8, "Identity removed by administrator")
    End Sub
End Class
