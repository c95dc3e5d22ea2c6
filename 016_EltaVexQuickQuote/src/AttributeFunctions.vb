Imports System.Reflection

''' <summary>
''' Shared helpers that classify attributes by their name or by the type text of their data.
''' </summary>
Public NotInheritable Class AttributeFunctions

    Private Shared ReadOnly m_singleValueNames As New HashSet(Of String)(
        GetType(AttributeNames).GetFields(BindingFlags.Public Or BindingFlags.Static).Where(Function(f) f.IsLiteral).Select(Function(f) CStr(f.GetValue(Nothing))),
        StringComparer.OrdinalIgnoreCase)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The attributes named in AttributeNames hold one value only, never a list of possible ones.
    ''' </summary>
    Public Shared Function IsSingleValueAttribute(ByVal name As String) As Boolean
        Return name IsNot Nothing AndAlso m_singleValueNames.Contains(name)
    End Function

    ''' <summary>
    ''' The type text names the kind, with or without the "Attribute" ending and in any case:
    ''' "Pick" and "PickAttribute" both give PickAttribute. Any other text gives Unknown.
    ''' </summary>
    Public Shared Function TranslateAttributeTypeTextToValue(ByVal typeText As String) As Attributer.AttributeTypeValues
        Dim value As Attributer.AttributeTypeValues
        If String.IsNullOrWhiteSpace(typeText) Then Return Attributer.AttributeTypeValues.Unknown
        typeText = typeText.Trim()
        If Not typeText.EndsWith("Attribute", StringComparison.OrdinalIgnoreCase) Then typeText &= "Attribute"
        If [Enum].TryParse(typeText, True, value) Then Return value
        Return Attributer.AttributeTypeValues.Unknown
    End Function

End Class
