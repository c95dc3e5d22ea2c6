Namespace DataManagerCommands
    Friend Class GetJAttrDescData
        Inherits DataManagerCommandBase


#Region " Constructors "


        ''' <summary> Creates a command that will return the description and type of all attributes. </summary>
        ''' <param name="connection">The Payer to load the attribute data from. </param>
        ''' <param name="languageXrefTableExists">If True, the command uses a version of the select that brings back the language xref fields and not the actual description. </param>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal languageXrefTableExists As Boolean)
            MyBase.New(connection, GetQueryText(languageXrefTableExists))
        End Sub


#End Region


#Region " Methods "


        ''' <summary>
        ''' The two selects differ only in the first column: AttributeDescription_lx_id replaces
        ''' AttributeDescription when the xref table exists. Both return every row sorted by SeqNo.
        ''' </summary>
        Private Shared Function GetQueryText(ByVal languageXrefTableExists As Boolean) As String
            If languageXrefTableExists Then
                Return ("SELECT AttributeDescription_lx_id, AttributeType, SeqNo FROM j_attrdesc ORDER BY SeqNo")
            Else
                Return ("SELECT AttributeDescription, AttributeType, SeqNo FROM j_attrdesc ORDER BY SeqNo")
            End If
        End Function


#End Region


    End Class
End Namespace
