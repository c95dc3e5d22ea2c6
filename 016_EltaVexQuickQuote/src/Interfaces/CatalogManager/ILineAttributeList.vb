' Disposable reader-shaped list of line attribute rows for a generic: ID and sequence, active and
' visibility flags, graphic, descriptions, exclusion comment, mask and type, set code and setting,
' and a valid-entities string.
Namespace Interfaces.CatalogManager

    Public Interface ILineAttributeList
        Inherits IDisposable

        ReadOnly Property Active() As Boolean
        ReadOnly Property AttributeID() As Integer
        ReadOnly Property MIDEVIOGraphic() As String
        ReadOnly Property MIDEVIOVisible() As Boolean
        ReadOnly Property ExclComment() As String
        ReadOnly Property ExclMask() As String
        ReadOnly Property ExclType() As String
        ReadOnly Property FullDescription() As String
        ReadOnly Property GenericItemID() As String
        ReadOnly Property SequenceNumber() As Integer
        ReadOnly Property SetCode() As String
        ReadOnly Property Setting() As String
        ReadOnly Property ShortDescription() As String
        ReadOnly Property ValidEntities() As String

        Function Read() As Boolean

    End Interface
End Namespace
