Namespace DataManagerCommands
    Friend Class GetProductGroupsByProductLine
        Inherits DataManagerCommandBase


#Region " Constructors "


        ''' <summary>Creates a command that will return all the ProductGroups of a Product Line.</summary>
        ''' <param name="connection">The Payer to get the data from. </param>
        ''' <param name="productLineID">The ProductLineId to load ProductGroups for. </param>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal productLineID As String)
            MyBase.New(connection,
                       "  SELECT *     FROM ProductGroup    WHERE CatalogID = @product_line_id ORDER BY ProductGroupSortKey")
            AddParameterWithValue("product_line_id", productLineID)
        End Sub


#End Region

    End Class
End Namespace
