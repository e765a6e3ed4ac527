''' <summary>
''' The registry DBType as the console writes it: 0 Access, 1 SQL Server, 2 MySQL.
''' </summary>
Friend Class GlobalVariables
    Public Enum DbType As Integer
        MsSQL2000 = 0
        MsSQL2008 = 1
        MySQL4 = 2
    End Enum
End Class
