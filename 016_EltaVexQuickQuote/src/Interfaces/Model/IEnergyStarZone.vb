' Read-only zone record: product type, country code, validity start and end dates, base map flag,
' zone name and map, X and Y coordinates and a condition string. All members sit in the Methods
' region, though each is a property.
Namespace Interfaces.Model
    Public Interface IEnergyStarZone

#Region "Properties"
#End Region

#Region "Methods"
        ReadOnly Property ProductType As String
        ReadOnly Property CountryCode As String
        ReadOnly Property ValidDateStart As Date
        ReadOnly Property ValidDateEnd As Date
        ReadOnly Property BaseMap As Boolean
        ReadOnly Property ZoneName As String
        ReadOnly Property ZoneMap As String
        ReadOnly Property XCoordinate As Integer
        ReadOnly Property YCoordinate As Integer
        ReadOnly Property Condition As String

#End Region

    End Interface

End Namespace
