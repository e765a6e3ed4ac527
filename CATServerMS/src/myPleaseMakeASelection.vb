''' <summary>
''' Declares a class whose body here holds no members.
''' </summary>
Public Class myPleaseMakeASelection

End Class
