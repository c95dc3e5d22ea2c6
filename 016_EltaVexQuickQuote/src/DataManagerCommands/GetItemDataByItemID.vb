' Builds an item lookup keyed by entity and item number, choosing the SELECT list and FROM clause
' from four caller-supplied flags about optional columns and tables. It returns generic_item_no
' and sort_name, and places pricing_grp in the middle of the list, where it is always selected.
Namespace DataManagerCommands

    Friend Class GetItemDataByItemID
        Inherits DataManagerCommandBase

#Region " Constructors "

        Public Sub New(ByVal connection As Interfaces.IJwDbConnection,
                       ByVal languageXrefTableExists As Boolean, ByVal itemLeadTime As Boolean,
                       ByVal itemStatusCodeExists As Boolean, ByVal itemMidevioExists As Boolean,
                       ByVal entityId As String, ByVal itemId As String)
            MyBase.New(connection, GetQueryText(languageXrefTableExists, itemLeadTime, itemStatusCodeExists, itemMidevioExists))
            AddParameterWithValue("in_entity", entityId)
            AddParameterWithValue("item_no", itemId)
        End Sub

#End Region

#Region " Methods "

        ''' <summary>
        ''' Every optional column ends with a comma because item.sort_name is always appended last;
        ''' with all flags false the list is generic_item_no, res_str, attr_str, uom_code,
        ''' description1, description2, pricing_grp, sort_name.
        ''' </summary>
        Private Shared Function GetQueryText(ByVal languageXrefTableExists As Boolean, ByVal itemLeadTime As Boolean, ByVal itemStatusCodeExists As Boolean, ByVal itemMidevioExists As Boolean) As String
            Dim Sql As New System.Text.StringBuilder(1500)
            Sql.Append(" SELECT item.generic_item_no , item.res_str , item.attr_str , item.uom_code , ")
            If languageXrefTableExists Then
                Sql.Append(" item.description1_lx_id , item.description2_lx_id , ")
            Else
                Sql.Append(" item.description1 , item.description2 , ")
            End If
            Sql.Append(" item.pricing_grp , ")
            If itemLeadTime Then
                Sql.Append(" item.lead_time , ")
            End If

            If itemStatusCodeExists Then
                Sql.Append(" item.status_code , ")
            End If

            If itemMidevioExists Then
                Sql.Append(" item_midevio.midevio_description , item_midevio.midevio_generic_item_no , item_midevio.midevio_graphic , item_midevio.midevio_res_str , ")
            End If

            Sql.Append(" item.sort_name ")
            ' The FROM clause takes two forms so that the item_midevio join appears only when the
            ' MIDEVIO columns above are also selected.
            If Not itemMidevioExists Then
                Sql.Append(" FROM Item ")
            Else
                ' The join matches on both item_no and in_entity and nothing filters on item_midevio,
                ' so an item with no MIDEVIO row is still returned with null MIDEVIO columns.
                Sql.Append(" FROM Item LEFT OUTER JOIN item_midevio ON item.item_no = item_midevio.item_no AND item.in_entity = item_midevio.in_entity ")
            End If

            ' Both key parameters are always bound by the constructor, so this WHERE clause is the
            ' same for every flag combination.
            Sql.Append(" WHERE Item.in_entity = @in_entity AND Item.item_no = @item_no ")
            Return Sql.ToString()
        End Function


#End Region

    End Class

End Namespace
