' Builds a parameterized query for every column of the control rows of one generic item, limited
' to label type 'N'.
Namespace DataManagerCommands
    Friend Class GetJNfrcControl
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal genericItemId As String)
            ' The label type is fixed in the SQL, so only the generic item varies, and SELECT *
            ' makes the columns follow the table.
            MyBase.New(connection,
                       " SELECT *    FROM j_nfrc_control   WHERE j_nfrc_control.label_type = 'N'     AND j_nfrc_control.generic_item_no = @generic_item_no ")
            AddParameterWithValue("generic_item_no", genericItemId)
        End Sub


#End Region


    End Class
End Namespace
