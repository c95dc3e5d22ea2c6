' Immutable reference row holding an identifier, a lookup key and two reference values, all
' Strings, exposed read-only through IGenRef.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class GenRef
	Implements IGenRef

	Private m_genrefId As String
	Private m_lookUp As String
	Private m_charRef As String
	''' <summary>
	''' Declared as String rather than a numeric type, so any parsing of this value is left to
	''' callers.
	''' </summary>
	Private m_decRef As String

	Public Sub New(ByVal genrefId As String, ByVal lookUp As String, ByVal charRef As String, ByVal decRef As String)
		m_genrefId = genrefId
		m_lookUp = lookUp
		m_charRef = charRef
		m_decRef = decRef
	End Sub

	Public ReadOnly Property CharRef As String Implements IGenRef.CharRef
		Get
			Return Me.m_charRef
		End Get
	End Property

	Public ReadOnly Property DecRef As String Implements IGenRef.DecRef
		Get
			Return m_decRef
		End Get
	End Property

	Public ReadOnly Property GenRefID As String Implements IGenRef.GenRefID
		Get
			Return Me.m_genrefId
		End Get
	End Property

	Public ReadOnly Property LookUp As String Implements IGenRef.LookUp
		Get
			Return Me.m_lookUp
		End Get
	End Property
End Class
