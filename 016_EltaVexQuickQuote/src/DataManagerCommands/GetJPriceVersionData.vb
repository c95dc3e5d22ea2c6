' Returns every j_price_version row with its version code, date range, customer, entity and
' customer pricing group; there is no filter or ORDER BY, so rows come back in no guaranteed
' order.
Namespace DataManagerCommands
    Friend Class GetJPriceVersionData
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection)
            MyBase.New(connection, GetQueryText())
        End Sub


#End Region


#Region " Methods "


        Private Shared Function GetQueryText() As String
            Return (" SELECT description, end_date, start_date, version_code, cust_no, in_entity, cust_pricing_grp FROM j_price_version ")
        End Function


#End Region


    End Class
End Namespace
