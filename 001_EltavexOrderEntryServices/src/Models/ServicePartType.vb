' Plain pair of Type and Generic strings, the item kind that service part groups keep lists of.
Namespace Global.Eltavex.OrderEntry.Services.Models
    Public Class ServicePartType
        Implements Interfaces.IServicePartType

        Public Property Generic As String Implements Interfaces.IServicePartType.Generic

        Public Property Type As String Implements Interfaces.IServicePartType.Type
    End Class
End Namespace
