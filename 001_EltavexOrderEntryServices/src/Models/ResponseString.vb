' Represents one node of a tree of response strings: the node holds its own Id, the ParentId of
' the node above it, its text and a list of child nodes.
Namespace Global.Eltavex.OrderEntry.Services.Models
  Public Class ResponseString
    Implements Interfaces.IResponseString
    ''' <summary>
    ''' Not created here; it stays Nothing until assigned.
    ''' </summary>
    Public Property Children As List(Of Services.Interfaces.IResponseString) Implements Services.Interfaces.IResponseString.Children

    Public Property Id As Guid Implements Services.Interfaces.IResponseString.Id

    Public Property ParentId As Guid Implements Services.Interfaces.IResponseString.ParentId

    ''' <summary>
    ''' Only this text property is not exposed through IResponseString.
    ''' </summary>
    Public Property ResponseString As String
  End Class
End Namespace
