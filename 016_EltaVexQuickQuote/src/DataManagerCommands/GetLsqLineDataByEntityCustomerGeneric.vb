' Builds a parameterized query for the lsq_line rows of one entity, customer and generic item,
' returning each line's quantity range, inclusion type and mask, charge and date range.
Namespace DataManagerCommands
    Friend Class GetLsqLineDataByEntityCustomerGeneric
        Inherits DataManagerCommandBase

#Region " Constructors "

        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal entityId As String, ByVal customerNumber As String, ByVal genericItemId As String)
            ' Sorting by lsq_code and then seq_no returns each code's lines grouped and in
            ' sequence; begin_date and end_date are returned but not filtered, so lines outside
            ' their dates are included.
            MyBase.New(connection,
                       "   SELECT set_name,           seq_no,           lsq_code,           from_qty,           to_qty,           generic_item_no,           incl_type,           incl_mask,           lsq_charge,           line_desc,           cust_no,           begin_date,           end_date,           entity_code      FROM lsq_line     WHERE entity_code = @entity_code       AND cust_no = @cust_no       AND generic_item_no = @generic_item_no  ORDER BY lsq_code, seq_no ASC ")
            AddParameterWithValue("entity_code", entityId)
            AddParameterWithValue("cust_no", customerNumber)
            AddParameterWithValue("generic_item_no", genericItemId)
        End Sub

#End Region

    End Class

End Namespace
