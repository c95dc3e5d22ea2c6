' Builds a parameterized query for j_shgc_vlt rows of one label type whose three match attributes
' equal the given values and whose gridbar_attr is at least the given number.
Namespace DataManagerCommands
    Friend Class GetJShgcVlt
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal labelType As String, ByVal matchAttrVal1 As String, ByVal matchAttrVal2 As String, ByVal matchAttrVal3 As String, ByVal gridbarAttr As Double)
            ' The >= test can match several rows: for a gridbar value of 2, rows at 2, 3 and 5 all
            ' qualify, and with no ORDER BY they come back unsorted.
            MyBase.New(connection,
                       " SELECT *    FROM j_shgc_vlt   WHERE label_type = @label_type     AND match_attr1 = @match_attr1     AND match_attr2 = @match_attr2     AND match_attr3 = @match_attr3     AND gridbar_attr >= @gridbar_attr ")
            AddParameterWithValue("label_type", labelType)
            AddParameterWithValue("match_attr1", matchAttrVal1)
            AddParameterWithValue("match_attr2", matchAttrVal2)
            AddParameterWithValue("match_attr3", matchAttrVal3)
            AddParameterWithValue("gridbar_attr", gridbarAttr)
        End Sub


#End Region

    End Class
End Namespace
