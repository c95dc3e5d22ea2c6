' Narrows the item_whs lookup to a single warehouse by adding whs_code to the entity and item
' number filter; each of the three bound values must match exactly.
Namespace DataManagerCommands
    Friend Class GetItemWhsByEntityItemNoWhsCode
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal entityId As String, ByVal itemNo As String, ByVal whsCode As String)
            MyBase.New(connection,
                      "    SELECT *       FROM item_whs      WHERE in_entity = @entity_id        AND item_no = @item_no        AND whs_code = @whs_code ;")
            AddParameterWithValue("entity_id", entityId)
            AddParameterWithValue("item_no", itemNo)
            AddParameterWithValue("whs_code", whsCode)
        End Sub


#End Region


    End Class
End Namespace
