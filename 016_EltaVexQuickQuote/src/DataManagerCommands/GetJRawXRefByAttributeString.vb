' Builds a parameterized query that looks up item numbers in j_rawxref by an exact attribute
' string match.
Namespace DataManagerCommands
    Friend Class GetJRawXRefByAttributeString
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal attrStr As String)
            ' No ordering is applied, so when several items share a string, which row comes first
            ' is not fixed.
            MyBase.New(connection,
                       "    SELECT item_no       FROM j_rawxref      WHERE attr_str = @attribute_string ;")
            AddParameterWithValue("attribute_string", attrStr)
        End Sub


#End Region


    End Class
End Namespace
