' Evaluates masks against an ILineItem, optionally reading from its parent line instead.
' Attributes are found by location and name, and a missing attribute reads as 0 or as an empty
' string, since the value readers always return True. Whether an attribute is an ask attribute
' comes from its Factor when it exists, and otherwise from the product catalog's ask format info.
Namespace MaskTesting
    Friend Class MaskProcessorLineItemStrategy
        Inherits MaskProcessorBaseStrategy

        Private m_lineitem As Interfaces.Attributer.ILineItem
        Private m_defaultToMainLine As Boolean

        Public Sub New(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal defaultToMainLine As Boolean)
            m_lineitem = lineitem
            m_defaultToMainLine = defaultToMainLine
        End Sub

        Public Overrides Function GetAttributeString() As String
            Return m_lineitem.GetAttributeString()
        End Function

        ''' <summary>
        ''' With defaultToMainLine set, the parent line is used when there is one. A location on a
        ''' Mull line selects its subline at that location, and on a subline at another position the
        ''' lookup moves through the parent to the sibling at that location. Returns False when the
        ''' line item, the resolved line or its attributes are Nothing, or when the name is absent.
        ''' </summary>
        Protected Function TryFindAttribute(ByVal attrLocation As String, ByVal attrName As String, ByRef attr As Interfaces.Attributer.IAttribute) As Boolean
            attr = Nothing
            If m_lineitem Is Nothing Then
                Return False
            End If
            Dim lineItem As Interfaces.Attributer.ILineItem = Nothing

            If m_defaultToMainLine AndAlso m_lineitem.ParentLineItem IsNot Nothing Then
                lineItem = m_lineitem.ParentLineItem
            Else
                lineItem = m_lineitem
            End If
            If Not String.IsNullOrEmpty(attrLocation) Then
                If lineItem.IsMull Then
                    lineItem = DotPFunctions.GetLineItem(lineItem, attrLocation)
                ElseIf lineItem.IsMullSublineItem Then
                    If Not String.Equals(lineItem.MullPosition, attrLocation, StringComparison.OrdinalIgnoreCase) Then
                        lineItem = DotPFunctions.GetLineItem(lineItem.ParentLineItem, attrLocation)
                    End If
                End If
            End If
            If lineItem IsNot Nothing AndAlso lineItem.MIDEVIOAttributes IsNot Nothing Then
                If lineItem.MIDEVIOAttributes.TryGetValue(attrName, attr) Then
                    Return True
                End If
            End If
            Return False
        End Function

        Public Overrides Function IsAskForAttribute(ByVal attributeLocation As String, ByVal attributeName As String) As Boolean
            Dim attr As Interfaces.Attributer.IAttribute = Nothing
            If Not TryFindAttribute(attributeLocation, attributeName, attr) Then
                Dim askFormat As String = String.Empty
                Dim askFactor As Integer = 0
                ' This lookup uses the original line item and the name alone, without the parent
                ' or location resolution done above.
                Dim dataMgr As Interfaces.ProductCatalogs.IDataManager = m_lineitem.ProductCatalog.DataManager
                ' Falls back from the line's generic ID to the master generic's name and then to
                ' the "*" wildcard. The attribute counts as an ask attribute only if the format
                ' info found gives a positive factor.
                If Not dataMgr.TryGetAskAttributeFormatInfo(m_lineitem.GenericItemID, attributeName, askFormat, askFactor) Then
                    'We don't have a master stream in this instance.  If we need to check for that we would need to load a generic object.
                    Dim g As Interfaces.CatalogManager.IGeneric = m_lineitem.Generic
                    If g.MasterGeneric Is Nothing OrElse Not dataMgr.TryGetAskAttributeFormatInfo(g.MasterGeneric.Name, attributeName, askFormat, askFactor) Then
                        dataMgr.TryGetAskAttributeFormatInfo("*"c, attributeName, askFormat, askFactor)
                    End If
                End If

                Return askFactor > 0
            Else
                Return (attr.Factor > 0)
            End If
        End Function

        Public Overrides Function TryGetDecimalValue(ByVal attributeLocation As String, ByVal attributeName As String, ByRef value As Double) As Boolean
            Dim attr As Interfaces.Attributer.IAttribute = Nothing
            If Not TryFindAttribute(attributeLocation, attributeName, attr) Then
                value = 0
            Else
                ' An ask attribute is read through GetDec; any other attribute is converted from
                ' its response string.
                If attr.Factor > 0 Then
                    DotPFunctions.GetDec(attr, value, -1)
                Else
                    value = ConversionFunctions.ConvertValueToDecimalValue(attr.ResponseStringValue)
                End If
            End If
            ' Always returns True, so a caller cannot tell a missing attribute from one whose
            ' value is 0.
            Return True
        End Function

        Public Overrides Function TryGetCharacterValue(ByVal attributeLocation As String, ByVal attributeName As String, ByRef value As String, ByVal trimLeadingZeros As Boolean) As Boolean
            Dim attr As Interfaces.Attributer.IAttribute = Nothing
            If Not TryFindAttribute(attributeLocation, attributeName, attr) Then
                value = String.Empty
            Else
                value = attr.ResponseStringValue
                ' Zeros are stripped only when the caller asks, which the string token does for
                ' its customer-number attributes.
                If Not String.IsNullOrEmpty(value) AndAlso trimLeadingZeros Then
                    value = value.TrimStart("0"c)
                End If
            End If
            Return True
        End Function

    End Class
End Namespace
