Namespace Models
    ''' <summary>
    ''' Generic and Type pair. Both start as Nothing.
    ''' </summary>
    Public Class ServicePartType
        Implements Interfaces.Catalog.IServicePartType

        Public Property Generic As String Implements Interfaces.Catalog.IServicePartType.Generic

        Public Property Type As String Implements Interfaces.Catalog.IServicePartType.Type
    End Class
End Namespace
