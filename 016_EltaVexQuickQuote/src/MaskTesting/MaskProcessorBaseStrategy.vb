' Abstracts the data a mask is tested against, so tokens can ask about attributes without knowing
' whether a line item or a response string lies behind them. Subclasses implement the lookups that
' take a separate location and name. The overridable single-name overloads split a combined name
' with DotPFunctions.SplitAttrLocationAndName and then delegate to those lookups.
Namespace MaskTesting
    Friend MustInherit Class MaskProcessorBaseStrategy

        Public MustOverride Function GetAttributeString() As String
        Public MustOverride Function IsAskForAttribute(ByVal attributeLocation As String, ByVal attributeName As String) As Boolean
        Public MustOverride Function TryGetDecimalValue(ByVal attributeLocation As String, ByVal attributeName As String, ByRef value As Double) As Boolean
        Public MustOverride Function TryGetCharacterValue(ByVal attributeLocation As String, ByVal attributeName As String, ByRef value As String, ByVal trimLeadingZeros As Boolean) As Boolean

        Protected Sub New()
        End Sub

        ''' <summary>
        ''' The string token calls this with its attribute name for the ask check; whatever location
        ''' and name the split yields are passed on.
        ''' </summary>
        Public Overridable Function IsAskForAttribute(ByVal attributeName As String) As Boolean
            Dim attrLocation As String = String.Empty
            Dim attrName As String = String.Empty
            DotPFunctions.SplitAttrLocationAndName(attributeName, attrLocation, attrName)
            Return IsAskForAttribute(attrLocation, attrName)
        End Function

        ''' <summary>
        ''' The string token calls this with each non-numeric alternative, treating it as the name
        ''' of another attribute.
        ''' </summary>
        Public Overridable Function TryGetDecimalValue(ByVal attributeName As String, ByRef value As Double) As Boolean
            Dim attrLocation As String = String.Empty
            Dim attrName As String = String.Empty
            DotPFunctions.SplitAttrLocationAndName(attributeName, attrLocation, attrName)
            Return TryGetDecimalValue(attrLocation, attrName, value)
        End Function

        Public Overridable Function TryGetCharacterValue(ByVal attributeName As String, ByRef value As String, ByVal trimLeadingZeros As Boolean) As Boolean
            Dim attrLocation As String = String.Empty
            Dim attrName As String = String.Empty
            DotPFunctions.SplitAttrLocationAndName(attributeName, attrLocation, attrName)
            Return TryGetCharacterValue(attrLocation, attrName, value, trimLeadingZeros)
        End Function

    End Class
End Namespace
