' Holds one rule value row and, in the constructor, converts its two text codes into enums. The
' operator string becomes an OperatorTypes value through ConversionFunctions.GetOperatorType, and
' the type text becomes a RuleValueTypes value through GetTypeFromText. Both the raw strings and
' their enum forms are exposed. They stay consistent because nothing changes them after
' construction.
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Attributer

Public Class RuleValue
    Implements IRuleValue

    Private m_ruleId As Integer
    Private m_prefix As String
    Private m_value As String
    Private m_type As String
    ''' <summary>
    ''' Derived once from m_type in the constructor.
    ''' </summary>
    Private m_typeValue As RuleValueTypes
    Private m_valueId As String
    Private m_operator As String
    ''' <summary>
    ''' Set to Unknown when no operator text was given.
    ''' </summary>
    Private m_operatorType As OperatorTypes
    Private m_headerId As String

    Public Sub New(ByVal ruleId As Integer,
                   ByVal prefix As String,
                   ByVal value As String,
                   ByVal type As String,
                   ByVal valueId As String,
                   ByVal [operator] As String,
                   ByVal headerId As String)
        m_ruleId = ruleId
        m_prefix = prefix
        m_value = value
        m_type = type
        m_valueId = valueId
        m_operator = [operator]
        m_headerId = headerId
        ' An empty or Nothing operator maps straight to Unknown without calling the converter.
        If Not String.IsNullOrEmpty(m_operator) Then
            m_operatorType = ConversionFunctions.GetOperatorType(m_operator)
        Else
            m_operatorType = OperatorTypes.Unknown
        End If
        m_typeValue = GetTypeFromText(m_type)
    End Sub

    ''' <summary>
    ''' The name is bracketed because Operator is a reserved word in Visual Basic.
    ''' </summary>
    Public ReadOnly Property [Operator]() As String Implements IRuleValue.Operator
        Get
            Return m_operator
        End Get
    End Property

    Public ReadOnly Property OperatorType() As OperatorTypes Implements IRuleValue.OperatorType
        Get
            Return m_operatorType
        End Get
    End Property

    Public ReadOnly Property Prefix() As String Implements IRuleValue.Prefix
        Get
            Return m_prefix
        End Get
    End Property

    Public ReadOnly Property RuleId() As Integer Implements IRuleValue.RuleId
        Get
            Return m_ruleId
        End Get
    End Property

    Public ReadOnly Property Type() As String Implements IRuleValue.Type
        Get
            Return m_type
        End Get
    End Property

    Public ReadOnly Property TypeValue() As RuleValueTypes Implements IRuleValue.TypeValue
        Get
            Return m_typeValue
        End Get
    End Property

    Public ReadOnly Property Value() As String Implements IRuleValue.Value
        Get
            Return m_value
        End Get
    End Property

    Public ReadOnly Property ValueId() As String Implements IRuleValue.ValueId
        Get
            Return m_valueId
        End Get
    End Property

    Public ReadOnly Property HeaderId() As String Implements IRuleValue.HeaderId
        Get
            Return m_headerId
        End Get
    End Property

    ''' <summary>
    ''' Cases are tested in order with a case-insensitive ordinal comparison, so "a" and "A" both
    ''' give GetAttributeValueAndAssign. The shared String.Equals accepts Nothing, so Nothing, "",
    ''' "X" or a longer code such as "AV" all fall through to GetValue.
    ''' </summary>
    Private Function GetTypeFromText(ByVal text As String) As RuleValueTypes
        Select Case True
            Case String.Equals(text, "A", StringComparison.OrdinalIgnoreCase)
                Return RuleValueTypes.GetAttributeValueAndAssign
            Case String.Equals(text, "V", StringComparison.OrdinalIgnoreCase)
                Return RuleValueTypes.GetAttributeValue
            Case String.Equals(text, "S", StringComparison.OrdinalIgnoreCase)
                Return RuleValueTypes.GetAttributeValueFromSubstringAndAssign
            Case String.Equals(text, "F", StringComparison.OrdinalIgnoreCase)
                Return RuleValueTypes.GetAttributeValueFromFormulaAndAssign
            Case Else
                Return RuleValueTypes.GetValue
        End Select
    End Function

End Class
