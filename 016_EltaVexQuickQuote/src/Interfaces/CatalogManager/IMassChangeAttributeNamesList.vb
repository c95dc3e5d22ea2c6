' Disposable reader-shaped list pairing each attribute name with its description and sequence
' number.
Namespace Interfaces.CatalogManager
    Public Interface IMassChangeAttributeNamesList

        Inherits IDisposable

        ReadOnly Property AttributeDescription As String
        ReadOnly Property AttributeName As String
        ReadOnly Property SequenceNumber As Integer

        Function Read() As Boolean

    End Interface
End Namespace
