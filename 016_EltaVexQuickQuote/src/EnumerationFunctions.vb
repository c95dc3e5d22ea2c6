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
    ''' BuildingTypes_Residential, under any of the names that the value goes by; a value without
    ''' one gives its member name.
    ''' </summary>
    Public Shared Function GetText(Of T As Structure)(value As T, culture As Globalization.CultureInfo) As String
        For Each name As String In [Enum].GetNames(GetType(T))
            If [Enum].Parse(GetType(T), name).Equals(value) Then
                Dim text As String = My.Resources.I18nEnumerationFunctions.ResourceManager.GetString(GetType(T).Name & "_" & name, culture)
                If text IsNot Nothing Then Return text
            End If
        Next
        Return value.ToString()
    End Function
End Class
