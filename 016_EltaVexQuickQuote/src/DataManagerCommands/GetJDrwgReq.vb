' Builds a parameterized query for the drawing requirement rows of one entity and generic item,
' each row giving a record type, mask type and mask.
Namespace DataManagerCommands
    Friend Class GetJDrwgReq
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal entityId As String, ByVal genericItemId As String)
            MyBase.New(connection,
                       "SELECT in_entity,        generic_item_no,        rec_type,        mask_type,        mask   FROM j_drwgreq  WHERE in_entity = @in_entity    AND generic_item_no = @generic_item_no ")
            ' Both filters test plain equality, so either value missing from the table gives no
            ' rows.
            AddParameterWithValue("in_entity", entityId)
            AddParameterWithValue("generic_item_no", genericItemId)
        End Sub


#End Region


    End Class
End Namespace
