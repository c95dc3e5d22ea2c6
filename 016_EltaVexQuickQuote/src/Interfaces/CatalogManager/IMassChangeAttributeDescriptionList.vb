' Disposable reader-shaped list giving an attribute description, its type and a sequence number
' for each row.
Imports EltaVex.QuickQuote.Interfaces.Model

Namespace Interfaces.CatalogManager
    Public Interface IMassChangeAttributeDescriptionList
        Inherits IDisposable

        ReadOnly Property AttributeDescription As String
        ReadOnly Property AttributeType As String
        ReadOnly Property SeqNo As Integer

        Function Read() As Boolean

    End Interface
End Namespace
