Partial Public NotInheritable Class EnumerationFunctions
    Private Sub New()
    End Sub

    Public Shared Function GetText(Of T As Structure)(value As T) As String
        Return EnumerationFunctions.GetText(Of T)(value, My.Resources.I18nEnumerationFunctions.Culture)
    End Function

    Public Shared Function GetBuildText(Of T As Structure)(value As T) As String
        Return EnumerationFunctions.GetText(Of T)(value, My.Resources.I18nEnumerationFunctions.Culture)
    End Function
End Class
