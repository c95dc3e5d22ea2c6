Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model
Imports NLog

''' <summary>
''' Represents a variable whose value may be set to any user-keyed value.
''' </summary>
Friend Class AskAttribute
	Inherits AttributeBase

	''' <summary>
	''' Standard logger instance.
	''' </summary>
	Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()


	''' <summary>
	''' Standard constructor used during cloning process.
	''' </summary>
	''' <param name="newParent">The <see cref="LineItem" /> instance that will contain the cloned item.</param>
	''' <param name="oldItem">The <see cref="AskAttribute" /> instance used as the source for cloning.</param>
	Protected Sub New(ByVal newParent As LineItem, ByVal oldItem As AskAttribute)
		MyBase.New(newParent, oldItem)

		m_formatAsDecimal = oldItem.m_formatAsDecimal
		m_doSizeFmtExactDecimalConversionCheck = oldItem.m_doSizeFmtExactDecimalConversionCheck
		m_doSizeDec2ExactDecimalConversionCheck = oldItem.m_doSizeDec2ExactDecimalConversionCheck
		m_doSizeDec4ExactDecimalConversionCheck = oldItem.m_doSizeDec4ExactDecimalConversionCheck
		m_doSizeFmt2FormattedFractionConversion = oldItem.m_doSizeFmt2FormattedFractionConversion
		m_doSizeFmtNegativeValueFormat = oldItem.m_doSizeFmtNegativeValueFormat
		m_pickListId = oldItem.m_pickListId
		m_definesStandardSize = oldItem.m_definesStandardSize
		m_formattedValue = oldItem.m_formattedValue
		m_convertedValue = oldItem.m_convertedValue
		m_isInvalidAskValue = oldItem.m_isInvalidAskValue

		' The display value is copied from the source, so a clone shows the same text,
		' including an option's Setting.
		If m_currentValue IsNot Nothing Then
			m_displayValue = oldItem.m_displayValue
		End If

		' Options are copied with the clone as their new owner.
		m_options = oldItem.m_options.Copy(Me)
	End Sub

	''' <summary>
	''' Creates and returns a new AskAttribute instance.
	''' </summary>
	''' <param name="parent">The <see cref="LineItem" /> to which the attribute belongs.</param>
	''' <param name="data">The <see cref="IAttribute" /> data record that defines this attribute.</param>
	Public Sub New(ByVal parent As LineItem, ByVal catalog As ICatalog, ByVal data As IAttribute)
		MyBase.New(parent, catalog, data)

		' Only the first matching set formula applies, and only sizefmt.p handles a leading
		' "-" in Format.
		Select Case True
			Case True = String.Equals(data.SetFormula, "ja/sizefmt.p", StringComparison.OrdinalIgnoreCase)
				m_doSizeFmtExactDecimalConversionCheck = True
				If Format.StartsWith("-", StringComparison.Ordinal) Then
					m_doSizeFmtNegativeValueFormat = True
					m_format = m_format.TrimStart("-"c)
				End If

			Case True = String.Equals(data.SetFormula, "ja/sizefmt2.p", StringComparison.OrdinalIgnoreCase)
				m_doSizeFmtExactDecimalConversionCheck = True
				m_doSizeFmt2FormattedFractionConversion = True

			Case True = String.Equals(data.SetFormula, "ja/sizefmt4.p", StringComparison.OrdinalIgnoreCase)
				m_formatAsDecimal = True
				m_doSizeFmtExactDecimalConversionCheck = True

			Case True = String.Equals(data.SetFormula, "ja/sizedec2.p", StringComparison.OrdinalIgnoreCase)
				m_doSizeDec2ExactDecimalConversionCheck = True

			Case True = String.Equals(data.SetFormula, "ja/sizedec4.p", StringComparison.OrdinalIgnoreCase)
				m_doSizeDec4ExactDecimalConversionCheck = True
		End Select

		m_options = New MIDEVIOOptions(m_catalog, Me)
	End Sub

	''' <summary>
	''' Format ask values as decimals
	''' </summary>
	Private m_formatAsDecimal As Boolean = False

	''' <summary>
	''' Does the sizefmt.p conversion require a check for an exact decimal conversion?
	''' </summary>
	Private m_doSizeFmtExactDecimalConversionCheck As Boolean = False

	''' <summary>
	''' Does the sizefmt.p conversion fromat end with a '-'?
	''' </summary>
	Private m_doSizeFmtNegativeValueFormat As Boolean = False

	''' <summary>
	''' Does the attribute use the ja/sizefmt2.p conversion?
	''' </summary>
	Private m_doSizeFmt2FormattedFractionConversion As Boolean = False

	''' <summary>
	''' Does the sizedec2.p on catalog attributes
	''' </summary>
	Private m_doSizeDec2ExactDecimalConversionCheck As Boolean = False

	''' <summary>
	''' Does the ask value need to be converted using ConvertValueToDecimalValue?
	''' </summary>
	Private m_doSizeDec4ExactDecimalConversionCheck As Boolean = False

	''' <summary>
	''' Overrides base <see cref="AttributeBase.AttributeTypeValue">AttributeTypeValue</see> property.
	''' </summary>
	Public Overrides ReadOnly Property AttributeTypeValue As AttributeTypeValues
		Get
			Return AttributeTypeValues.Ask
		End Get
	End Property

	''' <summary>
	''' Overrides base <see cref="AttributeBase.AttributeType">AttributeType</see> property.
	''' </summary>
	Public Overrides ReadOnly Property AttributeType As String
		Get
			Return "A"
		End Get
	End Property

	''' <summary>
	''' Overrides base <see cref="AttributeBase.ConvertedValue">ConvertedValue</see> property.
	''' </summary>
	Public Overrides ReadOnly Property ConvertedValue As Double
		Get
			Return m_convertedValue
		End Get
	End Property
	''' <summary>
	''' Numeric ask value converted from current string value.
	''' </summary>
	Private m_convertedValue As Double = 0

	''' <summary>
	''' Overrides base <see cref="AttributeBase.DefinesStandardSize">DefinesStandardSize</see> property.
	''' </summary>
	Public Overrides ReadOnly Property DefinesStandardSize As Boolean
		Get
			' A Static local in an instance property is kept per instance, so the
			' size-attribute lookup runs once and later changes to the generic's
			' SizeAttributes are not seen; a clone has its own flag and looks them up again.
			Static definesStandardSizeResolutionComplete As Boolean = False

			Try
				If Not definesStandardSizeResolutionComplete Then
					m_definesStandardSize = False
					For Each sizeAttribute In m_parent.Generic.SizeAttributes
						If String.Equals(m_data.Name, sizeAttribute, StringComparison.OrdinalIgnoreCase) Then
							m_definesStandardSize = True
							Exit For
						End If
					Next

					definesStandardSizeResolutionComplete = True
				End If
			Catch ex As Exception
				m_logger.ErrorException("An unexpected error occurred when determining if the attribute defines a standard size.", ex)

				Throw
			End Try

			Return m_definesStandardSize
		End Get
	End Property
	''' <summary>
	''' Indicates if attribute defines a standard size, used for measure setting port formula (7).
	''' </summary>
	Private m_definesStandardSize As Boolean = False

	''' <summary>
	''' Overrides base <see cref="AttributeBase.FormattedValue">FormattedValue</see> property.
	''' </summary>
	Public Overrides ReadOnly Property FormattedValue As String
		Get
			Return m_formattedValue
		End Get
	End Property
	''' <summary>
	''' Formatted string representation of current ask value.
	''' </summary>
	Private m_formattedValue As String = String.Empty

	''' <summary>
	''' Overrides base <see cref="AttributeBase.GetResponseStringFragment">GetResponseStringFragment</see>.
	''' </summary>
	Public Overrides Function GetResponseStringFragment() As String
		If m_hasBeenSet Then
			' The fragment carries the entry without commas and then the formatted value, as
			' "Name?=entry,Name=formatted,".
			Return $"{m_data.Name}?={RemoveCommas(m_currentValue.Value)},{m_data.Name}={m_formattedValue},"
		End If

		Return String.Empty
	End Function

	''' <summary>
	''' Overrides base <see cref="AttributeBase.GetFactorDescription">GetFactorDescription</see>.
	''' </summary>
	Public Overrides Function GetFactorDescription() As String
		Select Case Factor
			Case 1
				Return "whole numbers"

			Case 2
				Return "halfs"

			Case 4
				Return "4ths"

			Case 8
				Return "8ths"

			Case 16
				Return "16ths"

			Case 32
				Return "32nds"

			Case 0
				Return String.Empty

			Case Else
				' Other factors simply get "nds" appended, so 64 gives "64nds".
				Return CStr(Factor) & "nds"
		End Select
	End Function

	''' <summary>
	''' Overrides base method <see cref="AttributeBase.GetShortDescription">GetShortDescription</see> to return the user-entered value.
	''' </summary>
	Public Overrides Function GetShortDescription() As String
		If Not AttributeContributesToShortDescription() Then Return String.Empty

		Return Trim(m_currentValue.Value)
	End Function

	''' <summary>
	''' Overrides base method
	''' </summary>
	Public Overrides Function GetLongDescription() As String
		If Not AttributeContributesToLongDescription() Then Return String.Empty

		Return Trim(m_currentValue.Value)
	End Function

	''' <summary>
	''' Overrides base <see cref="AttributeBase.GetResponseStringValue">GetResponseStringValue</see> method.
	''' </summary>
	Protected Overrides Function GetResponseStringValue() As String
		If m_hasBeenSet Then
			Return m_convertedValue.ToString(ConversionFunctions.StandardCultureInfo)
		End If

		Return String.Empty
	End Function

	''' <summary>
	''' Overrides base IOptions property.
	''' </summary>
	Protected Overrides ReadOnly Property IOptions() As Interfaces.Attributer.IOptionCollection
		Get
			Return m_options
		End Get
	End Property

	''' <summary>
	''' Overrides base <see cref="AttributeBase.CanSetValue">CanSetValue</see> function.
	''' </summary>
	Protected Overrides Function CanSetValue(ByVal value As AttributeValue) As Boolean
		If Not MyBase.CanSetValue(value) Then Return False

		'Check to see if value can be matched to an enabled option.  If so, convert to that option.
		Dim stringValue As String = value.Value
		Dim midevioOption As MIDEVIOOption = Nothing
		If m_options IsNot Nothing Then
			If m_options.Count > 0 Then
				' Entry text that names an enabled option is replaced by that option's SetCode
				' before conversion.
				midevioOption = m_options(stringValue)
				If midevioOption IsNot Nothing Then
					stringValue = midevioOption.SetCode
				End If
			End If
		End If

		Dim convertedValue As Double = 0
		If Not ConversionFunctions.TryConvertValueToDecimalValue(stringValue, convertedValue) Then Return False
		' A conversion can succeed and still yield NaN or infinity, and neither is accepted.
		If Double.IsNaN(convertedValue) OrElse Double.IsInfinity(convertedValue) Then Return False

		Return True
	End Function

	''' <summary>
	''' Overrides base TrySetValueSpecific function.
	''' </summary>
	Public Overrides Function TrySetValueSpecific(attrValue As AttributeValue) As Boolean
		'Has to have a value
		Dim v As String = Trim(attrValue.Value)
		If String.IsNullOrEmpty(v) Then Return False

		' Clearing happens only after an empty entry has been turned away, so a blank entry
		' leaves the existing value in place.
		Reset()

		Dim newValue As Double = 0
		Dim strValue As String = attrValue.Value

		'Check to see if value can be matched to an enabled option.  If so, convert to that option.
		Dim midevioOption As MIDEVIOOption = Nothing
		If m_options IsNot Nothing Then
			If m_options.Count > 0 Then
				midevioOption = m_options(strValue)
				If midevioOption IsNot Nothing Then
					strValue = midevioOption.SetCode
				End If
			End If
		End If

		Select Case attrValue.ValueSetByType
			Case MIDEVIOValueSetBy.FormulaExpression
				newValue = ConversionFunctions.ConvertValueToDecimalValue(strValue)
				' Formula results arrive in Factor units, so they are divided back down: 56
				' with Factor 16 becomes 3.5.
				If Factor <> 0 Then newValue /= Factor
				m_isInvalidAskValue = False

			Case Else
				m_isInvalidAskValue = Not ConversionFunctions.TryConvertValueToDecimalValue(strValue, newValue)
		End Select

		If Not m_isInvalidAskValue Then
			If m_doSizeFmtExactDecimalConversionCheck Then
				' The value must land exactly on a Factor increment, and CInt rounds, so any
				' remainder fails: 3.53 with Factor 16 gives 56.48 and is rejected, while 3.5
				' gives 56 and passes.
				If (newValue * Factor) - CInt(newValue * Factor) <> 0 Then m_isInvalidAskValue = True
			End If
		End If

		If Not m_isInvalidAskValue Then
			Dim formattedValue As String = String.Empty
			Dim fraction As String = String.Empty
			Dim whole As Integer
			Dim ratio As Integer
			If m_formatAsDecimal Then
				formattedValue = newValue.ToString()
			ElseIf m_doSizeFmt2FormattedFractionConversion AndAlso strValue.Length >= 3 AndAlso Not strValue.StartsWith("0") AndAlso Not strValue.Contains(" ") AndAlso Not strValue.Contains(".") AndAlso Integer.TryParse(strValue.Substring(0, strValue.Length - 2), whole) AndAlso Char.IsDigit(strValue(strValue.Length - 2)) AndAlso Char.IsDigit(strValue(strValue.Length - 1)) Then
				whole = CInt(strValue.Substring(0, strValue.Length - 2))
				fraction = strValue.Substring(strValue.Length - 2, 2)
				' A fraction part of "00" marks the entry invalid, so the raw text is stored
				' and the numeric check reports it.
				If String.Equals(fraction, "00", StringComparison.Ordinal) Then
					m_isInvalidAskValue = True
				Else
					ratio = CInt(fraction)
					' The last two digits count sixteenths, reduced where they can be: 3208
					' gives "32 1/2", 3204 gives "32 1/4", 3212 gives "32 3/4", 3210 gives "32
					' 5/8", and a count that does not reduce stays over 16, so 3203 gives "32
					' 3/16".
					Select Case 16 Mod ratio
						Case 0
							formattedValue = String.Format("{0} 1/{1}", whole, CInt(16 / ratio))
						Case 6
							formattedValue = String.Format("{0} 5/8", whole)
						Case 4
							If ratio = 12 Then
								formattedValue = String.Format("{0} 3/4", whole)
							ElseIf ratio = 6 Then
								formattedValue = String.Format("{0} 3/8", whole)
							End If
						Case 2
							If ratio = 14 Then
								formattedValue = String.Format("{0} 7/8", whole)
							Else
								formattedValue = String.Format("{0} {1}/16", whole, ratio)
							End If
						Case Else
							formattedValue = String.Format("{0} {1}/16", whole, ratio)
					End Select
				End If
			ElseIf m_doSizeDec2ExactDecimalConversionCheck AndAlso strValue.Length >= 3 AndAlso Not strValue.StartsWith("0") AndAlso Not strValue.Contains(" ") Then
				newValue = ConversionFunctions.ConvertValueToDecimalValue(strValue)
				formattedValue = newValue.ToString("F2")
			ElseIf m_doSizeDec4ExactDecimalConversionCheck AndAlso strValue.Length >= 3 AndAlso Not strValue.StartsWith("0") AndAlso Not strValue.Contains(" ") Then
				newValue = ConversionFunctions.ConvertValueToDecimalValue(strValue)
				formattedValue = newValue.ToString("F4")
			Else
				formattedValue = ConversionFunctions.ConvertValueToFraction(newValue, Factor)
			End If

			If Not m_isInvalidAskValue Then
				m_currentValue = New AttributeValue(formattedValue, attrValue.OperatorType, attrValue.ValueSetByType, attrValue.PrecedenceType, attrValue.SourceDescription)
				' The converted value is parsed again from the stored formatted string, so the
				' number kept always matches the text shown, for example after F2 or F4
				' rounding.
				newValue = ConversionFunctions.ConvertValueToDecimalValue(m_currentValue.Value)
				If midevioOption IsNot Nothing Then m_displayValue = midevioOption.Setting Else m_displayValue = formattedValue
			End If
		End If

		' An invalid entry keeps the raw text as the current and display value, so the
		' validity check can quote it in its error message.
		If m_isInvalidAskValue Then
			m_currentValue = attrValue.Copy
			m_displayValue = attrValue.Value
		End If

		m_convertedValue = newValue
		' Decimal-size attributes reuse the F2 or F4 text as the formatted value and never
		' apply Format.
		If m_doSizeDec2ExactDecimalConversionCheck OrElse m_doSizeDec4ExactDecimalConversionCheck Then
			m_formattedValue = m_currentValue.Value
		ElseIf m_doSizeFmtNegativeValueFormat Then
			' The constructor stripped the leading "-" from Format, so the magnitude is
			' formatted and the sign becomes a prefix: -2.5 with Factor 16 formats 40 with an
			' "N" in front, and zero or positive values get "P".
			m_formattedValue = (Math.Abs(newValue) * Factor).ToString(Format)
			If newValue >= 0 Then
				m_formattedValue = "P" & m_formattedValue
			Else
				m_formattedValue = "N" & m_formattedValue
			End If
		Else
			' The formatted value is expressed in Factor units: 3.5 with Factor 16 is
			' formatted from 56.
			m_formattedValue = (newValue * Factor).ToString(Format)
		End If

		' The attribute is marked dirty only when the option-mapped entry differs from the
		' previous value, ignoring case.
		If (m_previousValue Is Nothing) OrElse (Not String.Equals(m_previousValue.Value, strValue, StringComparison.OrdinalIgnoreCase)) Then
			m_parent.AddDirtyAttribute(Me)
		End If

		m_hasBeenSet = True

		Return True
	End Function

	''' <summary>
	''' Overrides base <see cref="AttributeBase.GetStandardValues">GetStandardValues</see> function.
	''' </summary>
	Public Overrides Function GetStandardValues() As StandardValueCollection
		Dim stdValues As New StandardValueCollection

		' Options from the item's j-attr-line records take the place of the catalog standard
		' values; where options share a numeric value, only the first is offered.
		If (m_options.Count > 0) AndAlso (m_options.DataSourceType = MIDEVIOOptions.PickListDataSourceType.JAttrLine) Then
			'User has already set limited set of values through his/her entries in j-attr-line.
			Dim values As New List(Of Double)
			For Each midevioOption In m_options.EnabledOptions
				Dim value As Double = ConversionFunctions.ConvertValueToDecimalValue(midevioOption.SetCode)
				If Not values.Contains(value) Then
					stdValues.Add(New StandardValue(value, midevioOption.SetCode, midevioOption.Setting, midevioOption.PickCode))
					values.Add(value)
				End If
			Next
		Else
			'User did not create custom entries in j-attr-line, so get all standard values and process them
			If m_standardValues Is Nothing Then
				m_standardValues = New StandardValueCollection

				Using stdValueList As IStandardValueList = m_catalog.GetJAskAttrStdData(m_parent.GenericItemID, m_data.Name)
					Do While stdValueList.Read
						Dim numericValue As Double = ConversionFunctions.ConvertValueToDecimalValue(stdValueList.StandardValue)
						Dim description As String = ConversionFunctions.ConvertValueToFraction(numericValue)
						Dim stdValue As New StandardValue(numericValue, description, description, "j-askAttrStd", stdValueList.MaskType, stdValueList.MaskList)

						If Not m_standardValues.Contains(stdValue) Then
							m_standardValues.Add(stdValue)
						End If
					Loop
				End Using

				m_standardValues.Sort()
			End If

			'Open a new list to hold standard values that actually qualify for use
			Dim values As New List(Of Double)

			' Masks are tested on every call because they depend on the parent's current
			' state; duplicates by value are skipped.
			For Each stdValue In m_standardValues
				If values.Contains(stdValue.Value) Then Continue For
				If Not MaskTestFunctions.MaskMatches(m_parent, stdValue.Masks) Then Continue For

				stdValues.Add(stdValue)
				values.Add(stdValue.Value)
			Next
		End If

		Return stdValues
	End Function
	Protected Overrides Function GetIStandardValues() As Interfaces.Attributer.IStandardValueCollection

		Return GetStandardValues()
	End Function

	''' <summary>
	''' Overrides base <see cref="AttributeBase.Reset">Reset</see> function.
	''' </summary>
	Public Overrides Sub Reset(ByVal clearValue As Boolean)
		If clearValue Then
			m_convertedValue = 0
			m_isInvalidAskValue = False
			m_formattedValue = String.Empty
		End If

		MyBase.Reset(clearValue)
	End Sub

	''' <summary>
	''' Overrides base <see cref="AttributeBase.CheckIfValidSpecific">CheckIfValidSpecific</see> method.
	''' </summary>
	Protected Overrides Function CheckIfValidSpecific(ByRef errorMessage As String) As Boolean
		Dim validAtrribute As Boolean = True

		' An attribute that has not been set counts as valid only while it is disabled.
		If Not m_hasBeenSet Then
			'Note:  If not disabled, then error condition is somehow not set so just let be
			validAtrribute = Not m_isEnabled
		Else
			If validAtrribute Then
				Dim factoredValue As Double = m_convertedValue * Factor
				' Int rounds down, so any fractional remainder after scaling by Factor fails:
				' 3.53 with Factor 16 gives 56.48 and is rejected.
				If factoredValue - Int(factoredValue) > 0 Then
					validAtrribute = False
					If Factor = 1 Then
						errorMessage = My.Resources.I18nMIDEVIOAttribute.OnlyWholeNumbersPermitted
					Else
						errorMessage = String.Format(My.Resources.I18nMIDEVIOAttribute.SmallestFractionalIncrementIs1_0_, CStr(Factor))
					End If
				End If
			End If

			If validAtrribute Then
				If m_isInvalidAskValue Then
					validAtrribute = False
					errorMessage = String.Format(My.Resources.I18nMIDEVIOAttribute.CouldNotConvert_0_ToNumericFormat, m_currentValue.Value)
				End If
			End If

			' Limits are compared with the unscaled converted value, and the message shows
			' them as fractions.
			If (validAtrribute) AndAlso (m_convertedValue > m_data.MaximumValue OrElse m_convertedValue < m_data.MinimumValue) Then
				errorMessage = String.Format(My.Resources.I18nMIDEVIOAttribute.MinMax, ConversionFunctions.ConvertValueToFraction(m_data.MinimumValue), ConversionFunctions.ConvertValueToFraction(m_data.MaximumValue))
				validAtrribute = False
			End If

			If validAtrribute AndAlso Not m_isExcluded Then
				'If RunValidationDotP returns false, then either it threw an error or is classified as a warning
				If Not RunValidationDotP(m_convertedValue, errorMessage) Then
					' A validation message that starts with "WARNING" is reported but does not
					' make the attribute invalid.
					If Not errorMessage.StartsWith("WARNING", StringComparison.OrdinalIgnoreCase) Then validAtrribute = False
				End If
			End If

			If validAtrribute Then
				'The book code check only runs in chain and paperwork operating modes
				Select Case m_parent.Settings.OperatingMode
					Case OperatingModes.Chain, OperatingModes.Paperwork
						If m_parent.UseBookCodeValuesOnly AndAlso DefinesStandardSize Then
							Dim matchFound As Boolean = False

							For Each stdValue In GetStandardValues()
								' Standard values must match exactly; no tolerance is allowed.
								If stdValue.Value = m_convertedValue Then
									matchFound = True
									Exit For
								End If
							Next

							If Not matchFound Then
								errorMessage = My.Resources.I18nMIDEVIOAttribute.MustMatchOneOfTheStandardValues
								validAtrribute = False
							End If
						End If
				End Select
			End If
		End If

		Return validAtrribute
	End Function

	''' <summary>
	''' Overrides base <see cref="AttributeBase.CheckIfVisibleSpecific">CheckIfVisibleSpecific</see> method.
	''' </summary>
	Protected Overrides Function CheckIfVisibleSpecific() As Boolean
		'Disabled attributes must be "visible" until they are set to ensure they do not disrupt the control flow.
		If (Not m_isEnabled) AndAlso (Not m_hasBeenSet) Then Return False

		If m_isExcluded Then
			If m_catalog.CatalogConfig.ExcludedAttributesInvisible Then Return False

			' An excluded attribute stays visible only when its value was calculated,
			' requested, user-set or set by a formula expression.
			Select Case m_currentValue.ValueSetByType
				Case MIDEVIOValueSetBy.Calculated, MIDEVIOValueSetBy.Requested
					'If attribute is requested it is visible.

				Case MIDEVIOValueSetBy.UserSet, MIDEVIOValueSetBy.FormulaExpression
					'Overriden excluded attributes must be visible for tag descriptions to be formed.

				Case Else
					Return False
			End Select
		End If

		Return True
	End Function

	''' <summary>
	''' Overrides base Copy function.
	''' </summary>
	Public Overrides Function Copy(ByVal newParent As LineItem) As AttributeBase
		Try
			Return New AskAttribute(newParent, Me)
		Catch ex As Exception
			'Used to document possible error conditions that need to be accounted for.
			Throw
		End Try
	End Function

	Public Overrides Function GetTitanEnhancedFullDescription() As String
		If m_hasBeenSet Then Return m_currentValue.Value

		Return String.Empty
	End Function

	Public Overrides Function GetTitanEnhancedShortDescription() As String
		Return GetTitanEnhancedFullDescription()
	End Function

	Public Overrides Function GetTitanEnhancedBriefDescription() As String
		Return GetTitanEnhancedFullDescription()
	End Function

	Public Overrides Function GetTitanEnhancedTagDescription() As String
		Return GetTitanEnhancedFullDescription()
	End Function

	Public Overrides Function GetTitanEnhancedCustomerDescription() As String
		Return GetTitanEnhancedFullDescription()
	End Function


	''' <summary>
	''' Overrides base <see cref="AttributeBase.CheckIfSkippableSpecific">CheckIfSkippable</see> method.
	''' </summary>
	''' <param name="skipReason">Output string that classifies reason why attribute was skipped.</param>
	Protected Overrides Function CheckIfSkippableSpecific(ByRef skipReason As String) As Boolean
		' The pick list is loaded on every skippability check, before the pick-formula test.
		m_pickListId = LoadPickList(m_options, True, True)

		If Not String.IsNullOrEmpty(MyBase.PickFormula) Then
			skipReason = String.Empty

			Return False
		End If

		'Starting with Refresh 14 the oracle is returning the full set of option values from the PickList plus
		'the set of option values that were filtered out of the PickList for some reason by j-attr-line in the
		'j-attr-line records for the item.  The values filtered out of the PickList are marked with an [exclude-yn]
		'value of true, which makes this work.
		If (m_options IsNot Nothing) AndAlso (m_options.Count > 0) AndAlso (m_options.EnabledOptions.Count = 0) Then
			skipReason = "j-attr-line record was excluded"

			Return True
		End If

		skipReason = String.Empty

		Return False
	End Function

	Public Overrides ReadOnly Property PickListID As String
		Get
			Return m_pickListId
		End Get
	End Property
	''' <summary>
	''' If attribute is derived from a PickList, this value holds the name of that PickList.
	''' </summary>
	Private m_pickListId As String = String.Empty

	''' <summary>
	''' Overrides base <see cref="AttributeBase.Value">Value</see> property.
	''' </summary>
	''' <remarks>This value is the string entered by the user as opposed to the converted numerical value.
	''' Necessary to display as typed in, without padding, etc.</remarks>
	Public Overrides ReadOnly Property Value As String
		Get
			If m_hasBeenSet Then Return m_displayValue

			Return String.Empty
		End Get
	End Property

	''' <summary>
	''' The user specified value as opposed to a converted numeric.  Specifically needed when Rough Option value matches an item requirement.
	''' </summary>
	Private m_displayValue As String = String.Empty

	''' <summary>
	''' If attempt to set value fails, the string entered by the set action is stored in the current value and this flag set.
	''' </summary>
	Private m_isInvalidAskValue As Boolean = False

	''' <summary>
	''' Standard values are a variety of common values users like to use, along with their descriptions.
	''' </summary>
	Private m_standardValues As StandardValueCollection = Nothing

	''' <summary>
	''' List of options available for this item.
	''' </summary>
	Private m_options As MIDEVIOOptions = Nothing

	Protected Overrides Function PickPossibleValue_CanAcceptUserSetValue() As Boolean
		' User-set values are accepted only with Direct or OverrideExcluded precedence.
		Return PrecedenceType = PrecedenceTypes.Direct OrElse PrecedenceType = PrecedenceTypes.OverrideExcluded
	End Function

End Class
