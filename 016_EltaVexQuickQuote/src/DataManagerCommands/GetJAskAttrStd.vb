' Builds a parameterized query for the standard attribute rows of one attribute name, matching
' either the given generic item or the '*' wildcard row.
Namespace DataManagerCommands
    Friend Class GetJAskAttrStd
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal genericItemId As String, ByVal attributeName As String)
            MyBase.New(connection,
                       "SELECT generic_item_no,        attrib,        attrib_val,        mask_type,        mask_list,        excl_id,        seq_no   FROM j_askattr_std  WHERE (generic_item_no = @generic_item_no OR generic_item_no = '*')    AND (attrib = @attr_name) ")
            ' No ORDER BY is applied, so item-specific rows and '*' rows can come back mixed in
            ' any order.
            AddParameterWithValue("generic_item_no", genericItemId)
            AddParameterWithValue("attr_name", attributeName)
        End Sub


#End Region


    End Class
End Namespace
