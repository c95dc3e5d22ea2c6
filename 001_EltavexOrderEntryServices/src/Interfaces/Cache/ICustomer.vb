' Describes a customer as read-write properties: its number, a response string, the six Boolean
' flags also found on IBookcodeData, and a list of catalog strings.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Cache

    Public Interface ICustomer

#Region " Properties "

        Property Number As String

        Property ResponseString As String

        Property Is4500 As Boolean

        Property IsV15 As Boolean

        Property IsV15Stock As Boolean

        Property IsV15Tilt As Boolean

        Property IsV15DH As Boolean

        Property IsBuildersVinylMY As Boolean

        Property Catalogs As List(Of String)

#End Region

    End Interface

End Namespace
