' Immutable description of one generic definition, exposed through IGeneric. The constructor
' stores its eighteen arguments, then splits the comma-separated rule code and end rule code
' strings into arrays, so each code is available both as the original text and as separate pieces.
' Equals treats two instances as the same when their names match ignoring case, whatever the other
' fields hold.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class Generic
	Implements IGeneric

	''' <summary>
	''' Field initialisers run before the constructor body, which overwrites all of them except
	''' m_ruleCodes and m_endRuleCodes. Those two keep their empty arrays unless the matching code
	''' string is non-empty.
	''' </summary>
	Private m_adderCode As Integer = 0
	Private m_addOnPercent As Double = 0.0
	Private m_description As String = String.Empty
	Private m_descriptionLxId As Integer = 0
	Private m_endFormula As String = String.Empty
	Private m_endRuleCode As String = String.Empty
	''' <summary>
	''' Empty rather than Nothing by default, so EndRuleCodes can be looped over without a null
	''' check when no end rule code was given.
	''' </summary>
	Private m_endRuleCodes As String() = New String() {}
	Private m_masterGenericName As String = String.Empty
	Private m_name As String = String.Empty
	Private m_priceFormula As String = String.Empty
	Private m_productGroupId As String = String.Empty
	Private m_ruleCode As String = String.Empty
	Private m_ruleCodes As String() = New String() {}
	Private m_sequence As Integer = 0
	Private m_useBookcode As Boolean = False
	''' <summary>
	''' A single string, not split into an array here, unlike the rule codes.
	''' </summary>
	Private m_validEntities As String = String.Empty
	''' <summary>
	''' These three arrays are whatever the caller passed, so a Nothing argument replaces the
	''' empty-array default with Nothing.
	''' </summary>
	Private m_sizeAttributes As String() = New String() {}
	Private m_matchAttributes As String() = New String() {}
	Private m_matchTypes As String() = New String() {}
	Private m_weight As Double = 0.0

	''' <summary>
	''' Array arguments are stored by reference, so the caller and this object share them, and later
	''' changes to those arrays show through the properties.
	''' </summary>
	Public Sub New(ByVal name As String, _
				   ByVal adderCode As Integer, _
				   ByVal addOnPercent As Double, _
				   ByVal description As String, _
				   ByVal descriptionLxId As Integer, _
				   ByVal endFormula As String, _
				   ByVal endRuleCode As String, _
				   ByVal masterGenericName As String, _
				   ByVal matchAttributes As String(), _
				   ByVal matchTypes As String(), _
				   ByVal priceFormula As String, _
				   ByVal productGroupId As String, _
				   ByVal ruleCode As String, _
				   ByVal sequence As Integer, _
				   ByVal sizeAttributes As String(), _
				   ByVal useBookcode As Boolean, _
				   ByVal validEntities As String, _
				   ByVal weight As Double)

		m_adderCode = adderCode
		m_addOnPercent = addOnPercent
		m_description = description
		m_descriptionLxId = descriptionLxId
		m_endFormula = endFormula
		m_endRuleCode = endRuleCode
		m_masterGenericName = masterGenericName
		m_matchAttributes = matchAttributes
		m_matchTypes = matchTypes
		m_name = name
		m_priceFormula = priceFormula
		m_productGroupId = productGroupId
		m_ruleCode = ruleCode
		m_sequence = sequence
		m_sizeAttributes = sizeAttributes
		m_useBookcode = useBookcode
		m_validEntities = validEntities
		m_weight = weight

		' Split keeps every piece as written: "A,B" gives {"A","B"}, "A, B" gives {"A"," B"} with
		' a leading space, and "A,,B" or a trailing comma gives empty entries. The IsNullOrEmpty
		' guard is needed because calling Split on Nothing would throw, and "" would otherwise
		' produce a one-element array holding an empty string.
		If Not String.IsNullOrEmpty(m_ruleCode) Then
			m_ruleCodes = m_ruleCode.Split(","c)
		End If
		' Same rule for the end rule code: non-empty text is split on commas; otherwise
		' EndRuleCodes stays an empty array.
		If Not String.IsNullOrEmpty(m_endRuleCode) Then
			m_endRuleCodes = m_endRuleCode.Split(","c)
		End If
	End Sub

	Public ReadOnly Property AdderCode As Integer Implements IGeneric.AdderCode
		Get
			Return m_adderCode
		End Get
	End Property
	Public ReadOnly Property AddOnPercent As Double Implements IGeneric.AddOnPercent
		Get
			Return m_addOnPercent
		End Get
	End Property
	Public ReadOnly Property Description As String Implements IGeneric.Description
		Get
			Return m_description
		End Get
	End Property
	Public ReadOnly Property DescriptionLxId As Integer Implements IGeneric.DescriptionLxId
		Get
			Return m_descriptionLxId
		End Get
	End Property
	Public ReadOnly Property EndFormula As String Implements IGeneric.EndFormula
		Get
			Return m_endFormula
		End Get
	End Property
	Public ReadOnly Property EndRuleCode As String Implements IGeneric.EndRuleCode
		Get
			Return m_endRuleCode
		End Get
	End Property
	''' <summary>
	''' Returns the array itself, so a caller that changes an element changes what every later
	''' reader sees.
	''' </summary>
	Public ReadOnly Property EndRuleCodes As String() Implements IGeneric.EndRuleCodes
		Get
			Return m_endRuleCodes
		End Get
	End Property
	Public ReadOnly Property MasterGenericName As String Implements IGeneric.MasterGenericName
		Get
			Return m_masterGenericName
		End Get
	End Property
	Public ReadOnly Property MatchAttributes As String() Implements IGeneric.MatchAttributes
		Get
			Return m_matchAttributes
		End Get
	End Property
	Public ReadOnly Property MatchTypes As String() Implements IGeneric.MatchTypes
		Get
			Return m_matchTypes
		End Get
	End Property
	Public ReadOnly Property Name As String Implements IGeneric.Name
		Get
			Return m_name
		End Get
	End Property
	Public ReadOnly Property PriceFormula As String Implements IGeneric.PriceFormula
		Get
			Return m_priceFormula
		End Get
	End Property
	Public ReadOnly Property ProductGroupId As String Implements IGeneric.ProductGroupId
		Get
			Return m_productGroupId
		End Get
	End Property
	Public ReadOnly Property RuleCode As String Implements IGeneric.RuleCode
		Get
			Return m_ruleCode
		End Get
	End Property
	Public ReadOnly Property RuleCodes As String() Implements IGeneric.RuleCodes
		Get
			Return m_ruleCodes
		End Get
	End Property
	Public ReadOnly Property Sequence As Integer Implements IGeneric.Sequence
		Get
			Return m_sequence
		End Get
	End Property
	Public ReadOnly Property SizeAttributes As String() Implements IGeneric.SizeAttributes
		Get
			Return m_sizeAttributes
		End Get
	End Property
	Public ReadOnly Property UseBookcode As Boolean Implements IGeneric.UseBookcode
		Get
			Return m_useBookcode
		End Get
	End Property
	Public ReadOnly Property ValidEntities As String Implements IGeneric.ValidEntities
		Get
			Return m_validEntities
		End Get
	End Property
	Public ReadOnly Property Weight As Double Implements IGeneric.Weight
		Get
			Return m_weight
		End Get
	End Property
	''' <summary>
	''' Only the name is compared, ordinally and ignoring case, so "ABC" equals "abc" even if every
	''' other field differs. Any object that is not a Generic, including Nothing, is unequal. Two
	''' instances whose names are both Nothing count as equal.
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		Dim that As Generic = TryCast(obj, Generic)
		If that Is Nothing Then Return False
		Return String.Equals(m_name, that.Name, StringComparison.OrdinalIgnoreCase)
	End Function
End Class
