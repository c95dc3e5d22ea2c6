' Builds an item lookup keyed by entity, generic item number and attribute string, where the
' SELECT list and join depend on which optional columns and tables the caller reports as present.
' The constructor hands the four flags to GetQueryText to produce the SQL text that MyBase.New
' needs, then binds the three key values. Each optional column is appended with a trailing comma,
' and item.pricing_grp always closes the list, so every mix of flags yields a well-formed column
' list.
Namespace DataManagerCommands

    Friend Class GetItemDataByGenericItemID
        Inherits DataManagerCommandBase

#Region " Constructors "

        Public Sub New(ByVal connection As Interfaces.IJwDbConnection,
                       ByVal languageXrefTableExists As Boolean, ByVal itemLeadTime As Boolean,
                       ByVal itemStatusCodeExists As Boolean, ByVal itemMidevioExists As Boolean,
                       ByVal entityId As String, ByVal genericItemId As String, ByVal attributeString As String)
            MyBase.New(connection, GetQueryText(languageXrefTableExists, itemLeadTime, itemStatusCodeExists, itemMidevioExists))
            AddParameterWithValue("in_entity", entityId)
            AddParameterWithValue("generic_item_no", genericItemId)
            AddParameterWithValue("attr_str", attributeString)
        End Sub

#End Region

#Region " Methods "

        ''' <summary>
        ''' Example: with only languageXrefTableExists and itemStatusCodeExists set, the list reads
        ''' item_no, res_str, attr_str, uom_code, description1_lx_id, description2_lx_id,
        ''' status_code, pricing_grp.
        ''' </summary>
        Private Shared Function GetQueryText(ByVal languageXrefTableExists As Boolean, ByVal itemLeadTime As Boolean, ByVal itemStatusCodeExists As Boolean, ByVal itemMidevioExists As Boolean) As String
            Dim Sql As New System.Text.StringBuilder(1500)
            Sql.Append(" SELECT item.item_no , item.res_str , item.attr_str , item.uom_code , ")
            ' Exactly one description pair is selected: the language xref id columns when that
            ' table exists, otherwise the plain description columns.
            If languageXrefTableExists Then
                Sql.Append(" item.description1_lx_id , item.description2_lx_id , ")
            Else
                Sql.Append(" item.description1 , item.description2 , ")
            End If

            If itemLeadTime Then
                Sql.Append(" item.lead_time , ")
            End If

            If itemStatusCodeExists Then
                Sql.Append(" item.status_code , ")
            End If

            If itemMidevioExists Then
                Sql.Append(" item_midevio.midevio_description , item_midevio.midevio_generic_item_no , item_midevio.midevio_graphic , item_midevio.midevio_res_str , ")
            End If

            Sql.Append(" item.pricing_grp FROM Item ")

            ' This join matches on item_no and entity.
            If itemMidevioExists Then
                Sql.Append(" LEFT OUTER JOIN item_midevio ON item.item_no = item_midevio.item_no AND item.in_entity = item_midevio.in_entity ")
            End If

            Sql.Append(" WHERE Item.in_entity = @in_entity AND Item.generic_item_no = @generic_item_no AND Item.attr_str = @attr_str ")
            ' This filter drops items with no item_midevio row, so when itemMidevioExists is set only
            ' items with a non-empty MIDEVIO generic number are returned.
            If itemMidevioExists Then
                Sql.Append(" AND item_midevio.midevio_generic_item_no IS NOT NULL AND item_midevio.midevio_generic_item_no <> '' ")
            End If

            Return Sql.ToString()
        End Function


#End Region

    End Class

End Namespace
