Namespace RulesProcessing
	Public NotInheritable Class RULES_DotP
		Public Sub New()
		End Sub
		Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Runs a rule using a line item.
		''' </summary>
		Public Shared Function Run(lineitem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem, ruleCategory As String, key1 As String, key2 As String, key3 As String, key4 As String, key5 As String, oneMatch As Boolean, lowestValue As Boolean, ByRef valueList As List(Of RuleValueData)) As String

			Dim dm As EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager = lineitem.ProductCatalog.DataManager
			Dim hdrlist As List(Of EltaVex.QuickQuote.Interfaces.Model.IRuleHeader) = dm.GetRuleHeaders(ruleCategory, key1, key2, key3, key4, key5)
			Dim ruleData = New RuleDataLineItem(lineitem)

			Return Run(dm, ruleData, hdrlist, oneMatch, lowestValue, valueList)

		End Function

		Public Shared Function Run(dataManager As EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager, genericName As String, entityId As String, responseString As String, ruleCategory As String, key1 As String, key2 As String, key3 As String, key4 As String, key5 As String, oneMatch As Boolean, lowestValue As Boolean, ByRef valueList As List(Of RuleValueData)) As String

			Dim hdrlist As List(Of EltaVex.QuickQuote.Interfaces.Model.IRuleHeader) = dataManager.GetRuleHeaders(ruleCategory, key1, key2, key3, key4, key5)
			Dim ruleData = New RuleDataResponseString(genericName, entityId, responseString)
			Return Run(dataManager, ruleData, hdrlist, oneMatch, lowestValue, valueList)

		End Function

		''' <summary>
		''' ruleValues is ByRef, so a list created here reaches the caller.
		''' </summary>
		Private Shared Function Run(dataManager As EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager, ruleData As RuleDataBase, hdrList As List(Of EltaVex.QuickQuote.Interfaces.Model.IRuleHeader), oneMatch As Boolean, lowestValue As Boolean, ByRef ruleValues As List(Of RuleValueData)) As String

			' Inits

			' If value output list is nothing then create new
			If (ruleValues Is Nothing) Then
				ruleValues = New List(Of RuleValueData)
			End If
			Dim RuleDetailMatchList As List(Of EltaVex.QuickQuote.Interfaces.Model.IRuleDetail) = New List(Of EltaVex.QuickQuote.Interfaces.Model.IRuleDetail)
			Dim errStr = String.Empty


			'Get all the requested headers by code
			If hdrList IsNot Nothing AndAlso hdrList.Count > 0 Then

				' The match list is created once and never cleared between headers or details, so
				' each GetValues call re-resolves every detail matched so far, and errStr keeps
				' only the last call's result.
				For Each header In hdrList
					' Get details
					For Each detail In header.Rules

						' Check conditions, need to do this on each header
						CheckConditions(ruleData, detail, RuleDetailMatchList)

						If (RuleDetailMatchList.Count > 0) Then
							' Don't need to eval all matches just lowest by index
							If lowestValue Then
								' Keeps only the last detail appended by the depth-first walk in
								' CheckConditions.
								Dim _filterdetail = RuleDetailMatchList(RuleDetailMatchList.Count - 1)
								RuleDetailMatchList.Clear()
								RuleDetailMatchList.Add(_filterdetail)
							End If
						End If

						' Get values
						errStr = GetValues(dataManager, ruleData, RuleDetailMatchList, ruleValues)

						' Check one match
						If RuleDetailMatchList.Count > 0 Then
							' Exit For leaves the detail loop; the header loop is left below.
							If oneMatch Then
								Exit For
							End If
						End If

					Next ' Next detail

					If oneMatch AndAlso RuleDetailMatchList.Count > 0 Then
						Exit For
					End If

				Next ' Next header

			End If

			'We need to return results to the caller so we don't
			'lose info that can provide hints as to what is wrong with our code.

			Return errStr

		End Function

		''' <summary>
		''' Walks a detail and its children depth-first; children are examined only when their
		''' parent matches. Contains stops a detail reached again from being added twice. The
		''' returned string is always empty.
		''' </summary>
		Private Shared Function CheckConditions(ruleData As RuleDataBase, ruleDetail As EltaVex.QuickQuote.Interfaces.Model.IRuleDetail, matchedDetails As List(Of EltaVex.QuickQuote.Interfaces.Model.IRuleDetail)) As String

			Dim errStr = String.Empty

			Dim IsMatch As Boolean = ruleData.MatchesRuleCondition(ruleDetail)

			If IsMatch Then

				If Not matchedDetails.Contains(ruleDetail) Then
					matchedDetails.Add(ruleDetail)
				End If

				For Each _detail In ruleDetail.ChildRules
					CheckConditions(ruleData, _detail, matchedDetails)
				Next _detail

			End If

			Return errStr

		End Function


		Private Shared Function GetValues(dataManager As EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager, ruleData As RuleDataBase, values As List(Of EltaVex.QuickQuote.Interfaces.Model.IRuleDetail), ruleValues As List(Of RuleValueData)) As String

			' Set init value
			Dim errStr = String.Empty

			'We MUST return problems to the caller.  They need to know enough to figure out
			'what is wrong.

			Try

				' Go through rule values and constants for possible data
				For Each detail In values
					For Each value In detail.Values

						' Create new data class
						Dim RuleValueToProcess = New RuleValueData(detail, value)
						Dim _operatorType = value.OperatorType
						Dim _prefix = value.Prefix

						' There is one entry per operator type and prefix, with the prefix
						' compared case-insensitively. A later value with the same pair replaces
						' the earlier entry in place, so list order follows first appearance and
						' the last value wins.
						Dim _foundindex = ruleValues.FindIndex(Function(item) item.RuleValue.OperatorType = _operatorType AndAlso String.Equals(item.RuleValue.Prefix, _prefix, StringComparison.OrdinalIgnoreCase))

						If _foundindex <> -1 Then
							ruleValues(_foundindex) = RuleValueToProcess
						Else
							ruleValues.Add(RuleValueToProcess)
						End If

						' Process values based on type
						Dim sourceValue = value.Value
						Dim sourceAttribute As EltaVex.QuickQuote.Interfaces.Attributer.IAttribute = Nothing
						Dim valueErr = ProcessValues(dataManager, ruleData, value.TypeValue, sourceValue, sourceAttribute)
						If String.IsNullOrEmpty(errStr) Then
							errStr = valueErr
						End If

						' RuleValueToProcess is already in ruleValues, so these assignments update
						' that list entry.
						RuleValueToProcess.FinalValue = sourceValue
						RuleValueToProcess.SourceAttribute = sourceAttribute

					Next value
				Next detail

			Catch ex As Exception
				m_logger.Error(ex, "GetValues() failed: {0}")

				Throw
			End Try

			Return errStr

		End Function

		''' <summary>
		''' finalValue comes in as the rule's raw value and goes out resolved. Types other than the
		''' three handled here leave it unchanged, and only the formula path can return a non-empty
		''' result.
		''' </summary>
		Private Shared Function ProcessValues(dataManager As EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager, ruleData As RuleDataBase, valueType As EltaVex.QuickQuote.Interfaces.Model.RuleValueTypes, ByRef finalValue As String, ByRef sourceAttribute As EltaVex.QuickQuote.Interfaces.Attributer.IAttribute) As String

			'preset
			sourceAttribute = Nothing

			' Eval on type and process
			If valueType = EltaVex.QuickQuote.Interfaces.Model.RuleValueTypes.GetAttributeValueAndAssign OrElse valueType = EltaVex.QuickQuote.Interfaces.Model.RuleValueTypes.GetAttributeValue Then

				Dim attrValue = Trim(finalValue)
				GetAttrValue(ruleData, attrValue, finalValue, sourceAttribute)

			ElseIf valueType = EltaVex.QuickQuote.Interfaces.Model.RuleValueTypes.GetAttributeValueFromSubstringAndAssign Then

				' This will branch out on value
				EvalString(ruleData, Trim(finalValue), finalValue)

			ElseIf valueType = EltaVex.QuickQuote.Interfaces.Model.RuleValueTypes.GetAttributeValueFromFormulaAndAssign Then

				'--------------------------------------------------------------------------
				' Get a pointer to the attribute value string and the passed-in evaluation
				' string.  This is the start of the workflow to evaluate the expression
				' in the rule.
				'--------------------------------------------------------------------------
				Dim Result As String
				Dim _finalValue = String.Empty
				Dim _numericValue As Double = 0
				Result = EVALEXPR_DotP.Run(dataManager, ruleData, "rules", finalValue, _finalValue, _numericValue)

				' A result starting with "ERROR" blanks the value and is passed up as the error
				' string.
				If Not String.IsNullOrEmpty(Result) AndAlso Result.StartsWith("ERROR", StringComparison.OrdinalIgnoreCase) Then
					finalValue = String.Empty
					Return Result
				End If

				finalValue = _finalValue

			End If

			Return String.Empty

		End Function

		Private Shared Sub GetAttrValue(ruleData As RuleDataBase, attributeName As String, ByRef attributeValue As String, ByRef sourceAttribute As EltaVex.QuickQuote.Interfaces.Attributer.IAttribute)
			ruleData.GetAttributeValue(attributeName, attributeValue, sourceAttribute)
		End Sub

		''' <summary>
		''' Expects substring(Name,Start,Length) with a 1-based Start, as in Mid. Any malformed or
		''' out-of-range input leaves output empty.
		''' </summary>
		Private Shared Sub EvalString(ruleData As RuleDataBase, expression As String, ByRef output As String)

			' Preset the function to return a default value.
			' Exit with it if there is any kind of error and not
			' a developement enviroment code assert breaking.
			output = String.Empty

			'-- Param check
			If String.IsNullOrWhiteSpace(expression) = True Then
				Return
			End If

			'--------------------------------------------------------------------------
			' An expression has the following format: 
			'    substring(AttributeName,StartPosition,Length)
			'--------------------------------------------------------------------------
			If expression.StartsWith("substring(", StringComparison.OrdinalIgnoreCase) = False Then
				Return
			End If

			' Parse out just the parameter string.
			expression = Mid(expression, 11, Len(expression) - 11)

			' Parse out the 3 parameters into an array.
			Dim [ParamArray]() As String = expression.Split(",".ToCharArray())
			' The Mid above drops the 10-character "substring(" and the last character, taken to
			' be ")": "substring(Color,2,3)" (20 chars) becomes "Color,2,3". A comma inside the
			' name gives more than three parts.
			If [ParamArray].Length <> 3 Then
				Return
			End If

			' Start position expected to be a number ALWAYS.
			If IsNumeric([ParamArray](1)) = False Then
				Return
			End If
			' Length expected to be a number as well.
			If IsNumeric([ParamArray](2)) = False Then
				Return
			End If
			' --> Is all numeric then and so we just continue
			Dim Name = [ParamArray](0)
			Dim Index = CInt([ParamArray](1))
			Dim Length As Integer = CInt([ParamArray](2))
			Dim Value = String.Empty

			' Check to see what value the attribute evaluates to on this line
			' item.
			ruleData.GetAttributeValue(Name, Value)

			' Leave with a blank if no value is found.
			If String.IsNullOrEmpty(Value) = True Then
				Return
			End If

			' Make sure the subString value is within the bounds of the original value.
			If Len(Value) < Index + Length - 1 Then
				' The requested part ends at Start + Length - 1. For "ABCDE", start 4 with length
				' 3 needs position 6, so output stays empty.
				Return
			End If

			' Perform the substring operation and return the requested part of
			' an attribute's string.
			output = Mid(Value, Index, Length)

		End Sub

	End Class

	''' <summary>
	''' Holds one rule value and the detail it came from. OperatorType is copied from the rule value
	''' at construction, and FinalValue stays empty until processing sets it.
	''' </summary>
	Public Class RuleValueData

		'Members
		Private m_ruleDetail As EltaVex.QuickQuote.Interfaces.Model.IRuleDetail
		Private m_ruleValue As EltaVex.QuickQuote.Interfaces.Model.IRuleValue

		'Initialize
		Friend Sub New(ruleDetail As EltaVex.QuickQuote.Interfaces.Model.IRuleDetail, ruleValue As EltaVex.QuickQuote.Interfaces.Model.IRuleValue)
			m_ruleDetail = ruleDetail
			m_ruleValue = ruleValue
			Me.OperatorType = ruleValue.OperatorType
			Me.FinalValue = String.Empty
		End Sub

		Public ReadOnly Property RuleDetail As EltaVex.QuickQuote.Interfaces.Model.IRuleDetail
			Get
				Return m_ruleDetail
			End Get
		End Property

		Public ReadOnly Property RuleValue As EltaVex.QuickQuote.Interfaces.Model.IRuleValue
			Get
				Return m_ruleValue
			End Get
		End Property

		'Properties
		Public Property FinalValue As String
		Public Property OperatorType As EltaVex.QuickQuote.Attributer.OperatorTypes
		Public Property SourceAttribute As EltaVex.QuickQuote.Interfaces.Attributer.IAttribute

	End Class

End Namespace
