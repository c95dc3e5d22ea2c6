Namespace DataManagerCommands
    Friend Class GetJAttrDescLine
        Inherits DataManagerCommandBase


#Region " Constructors "


        ''' <summary> Creates a command that will return the description and type of all attributes. </summary>
        ''' <param name="connection">The Payer to load the attribute data from. </param>
        ''' <param name="languageXrefTableExists">If True, the command uses a version of the select that brings back the language xref fields and not the actual description. </param>
        ''' <param name="attributeDescription">If Not LanguageXrefTableExists, used to select a specific line of attributes with a matching attribute desc. </param>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal languageXrefTableExists As Boolean, ByVal attributeDescription As String)
            MyBase.New(connection, GetQueryText(languageXrefTableExists))
            ' The parameter is bound only in the branch whose query filters on it; with the xref
            ' table, attributeDescription is ignored.
            If Not languageXrefTableExists Then
                AddParameterWithValue("attribute_description", attributeDescription)
            End If
        End Sub


#End Region


#Region " Methods "


        ''' <summary>
        ''' The xref form has no WHERE clause, so it returns every line in j_attrdesc_line sorted by
        ''' SeqNo; any filtering by description must happen after reading.
        ''' </summary>
        Private Shared Function GetQueryText(ByVal languageXrefTableExists As Boolean) As String
            If languageXrefTableExists Then
                Return ("SELECT AttributeDescription_lx_id, AttributeName, SeqNo FROM j_attrdesc_line ORDER BY SeqNo")
            Else
                Return ("SELECT AttributeDescription, AttributeName, SeqNo FROM j_attrdesc_line WHERE AttributeDescription = @attribute_description ORDER BY SeqNo")
            End If
        End Function


#End Region


    End Class
End Namespace
