' Immutable record that carries six values fixed at construction and returns each through a
' read-only ICfgSpr property. Nothing is validated, converted or derived, so whatever the caller
' passes, including Nothing, comes back unchanged.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class CfgSpr
	Implements ICfgSpr


	''' <summary>
	''' The size is held twice, as a Double in m_decSize and as a String in m_fracSize, and the
	''' class never checks that the two agree.
	''' </summary>
	Private m_cfgsprId As String, m_entityId As String, _
	   m_spacerType As String, m_decSize As Double, _
	   m_fracSize As String, m_entTypeConcat As String
	''' <summary>
	''' Arguments are stored by position, so callers must keep this order: identifier, entity,
	''' spacer type, decimal size, fraction size, then the concatenated value.
	''' </summary>
	Public Sub New(ByVal cfgsprId As String, ByVal entityId As String, ByVal spacerType As String, ByVal decSize As Double, ByVal fracSize As String, ByVal entTypeConcat As String)
		Me.m_cfgsprId = cfgsprId
		Me.m_entityId = entityId
		Me.m_spacerType = spacerType
		Me.m_decSize = decSize
		Me.m_fracSize = fracSize
		Me.m_entTypeConcat = entTypeConcat
	End Sub

	Public ReadOnly Property CfgSprId() As String Implements ICfgSpr.CfgSprId
		Get
			Return Me.m_cfgsprId
		End Get
	End Property

	Public ReadOnly Property DecSize() As Double Implements ICfgSpr.DecSize
		Get
			Return Me.m_decSize
		End Get
	End Property

	Public ReadOnly Property EntityId() As String Implements ICfgSpr.EntityId
		Get
			Return Me.m_entityId
		End Get
	End Property

	Public ReadOnly Property EntTypeConcat() As String Implements ICfgSpr.EntTypeConcat
		Get
			Return Me.m_entTypeConcat
		End Get
	End Property

	Public ReadOnly Property FracSize() As String Implements ICfgSpr.FracSize
		Get
			Return Me.m_fracSize
		End Get
	End Property

	Public ReadOnly Property SpacerType() As String Implements ICfgSpr.SpacerType
		Get
			Return Me.m_spacerType
		End Get
	End Property
End Class
