' Describes an attribute by description text, type string and AttributeTypeValues value.
Namespace Interfaces.Attributer
	Public Interface IMassChangeAttributeDescription
		ReadOnly Property AttributeDescription As String
		ReadOnly Property AttributeType As String
		ReadOnly Property AttributeTypeValue As EltaVex.QuickQuote.Attributer.AttributeTypeValues
	End Interface
End Namespace
