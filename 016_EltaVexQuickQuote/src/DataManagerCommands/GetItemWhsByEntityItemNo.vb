' Fetches all item_whs rows for one entity and item number, across every warehouse code, binding
' entity_id and item_no as named parameters.
Namespace DataManagerCommands
    Friend Class GetItemWhsByEntityItemNo
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal entityId As String, ByVal itemNo As String)
            MyBase.New(connection,
                      "    SELECT *       FROM item_whs      WHERE in_entity = @entity_id        AND item_no = @item_no ;")
            AddParameterWithValue("entity_id", entityId)
            AddParameterWithValue("item_no", itemNo)
        End Sub


#End Region


    End Class
End Namespace
