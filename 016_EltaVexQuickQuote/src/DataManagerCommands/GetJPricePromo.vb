' Reads j_price_promo rows, either for a list of customer numbers active on a date or, through the
' other two constructors, for one customer or for one customer and promo code. The list form
' splits the incoming string twice, once in GetQueryText to size the IN clause and once in the
' constructor to bind values, both through SplitCustNoList, so cust_no0, cust_no1 and so on line
' up.
Namespace DataManagerCommands
    Friend Class GetJPricePromo
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal custNoList As String, ByVal activeDate As Date)
            MyBase.New(connection,
                       GetQueryText(custNoList))
            Dim custNos() As String = SplitCustNoList(custNoList)
            For i As Integer = 0 To custNos.Length - 1
                AddParameterWithValue("cust_no" & i, custNos(i))
            Next
            AddDateTimeParameterWithValue("active_date", activeDate)
        End Sub


        ''' <summary> Used to test what is in the table. </summary>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal custNo As String)
            MyBase.New(connection,
                       " SELECT *    FROM j_price_promo   WHERE cust_no = @cust_no ")
            AddParameterWithValue("cust_no", custNo)
        End Sub


        ''' <summary> Used to one specific line to check. </summary>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal custNo As String, ByVal promoCode As String)
            MyBase.New(connection,
                       " SELECT *    FROM j_price_promo   WHERE cust_no = @cust_no     AND promo_code = @promo_code ")
            AddParameterWithValue("cust_no", custNo)
            AddParameterWithValue("promo_code", promoCode)
        End Sub


#End Region


#Region " Methods "


        Private Shared Function SplitCustNoList(ByVal custNoList As String) As String()
            ' The separator is the three characters quote, comma, quote, so the text A','B yields
            ' A and B; a Nothing or empty list yields one empty element and therefore one
            ' empty-string parameter.
            Return If(custNoList, String.Empty).Split(New String() {"','"}, StringSplitOptions.None)
        End Function


        Private Shared Function GetQueryText(ByVal custNoList As String) As String
            Dim custNoCount As Integer = SplitCustNoList(custNoList).Length
            Dim parameterNames As New System.Text.StringBuilder(200)
            For i As Integer = 0 To custNoCount - 1
                If i > 0 Then
                    parameterNames.Append(", ")
                End If
                parameterNames.Append("@cust_no" & i)
            Next

            ' A promotion counts as active when start_date <= active_date <= end_date, so both
            ' boundary dates are inclusive.
            Return String.Format(" SELECT *    FROM j_price_promo   WHERE cust_no IN ({0})     AND start_date <= @active_date     AND end_date >= @active_date ", parameterNames.ToString())
        End Function


#End Region

    End Class
End Namespace
