' Defines the data source a rule is evaluated against. It names the entity and generic item,
' reports its kind, decides whether a rule detail applies, and supplies attribute values as a
' number, as text, or as text together with the attribute it came from.
Imports EltaVex.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Interfaces.Attributer
Namespace RulesProcessing
  Public MustInherit Class RuleDataBase
    Public MustOverride ReadOnly Property EntityId As String
    Public MustOverride ReadOnly Property GenericName As String
    Public MustOverride ReadOnly Property Type As RuleDataTypes

    Public MustOverride Function MatchesRuleCondition(ruleDetail As IRuleDetail) As Boolean

    Public MustOverride Sub GetAttributeValue(name As String, ByRef value As Double)
    Public MustOverride Sub GetAttributeValue(name As String, ByRef value As String)
    Public MustOverride Sub GetAttributeValue(name As String, ByRef value As String, ByRef sourceAttribute As Interfaces.Attributer.IAttribute)

  End Class
End Namespace
