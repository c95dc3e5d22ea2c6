' Evaluates the BOM rule headers for one rule code through RULES_DotP.Run, with neither one-match
' nor lowest-value filtering, and returns the first collected non-empty final value in
' mopcConstant.
Namespace RulesProcessing
	Public Class SUBRULES_DotP

		Public Shared Sub Run(lineitem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem, mipcRuleCd As String, mipbUpdateItem As Boolean, ByRef mopcConstant As String)
			Dim dm As EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager = lineitem.ProductCatalog.DataManager
			Dim errStr As String

			Dim valueList As List(Of RuleValueData) = New List(Of RuleValueData)
			errStr = RULES_DotP.Run(lineitem, "BOM", mipcRuleCd, "", "", "", "", False, False, valueList)

			' An ERROR result leaves mopcConstant unchanged.
			If Not String.IsNullOrEmpty(errStr) AndAlso errStr.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase) Then
				Return
			End If

			' With mipbUpdateItem True nothing is written back to mopcConstant.
			If Not mipbUpdateItem Then
				'Return first value
				Dim lrvd As RuleValueData = valueList.FirstOrDefault(Function(item) Not String.IsNullOrEmpty(item.FinalValue))
				If lrvd IsNot Nothing Then
					mopcConstant = lrvd.FinalValue
				End If
			End If

		End Sub


	End Class
End Namespace
