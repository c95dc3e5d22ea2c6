' Identifying and descriptive data for one item: book code, entity, the generic with its code,
' group and description, item and detail numbers as strings, item type, unit of measure, attribute
' and response strings, short and long descriptions, and the UsesTax1 and UsesTax2 flags, which
' IPrice also declares.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IItemData
        Property AttributeString() As String
        Property BookCode() As String
        Property Entity() As String
        Property Generic() As String
        Property GenericCode() As String
        Property GenericGroup() As String
        Property GenericDescription() As String
        Property ID() As Guid
        Property DetailNumber() As String
        Property ItemNumber() As String
        Property ItemType() As String
        Property LongDescription() As String
        Property ResponseString() As String
        Property ShortDescription() As String
        Property UnitOfMeasure() As String
        Property UsesTax1() As Boolean
        Property UsesTax2() As Boolean


        Function Clone() As IItemData
    End Interface
End Namespace
