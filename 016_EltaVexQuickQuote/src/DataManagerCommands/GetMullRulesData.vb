' Builds a parameterized query for the mull rules of one pattern code, returning entity, rule and
' valid generic for each row.
Namespace DataManagerCommands
    Friend Class GetMullRulesData
        Inherits DataManagerCommandBase


#Region "Constructors"

        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal patternCode As String)
            ' Seq_No is used only for sorting and is not among the returned columns.
            MyBase.New(connection,
                       "    SELECT In_Entity,            Mull_Rule,            ValidGeneric       FROM Mull_Rules      WHERE Pattern_Code = @pattern_code   ORDER BY Seq_No ")
            AddParameterWithValue("pattern_code", patternCode)
        End Sub

#End Region

    End Class
End Namespace
