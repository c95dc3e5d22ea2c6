' Builds a parameterized query for the drawing driver rows of one generic item and one drawing
' type, with no wildcard row and no ordering.
Namespace DataManagerCommands
    Friend Class GetJDrwgDrv
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal genericItemId As String, ByVal drwgType As String)
            MyBase.New(connection,
                       "SELECT generic_item_no,        drwg_type,        drwg_attr_name,        dlo_location,        value_method,        value_source   FROM j_drwg_drv  WHERE generic_item_no = @generic_item_no    AND drwg_type = @drwg_type ")
            ' Both values must match exactly, so an item with no rows of its own yields an empty
            ' result.
            AddParameterWithValue("generic_item_no", genericItemId)
            AddParameterWithValue("drwg_type", drwgType)
        End Sub


#End Region

    End Class
End Namespace
