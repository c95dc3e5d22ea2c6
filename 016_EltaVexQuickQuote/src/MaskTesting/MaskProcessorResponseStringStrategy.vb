' Reads attribute values for mask testing from a response string instead of from an attribute
' string. The constructor pulls the "generic" item ID out of the response string once.
' IsAskForAttribute and TryGetDecimalValue then pass that ID to the data manager to look up an
' attribute's multiplicity. A PatternMask in Check mode calls GetAttributeString, which throws
' here, so only "*" or "!*" pattern masks work with this strategy.
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Namespace MaskTesting
    Friend Class MaskProcessorResponseStringStrategy
        Inherits MaskProcessorBaseStrategy

        Private m_dataManager As IDataManager
        Private m_responseString As String
        Private m_genericItemID As String


        Public Sub New(dataManager As IDataManager, responseString As String)
            m_dataManager = dataManager

            m_responseString = responseString

            ' Empty or missing when the response string has no "generic" entry, in which case no
            ' multiplicity lookup is ever made.
            m_genericItemID = ResponseStringFunctions.GetResponseStringValue(m_responseString, "generic", False)


        End Sub

        Public Overrides Function GetAttributeString() As String
            Throw New InvalidOperationException("A response string cannot be compared against an attribute string pattern")
        End Function

        Public Overrides Function IsAskForAttribute(attributeLocation As String, attributeName As String) As Boolean
            Dim multiplicity As Integer
            Dim _format As String = String.Empty
            multiplicity = 0
            If (Not String.IsNullOrEmpty(m_genericItemID)) Then
                ' When there is no generic ID or the lookup finds nothing, multiplicity stays 0
                ' and the attribute is not treated as asked-for.
                m_dataManager.TryGetAskAttributeFormatInfo(m_genericItemID, attributeName, _format, multiplicity)
            End If

            Return (multiplicity > 0)
        End Function

        ''' <summary>
        ''' Always returns True, so callers cannot tell a missing value from a real one; a missing
        ''' value comes back as whatever ConvertValueToDecimalValue yields for it.
        ''' </summary>
        Public Overrides Function TryGetDecimalValue(attributeLocation As String, attributeName As String, ByRef value As Double) As Boolean
            value = 0

            Dim valueString As String = ResponseStringFunctions.GetResponseStringValue(m_responseString, attributeName, False)
            If IsNumeric(valueString) Then
                value = Val(valueString)
                Dim multiplicity = 0
                If (Not String.IsNullOrEmpty(m_genericItemID)) Then
                    m_dataManager.TryGetAskAttributeFormatInfo(m_genericItemID, attributeName, String.Empty, multiplicity)
                End If
                ' Numeric values are spread over the multiplicity, e.g. "12" with multiplicity 4
                ' gives 3; zero or negative values are left undivided.
                If (multiplicity > 0 AndAlso value > 0) Then
                    value /= multiplicity
                End If
            Else
                value = ConversionFunctions.ConvertValueToDecimalValue(valueString)
            End If



            Return True
        End Function

        Public Overrides Function TryGetCharacterValue(attributeLocation As String, attributeName As String, ByRef value As String, trimLeadingZeros As Boolean) As Boolean
            value = ResponseStringFunctions.GetResponseStringValue(m_responseString, attributeName, False)


            If Not String.IsNullOrEmpty(value) Then

                ' Only leading zeros are removed, so "0070" becomes "70" and "000" becomes an
                ' empty string.
                If trimLeadingZeros Then
                    value = value.TrimStart("0"c)
                End If

            End If

            Return True
        End Function

    End Class
End Namespace
