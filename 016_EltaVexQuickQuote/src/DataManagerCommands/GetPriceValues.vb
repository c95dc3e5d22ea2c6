' Fetches price_val from j_price_val for a value code, narrowing by version, entity, customer
' pricing group and promo code when those apply. The constructor and GetQueryText test each
' optional argument the same way, so every condition in the SQL has a matching bound parameter.
Namespace DataManagerCommands
    Friend Class GetPriceValues
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal jPriceValInEntityExists As Boolean,
                       ByVal valueCode As String, ByVal versionCode As String,
                       ByVal entityId As String, ByVal custPricingGrp As String, ByVal promoCode As String)
            MyBase.New(connection, GetQueryText(versionCode, jPriceValInEntityExists, custPricingGrp, promoCode))

            ' Dots in the value code become underscores before binding, so a code of 1.5 is
            ' matched as 1_5.
            valueCode = Replace(valueCode, ".", "_")
            AddParameterWithValue("val_code", valueCode)
            If Not String.IsNullOrEmpty(versionCode) Then
                AddParameterWithValue("version_code", versionCode)
            End If
            ' The entity filter follows the existence flag rather than entityId itself, so when
            ' the column exists, an empty entityId is still bound and compared.
            If jPriceValInEntityExists Then
                AddParameterWithValue("in_entity", entityId)
            End If
            If Not String.IsNullOrEmpty(custPricingGrp) Then
                AddParameterWithValue("cust_pricing_grp", custPricingGrp)
            End If
            If Not String.IsNullOrEmpty(promoCode) Then
                AddParameterWithValue("promo_code", promoCode)
            End If
        End Sub


#End Region


#Region " Methods "


        Private Shared Function GetQueryText(ByVal versionCode As String, ByVal jPriceValInEntityExists As Boolean, ByVal custPricingGrp As String, ByVal promoCode As String) As String
            Dim Sql As New System.Text.StringBuilder(1500)

            Sql.Append(" SELECT price_val FROM j_price_val WHERE val_code = @val_code ")

            If Not String.IsNullOrEmpty(versionCode) Then
                Sql.AppendFormat(" AND version_code = @version_code ")
            End If
            If jPriceValInEntityExists Then
                Sql.Append(" AND in_entity = @in_entity ")
            End If
            If Not String.IsNullOrEmpty(custPricingGrp) Then
                Sql.Append(" AND cust_pricing_grp = @cust_pricing_grp ")
            End If
            If Not String.IsNullOrEmpty(promoCode) Then
                Sql.Append(" AND promo_code = @promo_code ")
            End If

            Return Sql.ToString()
        End Function


#End Region

    End Class
End Namespace
