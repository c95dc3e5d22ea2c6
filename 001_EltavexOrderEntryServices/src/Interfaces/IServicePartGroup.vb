' A service part group with description, keywords, graphic and map file names, and a list of
' IServicePartType entries, each a type string paired with a generic string.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    Public Interface IServicePartGroup
        Property Description() As String
        Property Keywords() As String
        Property GraphicFile() As String
        Property MapFile() As String
        Property ServicePartTypes() As List(Of IServicePartType)
    End Interface

    Public Interface IServicePartType
        Property Type() As String
        Property Generic() As String
    End Interface

End Namespace
