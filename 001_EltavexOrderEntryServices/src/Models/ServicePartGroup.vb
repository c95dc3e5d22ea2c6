Namespace Models
    Public Class ServicePartGroup
        Implements Interfaces.Catalog.IServicePartGroup

        Public Property Description As String Implements Interfaces.Catalog.IServicePartGroup.Description

        Public Property GraphicFile As String Implements Interfaces.Catalog.IServicePartGroup.GraphicFile

        Public Property Keywords As String Implements Interfaces.Catalog.IServicePartGroup.Keywords

        Public Property MapFile As String Implements Interfaces.Catalog.IServicePartGroup.MapFile

        ''' <summary>
        ''' Nothing until assigned, so the list must be created before types are added. It holds
        ''' interface references, not copies.
        ''' </summary>
        Public Property ServicePartTypes As List(Of Interfaces.Catalog.IServicePartType) Implements Interfaces.Catalog.IServicePartGroup.ServicePartTypes
    End Class
End Namespace
