' Implements mass change of one attribute description across a set of quote line items. It lists
' the descriptions that can change, gathers the current "from" values and the offered "to" values,
' then applies a change and records a result on each attribute. Every per-line-item walk also
' recurses into MullSubLines when IsMull is set, so nested lines are handled like top-level ones.
' ChangeAll captures previous values first and then changes them, with the engine's
' MassChangeIsActive flag raised for the whole sequence. MassChangeResult and
' MassChangePreviousValue are stored on the attributes themselves, which is why ClearResults and
' ClearPreviousValues exist to reset them between runs.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model

''' <summary>
''' The interface members are declared Private, so callers reach them only through IMassChange. The
''' interface arguments are DirectCast to LineItem and MCAttribDescr, so any other implementation
''' passed in throws InvalidCastException.
''' </summary>
Friend Class MassChange2
	Implements IMassChange

	''' <summary>
	''' Each catch block logs context here and then uses a bare Throw, so the exception still
	''' reaches the caller with its stack trace.
	''' </summary>
	Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

	Friend Sub New()
		m_callerIsSummaryCheckingReport = False
	End Sub

	Private m_callerIsSummaryCheckingReport As Boolean
	''' <summary>
	''' When True, GetFromValuesFromLineItem offers no values from attributes that are hidden or
	''' that the catalog's special rules reject for the summary checking report.
	''' </summary>
	Public Property CallerIsSummaryCheckingReport As Boolean Implements IMassChange.CallerIsSummaryCheckingReport
		Get
			Return m_callerIsSummaryCheckingReport
		End Get
		Set
			m_callerIsSummaryCheckingReport = Value
		End Set
	End Property

	Public Function CreateMCAttributeDescription(ByVal catalog As ICatalog, ByVal description As String, ByVal attributeType As String) As IMassChangeAttributeDescription Implements IMassChange.CreateMCAttributeDescription
		Return New MCAttribDescr(catalog, description, attributeType)
	End Function

	''' <summary>
	''' Rebuilds the full list of changeable descriptions on every call and returns the first one
	''' whose description matches ignoring case, so "Color" finds "COLOR". Empty or missing input
	''' returns Nothing instead of throwing.
	''' </summary>
	Private Function GetAttributeToChange(ByVal catalog As ICatalog, ByVal lineitemsBeingChanged As List(Of ILineItem), ByVal attrDesc As String) As IMassChangeAttributeDescription Implements IMassChange.GetAttributeToChange
		If catalog Is Nothing OrElse lineitemsBeingChanged Is Nothing OrElse lineitemsBeingChanged.Count = 0 OrElse String.IsNullOrWhiteSpace(attrDesc) Then
			Return Nothing
		Else
			Try
				For Each attr In GetAttributesThatCanChange(catalog, lineitemsBeingChanged)
					If String.Equals(attr.AttributeDescription, attrDesc, StringComparison.OrdinalIgnoreCase) Then
						Return attr
					End If
				Next

				Return Nothing

			Catch ex As Exception
				m_logger.ErrorException($"catalogId={catalog.CatalogConfig.CatalogID}, catalogName={catalog.CatalogConfig.CatalogName}, attrDesc={attrDesc}", ex)
				Throw
			End Try
		End If
	End Function

	''' <summary>
	''' Reads the catalog's description list and keeps a description only if at least one line item,
	''' or one of its sub lines, has a matching attribute that is visible and not excluded. Missing
	''' or empty input gives an empty collection, not Nothing.
	''' </summary>
	Private Function GetAttributesThatCanChange(ByVal catalog As ICatalog, ByVal lineitemsBeingChanged As List(Of ILineItem)) As IMassChangeAttributeDescriptionCollection Implements IMassChange.GetAttributesThatCanChange
		Dim attrDescriptions As New MCAttribDescrCollection

		If catalog IsNot Nothing AndAlso lineitemsBeingChanged IsNot Nothing AndAlso lineitemsBeingChanged.Count > 0 Then
			Try
				' Using disposes the reader even when an exception leaves the loop.
				Using descriptionList As IMassChangeAttributeDescriptionList = catalog.GetMCAttributeDescriptionList()
					While descriptionList.Read()
						Dim changeAttr As MCAttribDescr
						Dim attrDesc As String = descriptionList.AttributeDescription
						changeAttr = New MCAttribDescr(catalog, attrDesc, descriptionList.AttributeType)
						' AndAlso short-circuits, so a duplicate description keeps its first entry
						' and skips the validity walk over the line items.
						If Not attrDescriptions.ContainsKey(attrDesc) AndAlso AttributeToChangeIsValid(lineitemsBeingChanged, changeAttr) Then
							attrDescriptions.Add(changeAttr)
						End If
					End While
				End Using

			Catch ex As Exception
				m_logger.ErrorException(String.Format("catalogId={0}, catalogName={1}", catalog.CatalogConfig.CatalogID, catalog.CatalogConfig.CatalogName), ex)
				Throw
			End Try
		End If

		Return attrDescriptions
	End Function

#Region "Get Attribute From Values"

	''' <summary>
	''' The list always starts with the localized "Any" entry, which AttemptAttributeUpdate treats
	''' as matching every current value. The remaining entries follow in order of discovery:
	''' attribute names form the outer loop and line items the inner loop.
	''' </summary>
	Private Function GetFromValues(ByVal lineitemsBeingChanged As List(Of ILineItem), ByVal attributeToChange As IMassChangeAttributeDescription) As List(Of String) Implements IMassChange.GetFromValues
		Dim fromValues As New List(Of String)
		fromValues.Add(My.Resources.I18nMassChange2.Any)
		Dim changeAttr As MCAttribDescr = DirectCast(attributeToChange, MCAttribDescr)
		For Each attrName As String In changeAttr.GetAttributeNames
			' The For Each control variable is typed LineItem, so each ILineItem element is cast
			' implicitly.
			For Each li As LineItem In lineitemsBeingChanged
				GetFromValuesFromLineItem(li, attrName, fromValues)
			Next
		Next
		Return fromValues
	End Function

	Private Sub GetFromValuesFromLineItem(ByVal lineitem As LineItem, ByVal attrName As String, ByVal attrFromValues As List(Of String))
		On Error GoTo ErrorHandler
		Dim attr As AttributeBase = Nothing
		If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attr) Then
			Dim fromValue As String = String.Empty
			Dim addThisOne As Boolean = True
			Dim catalog As ICatalog = lineitem.ProductCatalog
			If Me.m_callerIsSummaryCheckingReport Then
				If Not catalog.SpecialRules.IsAttributeValidForSummaryCheckingReport(attr) OrElse Not attr.IsVisible Then
					addThisOne = False
				End If
			End If
			If addThisOne Then
				If Not String.IsNullOrEmpty(attr.Value) Then
					Select Case attr.AttributeTypeValue
						' For these types the raw Value is what the user sees. Every other type
						' goes through SpecialFromValueString, which returns text only for the
						' "generic" attribute. A Checkbox attribute, for example, therefore adds
						' nothing to the list.
						Case AttributeTypeValues.SelectList, AttributeTypeValues.NumberOnly, AttributeTypeValues.PositiveNumber, AttributeTypeValues.MultiPick, AttributeTypeValues.TextWithDefaultValue
							fromValue = attr.Value
						Case Else
							fromValue = SpecialFromValueString(lineitem, attr)
					End Select
				End If
				' List.Contains uses ordinal, case-sensitive equality, so "Red" and "RED" from two
				' lines both appear.
				If Not String.IsNullOrEmpty(fromValue) AndAlso Not attrFromValues.Contains(fromValue) Then
					attrFromValues.Add(fromValue)
				End If
			End If
		End If
		' Sub lines are searched even when the parent line lacks the attribute.
		If lineitem.IsMull Then
			For Each li In lineitem.MullSubLines
				GetFromValuesFromLineItem(li, attrName, attrFromValues)
			Next
		End If
		Exit Sub

' Unstructured error handling: when HuntERR31 asks to stop, Resume re-runs the statement that
' failed; otherwise the error and its arguments go to ErrorIn.
ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then
			Resume
		End If
		HuntERR31.HuntERR31.ErrorIn("MassChange2.GetAttributeFromValueFromLineItem(lineitem,attrName,attrFromValues)",
									New Object() {lineitem, attrName, attrFromValues}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
	End Sub

#End Region

	''' <summary>
	''' A Nothing line item is ignored. Otherwise results are reset on the line and on all of its
	''' sub lines.
	''' </summary>
	Private Sub ClearResults(ByVal lineitemBeingChanged As ILineItem) Implements IMassChange.ClearResults
		If lineitemBeingChanged Is Nothing Then
			Return
		End If
		Try
			ClearResultsFromLineItem(DirectCast(lineitemBeingChanged, LineItem))

		Catch ex As Exception
			m_logger.ErrorException(String.Empty, ex)
			Throw
		End Try
	End Sub

	''' <summary>
	''' Nothing and empty lists are both ignored.
	''' </summary>
	Private Sub ClearResults(ByVal lineitemsBeingChanged As List(Of ILineItem)) Implements IMassChange.ClearResults
		If lineitemsBeingChanged IsNot Nothing Then
			If lineitemsBeingChanged.Count = 0 Then
				Return
			End If
			Try
				For Each li As LineItem In lineitemsBeingChanged
					ClearResultsFromLineItem(li)
				Next

			Catch ex As Exception
				m_logger.ErrorException(String.Empty, ex)
				Throw
			End Try
		End If
	End Sub

	''' <summary>
	''' Only public attributes are reset to NotApplicable; non-public attributes keep whatever
	''' result they had.
	''' </summary>
	Private Sub ClearResultsFromLineItem(ByVal lineitem As LineItem)
		If lineitem.MIDEVIOAttributes IsNot Nothing Then
			For Each attr As AttributeBase In lineitem.MIDEVIOAttributes
				If attr.IsPublic Then
					attr.MassChangeResult = MassChangeResultTypes.NotApplicable
				End If
			Next
		End If
		If lineitem.IsMull Then
			For Each li In lineitem.MullSubLines
				ClearResultsFromLineItem(li)
			Next
		End If
	End Sub

	Private Sub ClearPreviousValues(ByVal lineitemsBeingChanged As List(Of ILineItem)) Implements IMassChange.ClearPreviousValues
		Try
			For Each li As LineItem In lineitemsBeingChanged
				ClearPreviousValuesFromLineItem(li)
			Next

		Catch ex As Exception
			m_logger.ErrorException(String.Empty, ex)
			Throw
		End Try
	End Sub

	''' <summary>
	''' Blanks MassChangePreviousValue on public attributes, recursing into sub lines, so that
	''' values from an earlier run are not shown after the next capture.
	''' </summary>
	Private Sub ClearPreviousValuesFromLineItem(ByVal lineitem As LineItem)
		If lineitem.MIDEVIOAttributes IsNot Nothing Then
			For Each attr As AttributeBase In lineitem.MIDEVIOAttributes
				If attr.IsPublic Then
					attr.MassChangePreviousValue = String.Empty
				End If
			Next
		End If
		If lineitem.IsMull Then
			For Each li In lineitem.MullSubLines
				ClearPreviousValuesFromLineItem(li)
			Next
		End If
	End Sub

	''' <summary>
	''' A blank from or to value makes the call a silent no-op, with no results set.
	''' </summary>
	Private Sub ChangeAll(ByVal lineitem As ILineItem, ByVal attributeToChange As IMassChangeAttributeDescription, ByVal fromValue As String, ByVal toValue As String) Implements IMassChange.ChangeAll
		If lineitem Is Nothing OrElse attributeToChange Is Nothing OrElse String.IsNullOrWhiteSpace(fromValue) OrElse String.IsNullOrWhiteSpace(toValue) Then
			Return
		End If
		Try
			' The flag is raised before capture and lowered in Finally, so it is cleared even when
			' the change throws.
			AttributerProperty.AttributerEngine.MassChangeIsActive = True
			Dim mcAttr As MCAttribDescr = DirectCast(attributeToChange, MCAttribDescr)
			Dim li As LineItem = DirectCast(lineitem, LineItem)
			' Previous values must be recorded before the change. For multi-pick descriptions,
			' capturing can also add a missing attribute set to "NO", which the change step
			' then finds in MIDEVIOAttributes.
			CaptureCurrentAttributeValues(li, mcAttr)
			ChangeLineItem(li, mcAttr, fromValue, toValue)

		Catch ex As Exception
			' The log line identifies the line item, description and both values before the
			' exception is rethrown.
			m_logger.ErrorException(String.Format("lineItemId={0}, attributeToChange={1}, fromValue={2}, toValue={3}",
												  lineitem.LineItemID, attributeToChange.AttributeDescription, fromValue, toValue), ex)
			Throw

		Finally
			AttributerProperty.AttributerEngine.MassChangeIsActive = False
		End Try
	End Sub

	''' <summary>
	''' Updates only this line's own attributes. For a Mull line it then re-checks the parent,
	''' recomputes the sub lines' formula string and re-checks each sub line, in that order.
	''' </summary>
	Private Sub ChangeLineItem(ByVal lineitem As LineItem, ByVal attributeToChange As MCAttribDescr, ByVal fromValue As String, ByVal toValue As String)
		Dim attr As AttributeBase
		For Each attrName As String In attributeToChange.GetAttributeNames
			attr = Nothing
			If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attr) Then
				AttemptAttributeUpdate(attr, attributeToChange, fromValue, toValue)
			Else
				' A name that is missing from the collection is handled as a possible composite
				' multi-pick name, which only acts when the target is "yes".
				AttemptMultiPickAttributeUpdate(lineitem, attrName, toValue)
			End If
		Next
		If lineitem.IsMull Then
			lineitem.CheckAllAttributes()
			lineitem.MullSubLines.SetCFormulaStr()
			For Each li In lineitem.MullSubLines
				li.CheckAllAttributes(True)
			Next
		End If
	End Sub

	''' <summary>
	''' Turns the value the user picked into the value to store. For "X" attributes the user picks a
	''' generic type: with current generic G1 and picked type T2, a rule from G1 whose ToGenericType
	''' is T2 yields that rule's ToGenericName.
	''' </summary>
	Private Function GetNewAttributeValue(ByVal attr As AttributeBase, ByVal proposedValue As String) As String
		Dim attrValue As String
		Select Case attr.AttributeType
			Case "X"
				attrValue = String.Empty
				For Each rule In attr.ParentLineItem.ProductCatalog.GetGenericMassChangeRules
					If String.Equals(rule.FromGenericName, attr.ParentLineItem.GenericItemID, StringComparison.OrdinalIgnoreCase) AndAlso
							String.Equals(proposedValue, rule.ToGenericType, StringComparison.OrdinalIgnoreCase) Then
						attrValue = rule.ToGenericName
						Exit For
					End If
				Next
				' Just in case. This is usually caught before it gets to here.
				If String.IsNullOrEmpty(attrValue) Then
					attrValue = attr.ParentLineItem.GenericItemID
				End If
				Exit Select
			Case Else
				attrValue = proposedValue
				' To-values for these types are option display settings, so a pick such as "Large"
				' is mapped back to the option's SetCode.
				If attr.AttributeTypeValue = AttributeTypeValues.SelectList OrElse attr.AttributeTypeValue = AttributeTypeValues.TextWithDefaultValue Then
					Dim opt As MIDEVIOOption = attr.Options.FindOptionBySetting(proposedValue)
					If opt IsNot Nothing Then
						attrValue = opt.SetCode
					End If
				End If

				Dim catalog As ICatalog = attr.ParentLineItem.ProductCatalog
				' The catalog may rewrite the candidate using the attribute name and its current
				' response string. An empty result falls back to the raw proposed value, not to
				' the SetCode.
				attrValue = catalog.GetMCTransformedAttributeValue(attr.Name, attr.ResponseStringValue, attrValue)
				If String.IsNullOrEmpty(attrValue) Then
					attrValue = proposedValue
				End If
		End Select
		Return attrValue
	End Function

#Region "Get Attribute To Values"


	''' <summary>
	''' Missing input gives an empty list. Unlike the from-values, no "Any" entry is added, and
	''' values are merged across lines in first-seen order.
	''' </summary>
	Private Function GetToValues(ByVal lineitemsBeingChanged As List(Of ILineItem), ByVal attributeToChange As IMassChangeAttributeDescription) As List(Of String) Implements IMassChange.GetToValues
		Dim toValues As New List(Of String)

		If lineitemsBeingChanged IsNot Nothing AndAlso attributeToChange IsNot Nothing Then
			Try
				Dim changeAttr As MCAttribDescr = DirectCast(attributeToChange, MCAttribDescr)
				For Each li In lineitemsBeingChanged
					GetToValuesFromLineItem(DirectCast(li, LineItem), changeAttr, toValues)
				Next

			Catch ex As Exception
				m_logger.ErrorException("attributeToChange=" & attributeToChange.AttributeDescription, ex)
				Throw
			End Try
		End If

		Return toValues
	End Function

	Private Sub GetToValuesFromLineItem(ByVal lineitem As LineItem, ByVal attributeToChange As MCAttribDescr, ByVal toValueList As List(Of String))
		Dim attr As AttributeBase
		For Each attrName As String In attributeToChange.GetAttributeNames
			attr = Nothing
			If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attr) Then
				Select Case attr.AttributeTypeValue
					' Only enabled options of visible, non-excluded attributes are offered, using
					' their display Setting, which GetNewAttributeValue later maps to a SetCode.
					Case AttributeTypeValues.SelectList, AttributeTypeValues.TextWithDefaultValue
						If attr.IsVisible AndAlso Not attr.IsExcluded Then
							For Each option1 As MIDEVIOOption In attr.Options.EnabledOptions
								If Not toValueList.Contains(option1.Setting) Then
									toValueList.Add(option1.Setting)
								End If
							Next
						End If
					Case AttributeTypeValues.Checkbox
						If Not toValueList.Contains("Yes") Then
							toValueList.Add("Yes")
						End If
						If Not toValueList.Contains("No") Then
							toValueList.Add("No")
						End If
					Case AttributeTypeValues.Special
						For Each val As String In SpecialToValues(lineitem, attr)
							If Not toValueList.Contains(val) Then
								toValueList.Add(val)
							End If
						Next
					' Expression-based and all remaining types offer no to-values.
					Case AttributeTypeValues.ExpressionWithSelectListOptions
					Case Else
				End Select
				' A name found directly is never also treated as a composite multi-pick name.
				Continue For
			End If
			Dim attrName1 As String = Nothing
			Dim attrName2 As String = Nothing
			' A composite name offers Yes/No only when its first part is a MultiPick attribute
			' that has an option keyed by the second part.
			If StringFunctions.TrySplitMultiPickAttributeName(attrName, attrName1, attrName2) Then
				If lineitem.MIDEVIOAttributes.TryGetValue(attrName1, attr) AndAlso attr.AttributeTypeValue = AttributeTypeValues.MultiPick AndAlso attr.Options.ContainsKey(attrName2) Then
					If Not toValueList.Contains("Yes") Then
						toValueList.Add("Yes")
					End If
					If Not toValueList.Contains("No") Then
						toValueList.Add("No")
					End If
				End If
			End If
		Next
		If lineitem.IsMull Then
			For Each li In lineitem.MullSubLines
				GetToValuesFromLineItem(li, attributeToChange, toValueList)
			Next
		End If
	End Sub

#End Region

#Region "Attribute Updating"

	''' <summary>
	''' Decides whether this attribute's current value matches the chosen from-value and, if so,
	''' writes the new value. When it does not match, nothing is written and the result only reports
	''' whether the attribute already holds the target.
	''' </summary>
	Private Sub AttemptAttributeUpdate(ByVal attr As AttributeBase, ByVal attributeToChange As MCAttribDescr, ByVal fromValue As String, ByVal toValue As String)
		' Attributes that do not allow mass change are marked NotApplicable and left untouched.
		If attr.MassChangeIsPermitted = False Then
			attr.MassChangeResult = MassChangeResultTypes.NotApplicable
			Return
		End If

		Dim IsSameFromValue As Boolean = False
		' Matching ignores case. For example, from "Red" matches a Value of "red", and "Any"
		' matches every value. Special attributes are compared through their generic type rather
		' than through Value.
		If String.IsNullOrEmpty(fromValue) Then
			IsSameFromValue = True

		ElseIf String.Equals(fromValue, My.Resources.I18nMassChange2.Any, StringComparison.OrdinalIgnoreCase) Then
			IsSameFromValue = True

		ElseIf attr.AttributeTypeValue <> AttributeTypeValues.Special AndAlso String.Equals(fromValue, attr.Value, StringComparison.OrdinalIgnoreCase) Then
			IsSameFromValue = True

		ElseIf attr.AttributeTypeValue = AttributeTypeValues.Special AndAlso String.Equals(fromValue, SpecialFromValueString(attr.ParentLineItem, attr), StringComparison.OrdinalIgnoreCase) Then
			IsSameFromValue = True
		End If

		If IsSameFromValue Then
			Dim newValue As String = GetNewAttributeValue(attr, toValue)
			UpdateThisAttribute(attr, attributeToChange, newValue, toValue)
			' The whole line is re-checked only after a reported change, because one attribute's
			' new value can affect the others.
			If attr.MassChangeResult = MassChangeResultTypes.Changed Then
				attr.ParentLineItem.CheckAllAttributes()
			End If
			Return
		End If

		' Example: changing "Red" to "Blue" on an attribute that already holds "Blue" reports
		' Changed; one that holds "Green" reports DifferentThanExpected.
		Select Case attr.AttributeType
			Case "X"
				' toValue is already the Generic Name that the user selected.
				If String.Equals(SpecialFromValueString(attr.ParentLineItem, attr), toValue, StringComparison.OrdinalIgnoreCase) Then
					attr.MassChangeResult = MassChangeResultTypes.Changed
				Else
					attr.MassChangeResult = MassChangeResultTypes.DifferentThanExpected
				End If

			Case Else
				If String.Equals(attr.Value, toValue, StringComparison.OrdinalIgnoreCase) Then
					attr.MassChangeResult = MassChangeResultTypes.Changed
				Else
					attr.MassChangeResult = MassChangeResultTypes.DifferentThanExpected
				End If
		End Select
	End Sub

	''' <summary>
	''' Handles a composite multi-pick name when the target is "yes". If the parent attribute is
	''' MultiPick and its option named by the second part is enabled, the option's SetCode is
	''' written. Any other target leaves the line unchanged and sets no result.
	''' </summary>
	Private Sub AttemptMultiPickAttributeUpdate(ByVal lineitem As LineItem, ByVal attrName As String, ByVal toValue As String)
		If String.Equals(toValue, "yes", StringComparison.OrdinalIgnoreCase) Then
			Dim attrName1 As String = Nothing
			Dim attrName2 As String = Nothing
			If StringFunctions.TrySplitMultiPickAttributeName(attrName, attrName1, attrName2) Then
				Dim attr1 As AttributeBase = Nothing
				If lineitem.MIDEVIOAttributes.TryGetValue(attrName1, attr1) AndAlso attr1.AttributeTypeValue = AttributeTypeValues.MultiPick Then
					Dim opt As MIDEVIOOption = attr1.Options(attrName2)
					If opt IsNot Nothing AndAlso opt.IsEnabled Then
						Dim attr2 As AttributeBase = Nothing
						If lineitem.MIDEVIOAttributes.TryGetValue(attrName1, attr2) Then
							attr2.SetValue(opt.SetCode, OperatorTypes.equals, MIDEVIOValueSetBy.CAI, PrecedenceTypes.Normal, String.Empty)
						End If
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Writes newValue according to the attribute type and sets the result, then validates the
	''' attribute and rolls back if it is invalid. userSelectedToValue is the user's original pick
	''' and is passed only to the catalog's special rules.
	''' </summary>
	Private Sub UpdateThisAttribute(ByVal attr As AttributeBase, ByVal attributeToChange As MCAttribDescr, ByVal newValue As String, ByVal userSelectedToValue As String)
		Dim catalog As ICatalog = attr.ParentLineItem.ProductCatalog
		' Kept so that an invalid result can be restored below.
		Dim originalValue As String = attr.Value
		' Excluded, disabled or rule-disabled attributes are never written. They count as Changed
		' only if they already hold newValue.
		If attr.IsExcluded OrElse attr.Operand = OperatorTypes.disable OrElse catalog.SpecialRules.AttributeIsDisabled(attr) Then
			If attr.Value = newValue Then
				attr.MassChangeResult = MassChangeResultTypes.Changed
			Else
				attr.MassChangeResult = MassChangeResultTypes.DidNotChange
			End If
		Else
			Select Case attr.AttributeTypeValue
				Case AttributeTypeValues.SelectList, AttributeTypeValues.TextWithDefaultValue
					' The option must exist and be enabled; otherwise the attribute keeps its
					' value and reports DidNotChange.
					Dim opt As MIDEVIOOption = attr.Options(newValue)
					If opt IsNot Nothing AndAlso opt.IsEnabled Then
						attr.SetValue(opt.SetCode, OperatorTypes.equals, MIDEVIOValueSetBy.CAI, PrecedenceTypes.Normal, String.Empty)
						attr.MassChangeResult = MassChangeResultTypes.Changed
					Else
						attr.MassChangeResult = MassChangeResultTypes.DidNotChange
					End If
				' Numbers are written without parsing here; CheckAttribute below decides whether
				' the value is accepted.
				Case AttributeTypeValues.NumberOnly, AttributeTypeValues.PositiveNumber
					attr.SetValue(newValue, OperatorTypes.equals, MIDEVIOValueSetBy.CAI, PrecedenceTypes.Normal, String.Empty)
					attr.MassChangeResult = MassChangeResultTypes.Changed
				' Only the attribute named "Generic" is handled; other Special attributes get no
				' write and no new result here.
				Case AttributeTypeValues.Special
					If String.Equals(attr.Name, "Generic", StringComparison.OrdinalIgnoreCase) Then
						' This will check to see if the Generic Item was already changed from another mass change
						If String.Equals(attr.ParentLineItem.GenericItemID, newValue, StringComparison.OrdinalIgnoreCase) Then
							attr.MassChangeResult = MassChangeResultTypes.Changed
						Else
							Dim attrLineItem As LineItem = attr.ParentLineItem
							' ChangeGeneric swaps the line's generic item, and the catalog's
							' special rules then run for this line using the description and the
							' user's picked type.
							attrLineItem.ChangeGeneric(newValue)
							' Special Mass Change Rules
							catalog.SpecialRules.MassChangeSpecialRules(attrLineItem, attrLineItem, attributeToChange.AttributeDescription, SpecialFromValueString(attrLineItem, attr), userSelectedToValue)
							' After the ChangeGeneric the collections have changed. The above attr may not be valid anymore so let's get another copy...
							If attrLineItem.MIDEVIOAttributes.TryGetValue(attr.Name, attr) Then
								attr.MassChangeResult = MassChangeResultTypes.Changed
							Else
								' Returning here skips validation and leaves no result on the
								' replacement attribute.
								Return
							End If
						End If
					End If
			End Select
			' Runs for every unlocked attribute, so a value that fails validation overrides an
			' earlier Changed with DidNotChange after the original value is restored.
			attr.CheckAttribute()
			If Not attr.IsValid Then
				attr.SetValue(originalValue, OperatorTypes.equals, MIDEVIOValueSetBy.CAI, PrecedenceTypes.Normal, String.Empty)
				attr.MassChangeResult = MassChangeResultTypes.DidNotChange
			End If

			' Checkbox types match no case above, so only this block writes them: to the parent
			' multi-pick attribute named by the first part of the split name, provided the option
			' named by the second part is enabled.
			If (attr.AttributeTypeValue = AttributeTypeValues.Checkbox) Then
				Dim attrName1 As String = Nothing
				Dim attrName2 As String = Nothing
				Dim multiAttr As AttributeBase = Nothing
				If StringFunctions.TrySplitMultiPickAttributeName(attr.Name, attrName1, attrName2) Then
					multiAttr = attr.ParentLineItem.MIDEVIOAttributes(attrName1)
				End If
				' A checkbox whose name cannot be split is reported NotApplicable.
				If (multiAttr Is Nothing) Then
					attr.MassChangeResult = MassChangeResultTypes.NotApplicable
				ElseIf (Not String.IsNullOrEmpty(attrName2)) Then
					Dim opt As MIDEVIOOption = multiAttr.Options(attrName2)
					If opt IsNot Nothing AndAlso opt.IsEnabled Then
						multiAttr.SetValue(newValue, OperatorTypes.equals, MIDEVIOValueSetBy.CAI, PrecedenceTypes.Normal, String.Empty)
						attr.MassChangeResult = MassChangeResultTypes.Changed
					Else
						attr.MassChangeResult = MassChangeResultTypes.DidNotChange
					End If
				End If
			End If

		End If
	End Sub

#End Region

#Region "Capturing Attribute Values Before Changing"

	''' <summary>
	''' Interface entry point; casts to the concrete types and delegates.
	''' </summary>
	Private Sub CaptureCurrentAttributeValues(ByVal lineitem As ILineItem, ByVal attributeToChange As IMassChangeAttributeDescription) Implements IMassChange.CaptureCurrentAttributeValues
		CaptureCurrentAttributeValues(DirectCast(lineitem, LineItem), DirectCast(attributeToChange, MCAttribDescr))
	End Sub

	Private Sub CaptureCurrentAttributeValues(ByVal lineitem As LineItem, ByVal attributeToChange As MCAttribDescr)
		CaptureCurrentAttributeValuesFromLineItem(lineitem, attributeToChange)
	End Sub

	''' <summary>
	''' Records each attribute's value before the change: the generic type for "X" attributes, "n/a"
	''' for blank or whitespace-only values, and the raw Value otherwise.
	''' </summary>
	Private Sub CaptureCurrentAttributeValuesFromLineItem(ByVal lineitem As LineItem, ByVal attributeToChange As MCAttribDescr)
		Dim attr As AttributeBase = Nothing
		For Each attrName As String In attributeToChange.GetAttributeNames
			If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attr) Then
				If Not String.IsNullOrEmpty(Trim(attr.Value)) Then
					Select Case attr.AttributeType
						Case "X"
							attr.MassChangePreviousValue = SpecialFromValueString(lineitem, attr)
						Case Else
							attr.MassChangePreviousValue = attr.Value
					End Select
				Else
					attr.MassChangePreviousValue = "n/a"
				End If
			ElseIf attributeToChange.AttributeTypeValue = AttributeTypeValues.MultiPick Then
				' the attr may or may not be in the ePricer attribute collection but in ePricer, 
				' the attribute is hidden if the value is "no", so ePricer doesn't get the attribute.
				lineitem.SetAttribute(attrName, AttributeTypeValues.ComboBox, "NO", OperatorTypes.equals, MIDEVIOValueSetBy.CAI, PrecedenceTypes.Normal, String.Empty, False)
				If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attr) Then
					attr.MassChangePreviousValue = attr.Value
				End If
			End If
		Next
		If lineitem.IsMull Then
			For Each li In lineitem.MullSubLines
				CaptureCurrentAttributeValuesFromLineItem(li, attributeToChange)
			Next
		End If
	End Sub

#End Region

#Region "Special From"


	''' <summary>
	''' Determine what kind of conversion is happening.
	''' </summary>
	Private Function SpecialFromValueString(ByVal lineItem As LineItem, ByVal attr As AttributeBase) As String
		' Only the "generic" attribute has a value here. The first rule that names the line's
		' current generic on either side gives that side's type. With a rule G1 of type A to G2 of
		' type B, a line on G2 returns "B". Any other attribute, or a generic with no rule, gives
		' an empty string.
		Dim fromValueString As String = String.Empty
		Select Case True
			Case String.Equals(attr.Name, "generic", StringComparison.OrdinalIgnoreCase)
				For Each rule In lineItem.ProductCatalog.GetGenericMassChangeRules()
					If String.Equals(rule.FromGenericName, lineItem.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
						fromValueString = rule.FromGenericType
						Exit For
					ElseIf String.Equals(rule.ToGenericName, lineItem.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
						fromValueString = rule.ToGenericType
						Exit For
					End If
				Next

		End Select
		Return fromValueString
	End Function

	''' <summary>
	''' Collects both types of every rule that starts at the current generic. Rules from G1 (type A)
	''' to G2 (type B) and to G3 (type C) give B, A, C, so the current type A is also offered.
	''' </summary>
	Private Function SpecialToValues(ByVal lineItem As LineItem, ByVal attr As AttributeBase) As List(Of String)
		Dim toValueList As New List(Of String)
		Select Case True
			Case String.Equals(attr.Name, "generic", StringComparison.OrdinalIgnoreCase)
				For Each rule In lineItem.ProductCatalog.GetGenericMassChangeRules()
					If String.Equals(rule.FromGenericName, lineItem.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
						If Not toValueList.Contains(rule.ToGenericType) Then
							toValueList.Add(rule.ToGenericType)
						End If
						If Not toValueList.Contains(rule.FromGenericType) Then
							toValueList.Add(rule.FromGenericType)
						End If
					End If
				Next
		End Select

		Return toValueList
	End Function

#End Region

#Region "Determine if an Attribute is valid"

	''' <summary>
	''' True as soon as any attribute name is valid on any line item, so one matching line is enough
	''' to offer the description.
	''' </summary>
	Private Function AttributeToChangeIsValid(ByVal lineitemsBeingChanged As List(Of ILineItem), ByVal attributeToChange As MCAttribDescr) As Boolean
		For Each attrName In attributeToChange.GetAttributeNames
			For Each li In lineitemsBeingChanged
				If AttributeToChangeIsValidForLineItem(DirectCast(li, LineItem), attrName) Then
					Return True
				End If
			Next
		Next
		Return False
	End Function

	''' <summary>
	''' Looks up the exact name first and otherwise the parent attribute from a composite multi-pick
	''' name. The attribute must be visible and not excluded. Sub lines are searched only when this
	''' line fails the test.
	''' </summary>
	Private Function AttributeToChangeIsValidForLineItem(ByVal lineitem As LineItem, ByVal attributeName As String) As Boolean
		Dim attrName1 As String = Nothing
		Dim attrName2 As String = Nothing
		Dim attr As AttributeBase = Nothing
		If Not lineitem.MIDEVIOAttributes.TryGetValue(attributeName, attr) Then
			If StringFunctions.TrySplitMultiPickAttributeName(attributeName, attrName1, attrName2) Then
				attr = lineitem.MIDEVIOAttributes(attrName1)
			End If
		End If

		If attr IsNot Nothing AndAlso attr.IsVisible AndAlso attr.IsExcluded = False Then
			Return True
		End If

		If lineitem.IsMull Then
			For Each sublineitem In lineitem.MullSubLines
				If AttributeToChangeIsValidForLineItem(sublineitem, attributeName) Then
					Return True
				End If
			Next
		End If

		Return False
	End Function

#End Region


End Class
