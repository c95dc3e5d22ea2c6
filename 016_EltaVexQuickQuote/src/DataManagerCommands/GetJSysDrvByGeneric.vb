' Loads the j_sysdrv rows of one generic item, adding the attrib_list and loc_seq columns only
' when the caller reports that they exist, and binds the generic id as the only parameter.
Namespace DataManagerCommands
    Friend Class GetJSysDrvByGeneric
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal jSysDrvAttribListExists As Boolean, ByVal jSysDrvLocSeqExists As Boolean,
                  ByVal jRulesHdrExists As Boolean, ByVal genericItemId As String)
            MyBase.New(connection, GetQueryText(jSysDrvAttribListExists, jSysDrvLocSeqExists, jRulesHdrExists))
            AddParameterWithValue("generic_item_no", genericItemId)
        End Sub


#End Region


#Region " Methods "


        Private Shared Function GetQueryText(ByVal jSysDrvAttribListExists As Boolean, ByVal jSysDrvLocSeqExists As Boolean, ByVal jRulesHdrExists As Boolean) As String

            Dim Sql As New System.Text.StringBuilder(1500)

            ' The base columns are unqualified while the optional ones carry the j_sysdrv prefix;
            ' all of them come from the single table.
            Sql.Append(" SELECT generic_item_no, mandatory, mull_location, seq_no, sel_mask, sel_type, sub_generic, rule_code, def_resstr ")

            If jSysDrvAttribListExists Then
                Sql.Append(" , j_sysdrv.attrib_list ")
            End If
            If jSysDrvLocSeqExists Then
                Sql.Append(" , j_sysdrv.loc_seq ")
            End If
            Sql.Append(" FROM j_sysdrv WHERE j_sysdrv.generic_item_no = @generic_item_no ORDER BY ")
            ' When loc_seq exists it becomes the leading sort key, so rows are grouped by loc_seq
            ' and then ordered by seq_no and mull_location; otherwise the order is seq_no, then
            ' mull_location.
            If jSysDrvLocSeqExists Then
                Sql.Append("j_sysdrv.loc_seq, ")
            End If
            Sql.Append("j_sysdrv.seq_no, j_sysdrv.mull_location ; ")

            Return Sql.ToString()
        End Function


#End Region


    End Class
End Namespace
