''' <summary>
''' Integer codes 0 to 5 naming directory object kinds, with the root at 0.
''' </summary>
Public Enum ADObjectTypes As Integer
    ADroot = 0
    Computer = 1
    Container = 2
    Group = 3
    OrganizationalUnit = 4
    User = 5
End Enum
