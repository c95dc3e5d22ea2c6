' Adapts a single line item to RuleDataBase so rules and formulas can run against it. Identity
' comes from the line item, rule matching is delegated to the rule detail, and attribute values
' are read through DotPFunctions.
Imports EltaVex.Attributer
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Namespace RulesProcessing
  Public Class RuleDataLineItem
    Inherits RuleDataBase
    Private m_lineitem As ILineItem

    Public Sub New(lineitem As ILineItem)
      m_lineitem = lineitem
    End Sub

    Public Overrides ReadOnly Property EntityId As String
      Get
        Return m_lineitem.EntityID
      End Get
    End Property

    Public Overrides ReadOnly Property GenericName As String
      Get
        Return m_lineitem.GenericItemID
      End Get
    End Property

    Public Overrides ReadOnly Property Type As RuleDataTypes
      Get
        Return RuleDataTypes.LineItem
      End Get
    End Property

    Public Overrides Function MatchesRuleCondition(ruleDetail As IRuleDetail) As Boolean
      Return ruleDetail.IsValidForLineItem(m_lineitem, False)
    End Function

    Public Overrides Sub GetAttributeValue(name As String, ByRef value As Double)
      ' Starts from 0, so the value is 0 unless GetDec sets it.
      value = 0
      DotPFunctions.GetDec(m_lineitem, name, value)
    End Sub

    Public Overrides Sub GetAttributeValue(name As String, ByRef value As String)
      ' Passing Nothing to the ByRef attribute parameter discards the attribute that was found.
      GetAttributeValue(name, value, Nothing)
    End Sub

    Public Overrides Sub GetAttributeValue(name As String, ByRef value As String, ByRef sourceAttribute As Interfaces.Attributer.IAttribute)
      sourceAttribute = DotPFunctions.GetAttribute(m_lineitem, name, False)
      ' An attribute that is not found gives empty text; an ask attribute gives its response
      ' string, and any other attribute gives its formatted value.
      If (sourceAttribute Is Nothing) Then
        value = String.Empty
      ElseIf (sourceAttribute.AttributeTypeValue = AttributeTypeValues.AskAttribute) Then
        value = sourceAttribute.ResponseStringValue
      Else
        value = sourceAttribute.FormattedValue
      End If
    End Sub

  End Class
End Namespace
