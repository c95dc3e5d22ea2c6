' Builds a parameterized query for the pricing group of a product line, matched on the Pricing
' table's CatalogID.
Namespace DataManagerCommands
    Friend Class GetPricingGroupByProductLine
        Inherits DataManagerCommandBase


#Region "Constructors"


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal productLineId As String)
            ' Nothing limits the result to one row, so several groups can come back for one
            ' catalog id.
            MyBase.New(connection,
                       "    SELECT Pricing_Grp       FROM Pricing      WHERE CatalogID = @product_line_id ")
            AddParameterWithValue("product_line_id", productLineId)
        End Sub


#End Region

    End Class
End Namespace
