' Builds a fixed query for the pric_disc rows of one customer and pricing group, binding both
' arguments as named parameters.
Namespace DataManagerCommands
    Friend Class GetDiscountDataByPricingGroup
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal customerNumber As String, ByVal pricingGroup As String)
            ' Only the second sort key is DESC, so rows run by eff_start_date ascending and then
            ' by eff_end_date descending.
            MyBase.New(connection, " SELECT *  FROM pric_disc  WHERE ( cust_no = @customer_number )  AND ( pricing_grp = @pricing_group )  ORDER BY eff_start_date, eff_end_date DESC ")
            AddParameterWithValue("customer_number", customerNumber)
            AddParameterWithValue("pricing_group", pricingGroup)
        End Sub


#End Region


    End Class
End Namespace
