' Immutable identifier, value and description triple exposed through ICodex. The constructor
' overwrites the String.Empty field defaults, so a Nothing argument makes the matching property
' return Nothing rather than an empty string.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class Codex
	Implements ICodex

	Private m_description As String = String.Empty
	Private m_identifier As String = String.Empty
	Private m_value As String = String.Empty

	''' <summary>
	''' The parameter order (identifier, value, description) differs from the declaration order of
	''' the fields.
	''' </summary>
	Public Sub New(ByVal identifier As String, ByVal value As String, ByVal description As String)
		m_identifier = identifier
		m_value = value
		m_description = description
	End Sub

	Public ReadOnly Property Description As String Implements ICodex.Description
		Get
			Return m_description
		End Get
	End Property

	Public ReadOnly Property Identifier As String Implements ICodex.Identifier
		Get
			Return m_identifier
		End Get
	End Property

	Public ReadOnly Property Value As String Implements ICodex.Value
		Get
			Return m_value
		End Get
	End Property
End Class
