' Selects every column of the drawing_xref_master rows whose generic_item_no equals the given id,
' which is bound as the generic_item_no parameter.
Namespace DataManagerCommands
    Friend Class GetDrawingMaster
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal genericItemId As String)
            MyBase.New(connection, " SELECT *    FROM drawing_xref_master   WHERE generic_item_no = @generic_item_no ")
            AddParameterWithValue("generic_item_no", genericItemId)
        End Sub


#End Region


    End Class
End Namespace
