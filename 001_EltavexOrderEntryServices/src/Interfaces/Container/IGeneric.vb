' A catalog generic exposed as read-only data: name and description with a numeric
' DescriptionLxId, price and end formulas, adder code and add-on percent, book code use, rule
' codes, valid entities, product group and sequence, master generic name, weight, and string
' arrays of size attributes, match attributes and match types. IProductGroup.Generics collects
' these.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IGeneric
        'Implement each of the member variables as read only
        ReadOnly Property Name() As String
        ReadOnly Property PriceFormula() As String
        ReadOnly Property AdderCode() As Integer
        ReadOnly Property AddOnPercent() As Double
        ReadOnly Property UseBookcode() As Boolean
        ReadOnly Property Description() As String
        ReadOnly Property DescriptionLxId() As Integer
        ReadOnly Property ProductGroupId() As String
        ReadOnly Property Sequence() As Integer
        ReadOnly Property ValidEntities() As String
        ReadOnly Property RuleCode() As String
        ''' <summary>
        ''' Rule codes and end rule codes each come both as one string and as a string array.
        ''' </summary>
        ReadOnly Property RuleCodes() As String()
        ReadOnly Property EndRuleCode() As String
        ReadOnly Property EndRuleCodes() As String()
        ReadOnly Property EndFormula() As String
        ReadOnly Property MasterGenericName() As String
        ReadOnly Property SizeAttributes() As String()
        ReadOnly Property MatchAttributes() As String()
        ReadOnly Property MatchTypes() As String()
        ReadOnly Property Weight() As Double
    End Interface
End Namespace
