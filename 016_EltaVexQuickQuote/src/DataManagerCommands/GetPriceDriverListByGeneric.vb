' Builds a parameterized query for the price driver rows of one price version that belong either
' to the given generic item or to the '%' row.
Namespace DataManagerCommands
    Friend Class GetPriceDriverListByGeneric
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal genericItemId As String, ByVal priceVersion As String)
            ' The '%' is compared with =, not LIKE, so it matches only rows that literally store
            ' '%'.
            MyBase.New(connection,
                       "SELECT *   FROM j_price_drv  WHERE (generic_item_no = @generic_item_no     OR  generic_item_no = '%')    AND version_code = @version_code ")
            AddParameterWithValue("generic_item_no", genericItemId)
            AddParameterWithValue("version_code", priceVersion)
        End Sub


#End Region


    End Class
End Namespace
