Partial Public NotInheritable Class EnumerationFunctions
    Private Sub New()
    End Sub

    Public Shared Function GetText(Of T As Structure)(value As T) As String
        Return EnumerationFunctions.GetText(Of T)(value, My.Resources.I18nEnumerationFunctions.Culture)
    End Function

    Public Shared Function GetBuildText(Of T As Structure)(value As T) As String
        Return EnumerationFunctions.GetText(Of T)(value, My.Resources.I18nEnumerationFunctions.Culture)
    End Function
    ''' <summary>
    ''' The text of an enum value is the resource named after its type and member, such as
    ''' BuildingTypes_Residential; a value without one gives its member name.
    ''' </summary>
    Public Shared Function GetText(Of T As Structure)(value As T, culture As Globalization.CultureInfo) As String
        Dim text As String = My.Resources.I18nEnumerationFunctions.ResourceManager.GetString(GetType(T).Name & "_" & value.ToString(), culture)
        Return If(text, value.ToString())
    End Function
End Class
