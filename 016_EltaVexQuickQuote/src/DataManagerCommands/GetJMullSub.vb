' Queries j_mullsub for one generic item and adds an optional condition for each of three match
' values. GetQueryText and the constructor apply the same String.IsNullOrEmpty test to each value,
' so the SQL names exactly the parameters that get bound; changing one test without the other
' would desynchronise them.
Namespace DataManagerCommands
    Friend Class GetJMullSub
        Inherits DataManagerCommandBase


#Region " Constructors "


        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal genericItemId As String, ByVal matchVal1 As String, ByVal matchVal2 As String, ByVal matchVal3 As String)
            MyBase.New(connection, GetQueryText(genericItemId, matchVal1, matchVal2, matchVal3))
            ' A Nothing generic id is bound as an empty string, so the query then looks for rows
            ' whose generic_item_no is empty.
            AddParameterWithValue("generic_item_no", If(genericItemId, String.Empty))
            If Not String.IsNullOrEmpty(matchVal1) Then
                AddParameterWithValue("match_val1", matchVal1)
            End If
            If Not String.IsNullOrEmpty(matchVal2) Then
                AddParameterWithValue("match_val2", matchVal2)
            End If
            If Not String.IsNullOrEmpty(matchVal3) Then
                AddParameterWithValue("match_val3", matchVal3)
            End If
        End Sub


#End Region


#Region " Methods "


        Private Shared Function GetQueryText(ByVal genericItemId As String, ByVal matchVal1 As String, ByVal matchVal2 As String, ByVal matchVal3 As String) As String
            Dim Sql As New System.Text.StringBuilder(500)
            Sql.Append("SELECT * FROM j_mullsub WHERE generic_item_no = @generic_item_no ")
            If Not String.IsNullOrEmpty(matchVal1) Then
                ' A stored '*' acts as a wildcard: with matchVal1 = A, rows whose match_val1 is A
                ' or * pass, while an empty matchVal1 leaves match_val1 unfiltered.
                Sql.Append(" AND (match_val1 = @match_val1 OR match_val1 = '*') ")
            End If
            If Not String.IsNullOrEmpty(matchVal2) Then
                Sql.Append(" AND (match_val2 = @match_val2 OR match_val2 = '*') ")
            End If
            If Not String.IsNullOrEmpty(matchVal3) Then
                Sql.Append(" AND (match_val3 = @match_val3 OR match_val3 = '*') ")
            End If

            Return Sql.ToString()
        End Function


#End Region


    End Class
End Namespace
