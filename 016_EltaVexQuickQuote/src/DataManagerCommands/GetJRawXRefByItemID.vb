Namespace DataManagerCommands
    Friend Class GetJRawXRefByItemID
        Inherits DataManagerCommandBase


#Region " Constructors "


        ''' <summary> Creates a command that will query the raw_xref table, for a specific Item_No record. </summary>  
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal itemNo As String)
            MyBase.New(connection,
                       "    SELECT *       FROM j_rawxref      WHERE item_no = @item_no ;")
            AddParameterWithValue("item_no", itemNo)
        End Sub


#End Region

    End Class
End Namespace
