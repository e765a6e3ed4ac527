''' <summary>
''' Builds one row for the eventlog table from its properties and inserts it through
''' clsGlobals.ExecSQL. Callers set LoginName, EventType, UserID, EventDescription and optionally
''' AdminUserID, then call AddEvent with the loaded settings object. A failure shows up as a False
''' result plus ErrorMessage in "RC=99&amp;ERROR=" form.
''' </summary>
Public Class clsLogEvent
    Dim my_ErrorMsg As String = ""
    ''' <summary>
    ''' Any ID that is never set is stored as -1; clsSendOTP, for example, leaves AdminUserID at
    ''' this default.
    ''' </summary>
    Dim my_UserID As Long = -1
    Dim my_LoginName As String = ""
    Dim my_EventDescription As String = ""
    Dim my_EventType As Integer = -1
    Dim my_AdminUserID As Long = -1

    Public Property AdminUserID() As Long
        Get
            Return my_AdminUserID
        End Get
        Set(ByVal Value As Long)
            my_AdminUserID = Value
        End Set
    End Property


    Public Property EventType() As Integer
        Get
            Return my_EventType
        End Get
        Set(ByVal Value As Integer)
            my_EventType = Value
        End Set
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return my_ErrorMsg
        End Get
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
            my_LoginName = Value
        End Set
    End Property

    Public Property EventDescription() As String
        Get
            Return my_EventDescription
        End Get
        Set(ByVal Value As String)
            my_EventDescription = Value
        End Set
    End Property

    Public Function AddEvent(ByVal lclWebService As CATUtilities.clsWebService) As Boolean
        Dim lclGlobals As New CATUtilities.clsGlobals
        Dim sqlStr As String
        ' EventType goes into the EventID column, and Description joins the login name and
        ' description with a space and ends with a trailing space. Single quotes in both are
        ' doubled so the text stays inside the SQL string literal: ab'c becomes ab''c.
        sqlStr = "INSERT INTO eventlog (EventID,UserID,Description, AdminUserID) Values (" & my_EventType & ", " & my_UserID & ",'" & Replace(my_LoginName, "'", "''") & " " & Replace(my_EventDescription, "'", "''") & " '," & my_AdminUserID & ")"
        Dim RV As String = lclGlobals.ExecSQL(sqlStr, lclWebService)
        ' ExecSQL signals success with an empty string; anything else is kept as the error text.
        If RV.Length > 0 Then
            my_ErrorMsg = "RC=99&ERROR=" & RV
            Return False
        End If

        Return True
    End Function

End Class
