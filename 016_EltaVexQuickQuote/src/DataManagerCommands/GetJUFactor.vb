' Builds a parameterized query for j_u_factor rows of one label type whose three match attributes
' equal the given values and whose airspace_attr is at most the given number.
Namespace DataManagerCommands
    Friend Class GetJUFactor
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal labelType As String, ByVal matchAttrVal1 As String, ByVal matchAttrVal2 As String, ByVal matchAttrVal3 As String, ByVal airspaceAttrVal As Double)
            ' The <= test can match several rows: for an airspace value of 0.5, rows at 0.25 and
            ' 0.5 qualify but 0.75 does not, and the result is unsorted.
            MyBase.New(connection,
                       " SELECT *    FROM j_u_factor   WHERE label_type = @label_type     AND match_attr1 = @match_attr1     AND match_attr2 = @match_attr2     AND match_attr3 = @match_attr3     AND airspace_attr <= @airspace_attr ")
            AddParameterWithValue("label_type", labelType)
            AddParameterWithValue("match_attr1", matchAttrVal1)
            AddParameterWithValue("match_attr2", matchAttrVal2)
            AddParameterWithValue("match_attr3", matchAttrVal3)
            AddParameterWithValue("airspace_attr", airspaceAttrVal)
        End Sub


#End Region

    End Class
End Namespace
