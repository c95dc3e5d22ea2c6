' Reader-shaped list, not disposable, of book code rows with mull position and sub-line book code,
' plus a Count property.
Namespace Interfaces.CatalogManager
    Public Interface IMullBookCodeList

        ReadOnly Property BookCode As String
        ReadOnly Property Count As Integer
        ReadOnly Property MullPosition As String
        ReadOnly Property SubLineBookCode As String

        Function Read() As Boolean

    End Interface
End Namespace
