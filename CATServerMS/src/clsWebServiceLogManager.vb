''' <summary>
''' Holds an error message and an SQL string for web service logging; SQLStr is typed Object but
''' keeps its value in a String field.
''' </summary>
Public Class clsWebServiceLogManager
    Private m_ErrorMsg As String
    Private m_SQLStr As String

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return (m_ErrorMsg)
        End Get
    End Property

    Public Property SQLStr() As Object
        Get
            Return (m_SQLStr)
        End Get
        Set(ByVal Value As Object)
            m_SQLStr = Value
        End Set
    End Property

    Public Sub New()

    End Sub
End Class
