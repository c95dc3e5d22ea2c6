' Builds a parameterised item search query and binds its parameters for the base command. The
' constructor first gets the SQL text from the shared GetQueryText, because it must be passed to
' MyBase.New before the instance exists. Then it adds parameter values in the order that text uses
' them. Four flags shape the query: whether descriptions come from LanguageXref lookups or
' straight from Item, whether lead time and status columns are selected, and whether item_midevio
' is joined and filtered on. Entity and warehouse must match exactly, while the item, description,
' generic item and product group filters use LIKE, so callers pass match patterns.
Imports EltaVex.QuickQuote.Interfaces
Imports System.Text

Namespace DataManagerCommands
    Friend Class GetSkuData 
        Inherits DataManagerCommandBase

        Public Sub New(ByVal connection As IJwDbConnection, ByVal languageXrefTableExists As Boolean, ByVal itemLeadTime As Boolean, ByVal itemStatusCodeExists As Boolean,
                       ByVal itemMidevioExists As Boolean, ByVal productGroupId As String,
                       ByVal entityId As String, ByVal whsCode As String, ByVal genericItemId As String,
                       ByVal description1 As String, ByVal description2 As String, ByVal itemNo As String, cultureName As String)
            ' GetQueryText is Shared because it runs inside the MyBase.New call, before any
            ' instance state is available.
            MyBase.New(connection, GetQueryText(languageXrefTableExists, itemLeadTime, itemStatusCodeExists, itemMidevioExists))

            ' OLE DB binds the parameters by position, in the order in which the query names them.
            AddParameterWithValue("entity_id", entityId)
            AddParameterWithValue("whs_code", whsCode)
            AddParameterWithValue("generic_item_no", genericItemId)
            AddParameterWithValue("description1", description1)
            AddParameterWithValue("description2", description2)
            AddParameterWithValue("item_no", itemNo)
            ' culture_name appears only in the LanguageXref query, so it is added only then;
            ' adding it in the other case would push product_group_id into the wrong placeholder.
            If (languageXrefTableExists) Then AddParameterWithValue("culture_name", cultureName)
            AddParameterWithValue("product_group_id", productGroupId)
        End Sub

        ''' <summary>
        ''' The builder starts at 1500 characters only as a capacity hint; the text grows as needed.
        ''' </summary>
        Private Shared Function GetQueryText(languageXrefTableExists As Boolean, itemLeadTime As Boolean, itemStatusCodeExists As Boolean, itemMidevioExists As Boolean) As String
            Dim sb As New StringBuilder(1500)

            If (languageXrefTableExists) Then
                ' Item_No, description1, description2 and Uom_Code always come first and price01
                ' always comes last. The optional columns in between shift the position of every
                ' later column, so any reader that uses ordinals depends on the same flags.
                sb.Append(" SELECT Item.Item_No, lx_description1.value AS description1, lx_description2.value AS description2, Item.Uom_Code, ")
                If (itemLeadTime) Then sb.Append(" Item.lead_time, ")
                If (itemStatusCodeExists) Then sb.Append(" item.status_code , ")
                If (itemMidevioExists) Then sb.Append(" item_midevio.midevio_description, item_midevio.midevio_generic_item_no, item_midevio.midevio_graphic, item_midevio.midevio_res_str, ")

                ' Each of the four joins that follow closes one of these four opening parentheses,
                ' so adding a join here means adding a parenthesis.
                sb.Append(" item_whs.price01 FROM ((((Item ")
                sb.Append("INNER JOIN LanguageXref lx_description1 ON lx_description1.lx_id = item.description1_lx_id) ")
                ' Requiring the same language_num keeps both descriptions in one language;
                ' otherwise every language pairing of the two texts would produce its own row.
                sb.Append("INNER JOIN LanguageXref lx_description2 ON lx_description2.lx_id = item.description2_lx_id AND lx_description2.language_num = lx_description1.language_num) ")
                ' LanguageIndex turns the shared language_num into the culture_name filtered
                ' below, so each item gets at most one description pair per culture.
                sb.Append("INNER JOIN LanguageIndex ON LanguageIndex.language_num = lx_description1.language_num) ")
                sb.Append("INNER JOIN item_whs ON (Item.In_entity = item_whs.in_entity AND Item.Item_No = item_whs.item_no)) ")
                ' This is an inner join, so when the flag is set, items with no item_midevio row
                ' are left out entirely.
                If (itemMidevioExists) Then sb.Append("INNER JOIN item_midevio ON (item_midevio.in_entity = item.in_entity AND item_midevio.item_no = item.item_no) ")
                ' Entity and warehouse are equality tests. Every later filter is a LIKE, so a
                ' pattern such as '%' lets that filter pass anything.
                sb.Append(" WHERE (Item.In_entity = @entity_id ) AND (Item.Type NOT IN ('G','X')) AND (item_whs.whs_code = @whs_code ) ")
                ' With the MIDEVIO table present, both the generic item filter and the product group
                ' test use item_midevio's generic item number instead of Item's.
                If (itemMidevioExists) Then
                    sb.Append(" AND (item_midevio.midevio_generic_item_no LIKE @generic_item_no ) ")
                Else
                    sb.Append(" AND (Item.generic_item_no LIKE @generic_item_no ) ")
                End If
                ' An item matches if either description matches. For example, description1
                ' '%bolt%' with description2 '%nut%' returns items whose first text contains bolt
                ' or whose second contains nut.
                sb.Append(" AND (lx_description1.value LIKE @description1 OR lx_description2.value LIKE @description2 ) ")
                sb.Append(" AND (Item.Item_No LIKE @item_no ) ")
                sb.Append(" AND LanguageIndex.culture_name = @culture_name ")
                sb.Append(" AND (")
                If (itemMidevioExists) Then
                    sb.Append(" item_midevio.midevio_generic_item_no")
                Else
                    sb.Append(" Item.generic_item_no")
                End If
                ' The subquery keeps only items whose generic item number belongs to a j_genprod
                ' product group that matches the pattern.
                sb.Append(" IN (SELECT DISTINCT j_genprod.generic_item_no FROM j_genprod WHERE j_genprod.MIDEVIOProductGroupID LIKE @product_group_id ) ) ")
                sb.Append(" ORDER BY Item.Item_No ;")
            Else
                ' Without LanguageXref, descriptions are read directly from Item, and there is no
                ' culture filter or culture_name parameter.
                sb.Append(" SELECT Item.Item_No, Item.Description1, Item.Description2, Item.Uom_Code, ")
                If (itemLeadTime) Then sb.Append(" Item.lead_time, ")
                If (itemStatusCodeExists) Then sb.Append(" item.status_code , ")
                If (itemMidevioExists) Then sb.Append(" item_midevio.midevio_description, item_midevio.midevio_generic_item_no, item_midevio.midevio_graphic, item_midevio.midevio_res_str, ")

                ' This branch has only one join before the optional item_midevio join, so a single
                ' parenthesis wraps it.
                sb.Append(" item_whs.price01 FROM (Item ")
                sb.Append(" INNER JOIN item_whs ON (Item.In_entity = item_whs.in_entity AND Item.Item_No = item_whs.item_no)) ")
                If (itemMidevioExists) Then sb.Append("INNER JOIN item_midevio ON (item_midevio.in_entity = item.in_entity AND item_midevio.item_no = item.item_no) ")
                sb.Append(" WHERE (Item.In_entity = @entity_id ) AND (Item.Type NOT IN ('G','X')) AND (item_whs.whs_code = @whs_code ) ")
                If (itemMidevioExists) Then
                    sb.Append(" AND (item_midevio.midevio_generic_item_no LIKE @generic_item_no ) ")
                Else
                    sb.Append(" AND (Item.generic_item_no LIKE @generic_item_no ) ")
                End If
                sb.Append(" AND (Item.Description1 LIKE @description1 OR Item.Description2 LIKE @description2 ) ")
                sb.Append(" AND (Item.Item_No LIKE @item_no ) ")
                sb.Append(" AND (")
                If (itemMidevioExists) Then
                    sb.Append(" item_midevio.midevio_generic_item_no")
                Else
                    sb.Append(" Item.generic_item_no")
                End If
                sb.Append(" IN (SELECT DISTINCT j_genprod.generic_item_no FROM j_genprod WHERE j_genprod.MIDEVIOProductGroupID LIKE @product_group_id ) ) ")
                sb.Append(" ORDER BY Item.Item_No ;")
            End If

            Return sb.ToString()
        End Function

    End Class
End Namespace
