Namespace DataManagerCommands
    Friend Class GetDescriptionByPricingGroup
        Inherits DataManagerCommandBase


#Region "Constructors"


        ''' <summary> Creates a command that will return the description from the Pricing table based on the pricing group. </summary>
        ''' <param name="connection">The Payer to load the pricing data from. </param>
        ''' <param name="pricingGroup">The pricing group of the description to return </param>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal pricingGroup As String)
            ' Returns only the Description column; if several Pricing rows share the group, all
            ' come back in no guaranteed order, since there is no ORDER BY.
            MyBase.New(connection,
                       "    SELECT Pricing.Description       FROM Pricing      WHERE Pricing.Pricing_Grp = @pricing_grp ")
            AddParameterWithValue("pricing_grp", pricingGroup)
        End Sub


#End Region

    End Class
End Namespace
