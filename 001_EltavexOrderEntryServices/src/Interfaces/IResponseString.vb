' Forms a tree: each response string has its own Guid, a parent Guid and a list of child entries.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces

    Public Interface IResponseString

#Region " Properties "

        Property Id As Guid

        Property ParentId As Guid

        Property Children As List(Of IResponseString)

#End Region

    End Interface

End Namespace
