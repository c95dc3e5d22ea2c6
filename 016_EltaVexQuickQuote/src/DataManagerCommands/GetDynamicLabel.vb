' Selects the DynamicLabel rows that match both a generic item number and an attribute name, each
' bound as its own named parameter and compared exactly.
Namespace DataManagerCommands
    Friend Class GetDynamicLabel
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal genericItemId As String, ByVal attribute As String)
            MyBase.New(connection,
                       "SELECT *   FROM DynamicLabel  WHERE Generic = @generic_item_no    AND Attribute = @attr_name ")
            AddParameterWithValue("generic_item_no", genericItemId)
            AddParameterWithValue("attr_name", attribute)
        End Sub


#End Region


    End Class
End Namespace
