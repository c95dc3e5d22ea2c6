''' <summary>
''' Holds one value entry for an attribute: the value text with its operator, precedence, who set it
''' and a source description. All five fields are fixed at construction and exposed only through
''' read-only properties. AttributeValueList creates these entries, keeps them sorted by precedence
''' and then operator, and matches them on those fields. ValueSetByType is the only property that is
''' not part of IAttributeValue.
''' </summary>
Friend Class AttributeValue
	Implements EltaVex.QuickQuote.Interfaces.Attributer.IAttributeValue

	Private m_value As String
	Private m_operatorType As OperatorTypes
	Private m_valueSetByType As MIDEVIOValueSetBy
	Private m_sourceDescription As String
	Private m_precedenceType As PrecedenceTypes

	Public Sub New(
			ByVal value As String,
			ByVal operatorType As OperatorTypes,
			ByVal valueSetByType As MIDEVIOValueSetBy,
			ByVal precedenceType As PrecedenceTypes,
			ByVal sourceDescription As String)
		m_value = value
		m_operatorType = operatorType
		m_valueSetByType = valueSetByType
		m_precedenceType = precedenceType
		m_sourceDescription = sourceDescription
	End Sub

	''' <summary>
	''' Builds a new instance from the same five fields. Nothing can change them after construction,
	''' so the copy and the original can sit in different lists without either affecting the other.
	''' </summary>
	Public Function Copy() As AttributeValue
		Return New AttributeValue(m_value, m_operatorType, m_valueSetByType, m_precedenceType, m_sourceDescription)
	End Function

	Public ReadOnly Property OperatorType As OperatorTypes Implements Interfaces.Attributer.IAttributeValue.OperatorType
		Get
			Return m_operatorType
		End Get
	End Property
	Public ReadOnly Property PrecedenceType As PrecedenceTypes Implements Interfaces.Attributer.IAttributeValue.PrecedenceType
		Get
			Return m_precedenceType
		End Get
	End Property
	Public ReadOnly Property SourceDescription As String Implements Interfaces.Attributer.IAttributeValue.SourceDescription
		Get
			Return m_sourceDescription
		End Get
	End Property
	Public ReadOnly Property Value As String Implements Interfaces.Attributer.IAttributeValue.Value
		Get
			Return m_value
		End Get
	End Property

	Public ReadOnly Property ValueSetByType As MIDEVIOValueSetBy
		Get
			Return m_valueSetByType
		End Get
	End Property

End Class
