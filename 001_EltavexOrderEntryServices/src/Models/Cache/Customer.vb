' Cache record for a customer keyed by Number, holding catalog names, a response string and the
' same six Boolean flags as the bookcode cache record. Catalogs is Nothing until a list is
' assigned, so readers must check it before looping.
Namespace Global.Eltavex.OrderEntry.Services.Models.Cache
    Public Class Customer
        Implements Interfaces.Cache.ICustomer

        Public Property Catalogs As List(Of String) Implements Interfaces.Cache.ICustomer.Catalogs

        Public Property Is4500 As Boolean Implements Interfaces.Cache.ICustomer.Is4500

        Public Property IsBuildersVinylMY As Boolean Implements Interfaces.Cache.ICustomer.IsBuildersVinylMY

        Public Property IsV15 As Boolean Implements Interfaces.Cache.ICustomer.IsV15

        Public Property IsV15DH As Boolean Implements Interfaces.Cache.ICustomer.IsV15DH

        Public Property IsV15Stock As Boolean Implements Interfaces.Cache.ICustomer.IsV15Stock

        Public Property IsV15Tilt As Boolean Implements Interfaces.Cache.ICustomer.IsV15Tilt

        Public Property Number As String Implements Interfaces.Cache.ICustomer.Number

        Public Property ResponseString As String Implements Interfaces.Cache.ICustomer.ResponseString

    End Class
End Namespace
