' Looks up the estar_zone and zip_elevation pairs for one zipcode; DISTINCT collapses identical
' pairs, so repeated rows for a zipcode come back once.
Namespace DataManagerCommands

    Friend Class GetEnergyStarZoneData
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal zipCode As String)
            MyBase.New(connection,
                       "SELECT DISTINCT estar_zone,                 zip_elevation            FROM estar_zones           WHERE zipcode = @zipcode ")
            AddParameterWithValue("zipcode", zipCode)
        End Sub


#End Region


    End Class

End Namespace
