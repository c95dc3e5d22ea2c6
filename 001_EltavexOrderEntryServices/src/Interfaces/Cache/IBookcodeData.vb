' Describes one bookcode entry as read-write properties: the bookcode, its catalog by name and by
' Guid, the entity, and the same six Boolean flags that ICustomer carries.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Cache

    Public Interface IBookcodeData

#Region " Properties "

        Property Bookcode As String

        Property Catalog As String

        Property CatalogId As Guid

        Property Entity As String

        Property Is4500 As Boolean

        Property IsV15 As Boolean

        Property IsV15Stock As Boolean

        Property IsV15Tilt As Boolean

        Property IsV15DH As Boolean

        Property IsBuildersVinylMY As Boolean

#End Region

    End Interface

End Namespace
