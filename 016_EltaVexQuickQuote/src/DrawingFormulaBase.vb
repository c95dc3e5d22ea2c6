' Abstract base for drawing formulas; DotPBase.RunDrawingFormula builds a subclass from the line
' item and data manager, then returns the string its RunFormula produces.
#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

Public MustInherit Class DrawingFormulaBase

#Region " Protected Variables "

	Protected m_lineitem As Interfaces.Attributer.ILineItem
	Protected m_dataManager As DataManagerBase

#End Region

#Region " Public Methods "

	Public MustOverride Function RunFormula() As String

#End Region

#Region " Constructors "

	Protected Sub New(ByVal lineitem As Interfaces.Attributer.ILineItem,
					  ByVal dataManager As DataManagerBase)
		m_lineitem = lineitem
		m_dataManager = dataManager
	End Sub

#End Region

End Class
