' Disposable reader-shaped list of standard attribute values per generic, each with mask type,
' mask list and sequence number, with Reset declared beside Read.
Namespace Interfaces.CatalogManager
    Public Interface IStandardValueList
        Inherits IDisposable

        ReadOnly Property AttributeName As String
        ReadOnly Property GenericItemID As String
        ReadOnly Property MaskList As String
        ReadOnly Property MaskType As String
        ReadOnly Property SequenceNumber As Integer
        ReadOnly Property StandardValue As String

        Function Read() As Boolean
        Sub Reset()
    End Interface
End Namespace
