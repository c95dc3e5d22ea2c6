' Disposable reader-shaped list of service part groups: description, graphic file, keywords and
' map file per row.
Namespace Interfaces.CatalogManager
    Public Interface IServicePartGroupList
        Inherits IDisposable
        ReadOnly Property Description() As String
        ReadOnly Property GraphicFile() As String
        ReadOnly Property Keywords() As String
        ReadOnly Property MapFile() As String

        Function Read() As Boolean
    End Interface
End Namespace
