' Describes a service part group by description, keywords and graphic and map file names, and
' holds a list of its part types. ServicePartTypes stays Nothing until assigned, so readers must
' check it first.
Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class ServicePartGroup
        Implements Interfaces.IServicePartGroup

        Public Property Description As String Implements Interfaces.IServicePartGroup.Description

        Public Property GraphicFile As String Implements Interfaces.IServicePartGroup.GraphicFile

        Public Property Keywords As String Implements Interfaces.IServicePartGroup.Keywords

        Public Property MapFile As String Implements Interfaces.IServicePartGroup.MapFile

        Public Property ServicePartTypes As List(Of Interfaces.IServicePartType) Implements Interfaces.IServicePartGroup.ServicePartTypes
    End Class
End Namespace
