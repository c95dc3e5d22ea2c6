' Runs one BOM rule code against a line item and returns its first non-empty value as text, a
' Double or an Integer. The numeric overloads call the String overload and convert its result,
' falling back to 0 when conversion fails. The String overload can first apply comma-separated
' attribute assignments to a clone of the line item.
Namespace RulesProcessing
	Public Class RULESFUNCT_DotP

		Public Shared Sub Run(lineItem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem, resStr As String, ruleCode As String, ByRef ruleResult As Integer)
			Dim dblResult As Double
			Dim strResult As String = Nothing

			Call Run(lineItem, resStr, ruleCode, strResult)

			dblResult = 0.0
			If ConversionFunctions.TryConvertValueToDecimalValue(strResult, dblResult) Then
				' CInt rounds halves to the even neighbour, so 2.5 gives 2 and 3.5 gives 4.
				ruleResult = CInt(dblResult)
			Else
				ruleResult = 0
			End If

		End Sub

		Public Shared Sub Run(lineItem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem, resStr As String, ruleCode As String, ByRef ruleResult As Double)
			Dim dblResult As Double
			Dim strResult As String = Nothing

			Call Run(lineItem, resStr, ruleCode, strResult)

			dblResult = 0.0
			If ConversionFunctions.TryConvertValueToDecimalValue(strResult, dblResult) Then
				ruleResult = dblResult
			Else
				ruleResult = 0.0
			End If
		End Sub

		Public Shared Sub Run(lineItem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem, resStr As String, ruleCode As String, ByRef ruleResult As String)
			Dim myLI As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem

			myLI = lineItem

			If Not String.IsNullOrEmpty(resStr) Then
				' Assignments go onto a clone so the caller's line item keeps its attributes;
				' pieces that AttrPrs cannot parse are skipped.
				myLI = lineItem.Clone
				Dim key As String = String.Empty
				Dim op As String = String.Empty
				Dim value As String = String.Empty
				Dim attr As EltaVex.QuickQuote.Interfaces.Attributer.IAttribute = Nothing
				For Each s As String In resStr.Split(","c)
					If Not String.IsNullOrEmpty(s) Then
						If ResponseStringFunctions.AttrPrs(s, key, op, value) Then
							' Apply
							myLI.SetAttribute(key, value, ConversionFunctions.GetOperatorType(op), EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy.Rule, EltaVex.QuickQuote.Attributer.PrecedenceTypes.Rules, "RULESFUNCT_DotP")
						End If
					End If
				Next
			End If

			Call SUBRULES_DotP.Run(myLI, ruleCode, False, ruleResult)

		End Sub

	End Class

End Namespace
