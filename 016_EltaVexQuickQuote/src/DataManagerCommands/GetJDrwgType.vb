' Builds a parameterized query for the drawing type match rules of a generic item together with
' the '*' wildcard rules.
Namespace DataManagerCommands
    Friend Class GetJDrwgType
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal genericItemId As String)
            ' Sorting generic_item_no descending under ordinal comparison puts ids that start with
            ' a letter or digit ahead of '*', so item-specific rows come first.
            MyBase.New(connection,
                       "  SELECT generic_item_no,          drwg_type,          match_attr,          match_value,          match_val_type     FROM j_drwg_type    WHERE generic_item_no = @generic_item_no       OR generic_item_no = '*' ORDER BY generic_item_no DESC ")
            AddParameterWithValue("generic_item_no", genericItemId)
        End Sub


#End Region

    End Class
End Namespace
