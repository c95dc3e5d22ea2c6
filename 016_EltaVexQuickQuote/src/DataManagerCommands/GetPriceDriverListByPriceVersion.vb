' Builds a parameterized query for every price driver row of one price version, across all generic
' items.
Namespace DataManagerCommands
    Friend Class GetPriceDriverListByPriceVersion
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal priceVersion As String)
            ' With no item filter and no ordering, the result holds every driver row of that
            ' version in whatever order the database returns.
            MyBase.New(connection,
                       "SELECT *   FROM j_price_drv  WHERE version_code = @version_code ")
            AddParameterWithValue("version_code", priceVersion)
        End Sub


#End Region


    End Class
End Namespace
