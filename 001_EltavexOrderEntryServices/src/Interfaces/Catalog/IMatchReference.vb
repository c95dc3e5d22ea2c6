' Describes one match reference: an attribute and its new name, the types it inherits from and to,
' and an inherited value with its new value.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Catalog

    Public Interface IMatchReference

#Region " Properties "

        ReadOnly Property AttribName As String

        ReadOnly Property NewAttribName As String

        ReadOnly Property InheritFromType As String

        ReadOnly Property InheritToType As String

        ReadOnly Property InheritValue As String

        ReadOnly Property NewValue As String

#End Region

    End Interface

End Namespace
