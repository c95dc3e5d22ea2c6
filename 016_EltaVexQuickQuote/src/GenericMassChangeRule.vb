' Immutable rule pairing a source generic name and type with a target name and type, exposed
' read-only through IGenericMassChangeRule. It holds the mapping only and applies nothing itself.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class GenericMassChangeRule
	Implements IGenericMassChangeRule

	Private m_fromGenericName As String
	Private m_toGenericName As String
	Private m_fromGenericType As String
	Private m_toGenericType As String

	''' <summary>
	''' All four parameters are Strings, ordered from-name, to-name, from-type, to-type rather than
	''' grouped by direction. A positional call that pairs each name with its type therefore
	''' compiles but stores the values under the wrong properties.
	''' </summary>
	Public Sub New(ByVal fromGenericName As String, _
				   ByVal toGenericName As String, _
				   ByVal fromGenericType As String, _
				   ByVal toGenericType As String)
		m_fromGenericName = fromGenericName
		m_toGenericName = toGenericName
		m_fromGenericType = fromGenericType
		m_toGenericType = toGenericType
	End Sub

	Public ReadOnly Property FromGenericName As String Implements IGenericMassChangeRule.FromGenericName
		Get
			Return m_fromGenericName
		End Get
	End Property

	Public ReadOnly Property ToGenericName As String Implements IGenericMassChangeRule.ToGenericName
		Get
			Return m_toGenericName
		End Get
	End Property

	Public ReadOnly Property FromGenericType As String Implements IGenericMassChangeRule.FromGenericType
		Get
			Return m_fromGenericType
		End Get
	End Property

	Public ReadOnly Property ToGenericType As String Implements IGenericMassChangeRule.ToGenericType
		Get
			Return m_toGenericType
		End Get
	End Property
End Class
