' Plain cache record tying a bookcode to a catalog name, catalog Guid and entity, plus six Boolean
' flags, with no logic. The flags match the six on the cache Customer record one for one. Each
' flag is False until set, the strings start as Nothing and CatalogId starts as Guid.Empty.
Namespace Global.Eltavex.OrderEntry.Services.Models.Cache
    Public Class BookcodeData
        Implements Interfaces.Cache.IBookcodeData

        Public Property Bookcode As String Implements Interfaces.Cache.IBookcodeData.Bookcode

        Public Property Catalog As String Implements Interfaces.Cache.IBookcodeData.Catalog

        Public Property CatalogId As Guid Implements Interfaces.Cache.IBookcodeData.CatalogId

        Public Property Entity As String Implements Interfaces.Cache.IBookcodeData.Entity

        Public Property Is4500 As Boolean Implements Interfaces.Cache.IBookcodeData.Is4500

        Public Property IsBuildersVinylMY As Boolean Implements Interfaces.Cache.IBookcodeData.IsBuildersVinylMY

        Public Property IsV15 As Boolean Implements Interfaces.Cache.IBookcodeData.IsV15

        Public Property IsV15DH As Boolean Implements Interfaces.Cache.IBookcodeData.IsV15DH

        Public Property IsV15Stock As Boolean Implements Interfaces.Cache.IBookcodeData.IsV15Stock

        Public Property IsV15Tilt As Boolean Implements Interfaces.Cache.IBookcodeData.IsV15Tilt
    End Class
End Namespace
