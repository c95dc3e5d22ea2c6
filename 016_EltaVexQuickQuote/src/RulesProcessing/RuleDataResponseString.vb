' Supplies rule data from a response string instead of a line item. The entity and generic names
' are fixed at construction, and rule matching asks the rule detail to test the response string.
' Every attribute value is looked up by name in that string through ResponseStringFunctions.
Imports EltaVex.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model

Namespace RulesProcessing
  Friend Class RuleDataResponseString
    Inherits RuleDataBase

    Private m_entityId As String
    Private m_genericName As String
    Private m_responseString As String

    Public Sub New(genericName As String, entityId As String, responseString As String)
      m_genericName = genericName
      m_entityId = entityId
      m_responseString = responseString
    End Sub

    Public Overrides ReadOnly Property EntityId As String
      Get
        Return m_entityId
      End Get
    End Property

    Public Overrides ReadOnly Property GenericName As String
      Get
        Return m_genericName
      End Get
    End Property

    Public Overrides ReadOnly Property Type As RuleDataTypes
      Get
        Return RuleDataTypes.ResponseString
      End Get
    End Property

    Public Overrides Function MatchesRuleCondition(ruleDetail As IRuleDetail) As Boolean
      Return ruleDetail.IsValidForResponseString(m_responseString)
    End Function

    Public Overrides Sub GetAttributeValue(name As String, ByRef value As Double)
      ' Val reads the leading number of the looked-up text, so text that does not start with a
      ' number gives 0.
      value = Val(ResponseStringFunctions.GetResponseStringValue(m_responseString, name))
    End Sub

    Public Overrides Sub GetAttributeValue(name As String, ByRef value As String)
      GetAttributeValue(name, value, Nothing)
    End Sub

    Public Overrides Sub GetAttributeValue(name As String, ByRef value As String, ByRef sourceAttribute As Interfaces.Attributer.IAttribute)
      value = ResponseStringFunctions.GetResponseStringValue(m_responseString, name)
      ' No attribute object backs a response-string value, so the source attribute is always
      ' Nothing.
      sourceAttribute = Nothing
    End Sub

  End Class
End Namespace
