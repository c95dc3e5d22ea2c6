' Answers door-code questions by first classifying a code as HiMark, EltaVex or Unknown with
' GetDeviceType, then forwarding it to that device's rule module. Each single-code overload
' classifies and then calls its two-argument twin, so callers that already know the device type
' can skip the repeated format tests. Quote-level methods walk quote.Details, skipping accessory
' lines, to pick the quote's device type, to build a measurement confirmation prompt, and to check
' a new code against the other lines for duplicates and a matching format. SetDoorType writes the
' resolved door type onto a line item. Every method sends runtime errors through the same handler
' pattern: it either retries the failing statement or logs the error and leaves through the Done
' label.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Namespace MeasurementDevice

''' <summary>
''' Routes door-code questions to the HiMark or EltaVex rules according to which format the code
''' matches. It also holds the quote-wide checks for duplicates and for a single format across all
''' lines.
''' </summary>
Public Module DoorCodeFunctions

#Region "Variable Initialization"

#End Region 'Variable Initialization

#Region "Classes, Structures, Enumerations"

#End Region 'Classes, Structures, Enumerations

#Region "Constants"

#End Region 'Constants

#Region "Public Methods"

	''' <summary>
	''' Classifies the code with GetDeviceType and passes it to the two-argument overload. Every
	''' single-code overload below has this same classify-then-dispatch shape, so each call runs the
	''' HiMark format test and, if that fails, the EltaVex test.
	''' </summary>
	Public Function DoorTypeIsBifoldDoor(ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		' Named arguments let doorCode be written first, even though the two-argument overload
		' declares deviceType first.
		Return DoorTypeIsBifoldDoor(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		' If ErrMustStop() returns True, Resume re-executes the statement that raised the error.
		' Otherwise ErrorIn receives the method signature and its arguments, and GoTo Done exits
		' with the function's unset return value, which is False for these Boolean functions.
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeIsBifoldDoor(doorCode)", doorCode)
		GoTo Done
	End Function

	''' <summary>
	''' Dispatches on a device type that is already known. Any value other than HiMark or EltaVex,
	''' including Unknown, answers False without consulting either rule module.
	''' </summary>
	Public Function DoorTypeIsBifoldDoor(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.DoorTypeIsBifoldDoor(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.DoorTypeIsBifoldDoor(doorCode)
			' Unknown lands here, so a code in neither format is never reported as bifold.
			Case Else
				Return False
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeIsBifoldDoor(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	Public Function DoorTypeIsBypassDoor(ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Return DoorTypeIsBypassDoor(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeIsBypassDoor(doorCode)", doorCode)
		GoTo Done
	End Function

	Public Function DoorTypeIsBypassDoor(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.DoorTypeIsBypassDoor(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.DoorTypeIsBypassDoor(doorCode)
			Case Else
				Return False
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeIsBypassDoor(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	Public Function DoorTypeIsDoubleDoor(ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Return DoorTypeIsDoubleDoor(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeIsDoubleDoor(doorCode)", doorCode)
		GoTo Done
	End Function

	Public Function DoorTypeIsDoubleDoor(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.DoorTypeIsDoubleDoor(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.DoorTypeIsDoubleDoor(doorCode)
			Case Else
				Return False
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeIsDoubleDoor(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	Public Function DoorTypeIsNonMeasured(ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Return DoorTypeIsNonMeasured(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeIsNonMeasured(doorCode)", doorCode)
		GoTo Done
	End Function

	''' <summary>
	''' GetNonMeasuredValidationMessage does not call this check; it chooses its wording only from
	''' the bypass and bifold dispatchers.
	''' </summary>
	Public Function DoorTypeIsNonMeasured(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.DoorTypeIsNonMeasured(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.DoorTypeIsNonMeasured(doorCode)
			Case Else
				Return False
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeIsNonMeasured(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	Public Function DoorTypeRequiresDoorSideCode(ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Return DoorTypeRequiresDoorSideCode(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeRequiresDoorSideCode(doorCode)", doorCode)
		GoTo Done
	End Function

	''' <summary>
	''' SetDoorType uses this answer to decide whether the code's last character is appended to the
	''' door type.
	''' </summary>
	Public Function DoorTypeRequiresDoorSideCode(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.DoorTypeRequiresDoorSideCode(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.DoorTypeRequiresDoorSideCode(doorCode)
			Case Else
				Return False
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeRequiresDoorSideCode(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	Public Function DoorTypeRequiresMeasurementDataForDevice(ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Return DoorTypeRequiresMeasurementDataForDevice(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeRequiresMeasurementDataForDevice(doorCode)", doorCode)
		GoTo Done
	End Function

	Public Function DoorTypeRequiresMeasurementDataForDevice(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.DoorTypeRequiresMeasurementDataForDevice(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.DoorTypeRequiresMeasurementDataForDevice(doorCode)
			Case Else
				Return False
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeRequiresMeasurementDataForDevice(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	Public Function DoorTypeRequiresMeasurementDataForExport(ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Return DoorTypeRequiresMeasurementDataForExport(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeRequiresMeasurementDataForExport(doorCode)", doorCode)
		GoTo Done
	End Function

	Public Function DoorTypeRequiresMeasurementDataForExport(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.DoorTypeRequiresMeasurementDataForExport(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.DoorTypeRequiresMeasurementDataForExport(doorCode)
			Case Else
				Return False
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeRequiresMeasurementDataForExport(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	Public Function DoorTypeRequiresNonMeasuredData(ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Return DoorTypeRequiresNonMeasuredData(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeRequiresNonMeasuredData(doorCode)", doorCode)
		GoTo Done
	End Function

	Public Function DoorTypeRequiresNonMeasuredData(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.DoorTypeRequiresNonMeasuredData(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.DoorTypeRequiresNonMeasuredData(doorCode)
			Case Else
				Return False
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.DoorTypeRequiresNonMeasuredData(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	''' <summary>
	''' Returns Unknown when neither format check accepts the code. Every single-code dispatcher in
	''' this module turns Unknown into False or String.Empty rather than raising an error.
	''' </summary>
	Public Function GetDeviceType(ByVal doorcode As String) As MeasurementDeviceTypes

		On Error GoTo ErrHandler

		' HiMark is tested before EltaVex, so a code that passes both format checks is treated as
		' HiMark. Swapping the two tests would change the device type of any such code.
		If HiMarkDevice.DoorCodeFunctionsHiMark.IsDoorCodeValid(doorCode:=doorcode) Then
			Return MeasurementDeviceTypes.HiMark
		ElseIf EltaVexDevice.DoorCodeFunctionsEltaVex.IsDoorCodeValid(doorCode:=doorcode) Then
			Return MeasurementDeviceTypes.EltaVex
		Else
			Return MeasurementDeviceTypes.Unknown
		End If

Done:
		Exit Function
' On an error that is not retried, the result is the enum's zero value, because no Return
' statement was reached.
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.GetDeviceType(doorCode)", doorcode)
		GoTo Done
	End Function

	''' <summary>
	''' Picks the quote's device type from the first non-accessory detail whose Symbol resolves to a
	''' known format, taken in Details order. Lines with an empty or unrecognised symbol are
	''' skipped; they do not end the search.
	''' </summary>
	Public Function GetDeviceType(ByVal quote As Interfaces.OrderEngine.IQuote) As MeasurementDeviceTypes

		On Error GoTo ErrHandler

		' Stays Unknown when the quote has no details, only accessories, or no recognisable
		' symbol.
		Dim defaultDeviceType As MeasurementDeviceTypes = MeasurementDeviceTypes.Unknown

		'Find the first valid door code in the details and use that to calculate the
		'measurement device type and return it.

		For Each detail As Interfaces.OrderEngine.IDetail In quote.Details
			' Unlike the duplicate check in IsDoorCodeValid, mull sublines are not skipped here,
			' so a mull subline's symbol can decide the quote's type.
			If Not detail.IsAccessory AndAlso Not String.IsNullOrEmpty(detail.Symbol) Then

				Dim deviceType As MeasurementDeviceTypes = GetDeviceType(detail.Symbol)
				If deviceType <> MeasurementDeviceTypes.Unknown Then
					defaultDeviceType = deviceType
					Exit For
				End If
			End If
		Next

		Return defaultDeviceType

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.GetDeviceType(quote)", quote)
		GoTo Done
	End Function

	Public Function GetDoorType(ByVal doorCode As String) As String

		On Error GoTo ErrHandler

		Return GetDoorType(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.GetDoorType(doorCode)", doorCode)
		GoTo Done
	End Function

	Public Function GetDoorType(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As String

		On Error GoTo ErrHandler

		' Unknown yields String.Empty, and SetDoorType then writes that as the DoorType value.
		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.GetDoorType(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.GetDoorType(doorCode)
			Case Else
				Return String.Empty
		End Select

Done:
		Exit Function
' On a logged error the result is Nothing, not String.Empty, so a caller that tests with
' String.IsNullOrEmpty covers both outcomes.
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.GetDoorType(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	Public Function GetDoorTypePCI(ByVal doorCode As String) As String

		On Error GoTo ErrHandler

		Return GetDoorTypePCI(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.GetDoorTypePCI(doorCode)", doorCode)
		GoTo Done
	End Function

	Public Function GetDoorTypePCI(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As String

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.GetDoorTypePCI(doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.GetDoorTypePCI(doorCode)
			Case Else
				Return String.Empty
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.GetDoorTypePCI(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	''' <summary>
	''' Classifies the code once here; the four-argument overload passes that device type on to
	''' every dispatcher it calls.
	''' </summary>
	Public Function GetNonMeasuredValidationMessage(lineitem As Interfaces.Attributer.ILineItem, quote As Interfaces.OrderEngine.IQuote, doorCode As String) As String

		On Error GoTo ErrHandler

		Return GetNonMeasuredValidationMessage(lineitem:=lineitem, quote:=quote, deviceType:=DoorCodeFunctions.GetDeviceType(doorCode), doorCode:=doorCode)

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.GetNonMeasuredValidationMessage(lineitem,quote,doorCode)", New Object() {lineitem, quote, doorCode})
		GoTo Done
	End Function

	''' <summary>
	''' Builds the text of a yes/no prompt that asks the user to confirm the width and height
	''' measured for a line. The wording is chosen by door type.
	''' </summary>
	Public Function GetNonMeasuredValidationMessage(lineitem As Interfaces.Attributer.ILineItem, quote As Interfaces.OrderEngine.IQuote, deviceType As MeasurementDeviceTypes, doorCode As String) As String

		On Error GoTo ErrHandler

		Dim retVal As String
		Dim vmBuilder As New System.Text.StringBuilder
		' The current line's measurements come from the product catalog's special rules, looked up
		' under the keys "height" and "width". Both are used as text, except that the bypass total
		' converts Width with Val.
		Dim DoorData As Dictionary(Of String, String) = lineitem.ProductCatalog.SpecialRules.GetMeasurementDeviceDataForUpdate(lineitem:=lineitem, doorCode:=doorCode)
		Dim Height As String = "0"
		DoorData.TryGetValue(key:="height", value:=Height)
		Dim Width As String = "0"
		DoorData.TryGetValue(key:="width", value:=Width)
		' Select Case True runs the first case whose expression is True. A code that both the
		' bypass and bifold dispatchers accept therefore gets the bypass message.
		Select Case True
			Case DoorCodeFunctions.DoorTypeIsBypassDoor(deviceType:=deviceType, doorCode:=doorCode)
				' deviceType can only be HiMark or EltaVex here, because the bypass dispatcher
				' returns False for any other value.
				Dim ParentDoorCode As String = String.Empty
				Select Case deviceType
					Case MeasurementDeviceTypes.HiMark
						ParentDoorCode = HiMarkDevice.DoorCodeFunctionsHiMark.GetParentDoorCode(doorCode)
					Case MeasurementDeviceTypes.EltaVex
						ParentDoorCode = EltaVexDevice.DoorCodeFunctionsEltaVex.GetParentDoorCode(doorCode)
				End Select
				' If no parent code is found, nothing is appended and the method returns an empty
				' string for this bypass line.
				If Not System.String.IsNullOrEmpty(ParentDoorCode) Then
					' Val converts the leading numeric part of the text; for example, "30.5in"
					' becomes 30.5.
					Dim GroupWidth As Double = Val(Width)
					Dim PartsList As New System.Text.StringBuilder
					PartsList.AppendFormat("Height of {0} is {1}.{2}", doorCode, Height, Environment.NewLine)
					' Sibling doors are the other non-accessory lines whose Symbol starts with the
					' parent code, compared case-insensitively. The current line is excluded by
					' matching its symbol text, so its width is counted only once, through Width.
					For Each detail As Interfaces.OrderEngine.IDetail In quote.Details
						If Not detail.IsAccessory AndAlso
							Not String.IsNullOrEmpty(detail.Symbol) AndAlso
								detail.Symbol.StartsWith(ParentDoorCode, StringComparison.OrdinalIgnoreCase) AndAlso
								Not String.Equals(detail.Symbol, doorCode, StringComparison.OrdinalIgnoreCase) Then
							' Sibling sizes are read from each detail's response string under
							' MIDEVIOWide and MIDEVIOTall, not from the special-rules data used
							' for the current line.
							Dim pWidth As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "MIDEVIOWide", True)
							Dim pHeight As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "MIDEVIOTall", True)
							PartsList.AppendFormat("Height of {0} is {1}.{2}", detail.Symbol, pHeight, Environment.NewLine)
							' For example, a Width of "30" and two siblings whose MIDEVIOWide
							' values are "30" and "32" give a GroupWidth of 92. The parts list
							' then holds three height lines, with the current door first.
							GroupWidth += Val(pWidth)
						End If
					Next
					' Placeholder {0} is the line break, {1} the summed width and {2} the per-door
					' height list, so the list sits between the total and the closing question.
					vmBuilder.AppendFormat("Total entered bypass unit width is {1}.{0}{2}{0}Are these measurements acceptable?", Environment.NewLine, GroupWidth, PartsList.ToString)
				End If
			Case DoorCodeFunctions.DoorTypeIsBifoldDoor(deviceType:=deviceType, doorCode:=doorCode)
				vmBuilder.AppendFormat("Door FO width is {1}.{0}Door FO height is {2}.{0}{0}Are these measurements acceptable?", Environment.NewLine, Width, Height)

			Case Else
				vmBuilder.AppendFormat("Door width is {1}.{0}Door height is {2}.{0}{0}Are these measurements acceptable?", Environment.NewLine, Width, Height)
		End Select
		' retVal is assigned only here, so if an error is logged before this point, the Done label
		' returns Nothing.
		retVal = vmBuilder.ToString
Done:
		Return retVal
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.GetNonMeasuredValidationMessage(lineitem,quote,deviceType,doorCode)", New Object() {lineitem, quote, deviceType, doorCode})
		GoTo Done
	End Function

	''' <summary>
	''' Because GetDeviceType returns a known type only after that device's format test passes, this
	''' overload is True when a known format is found; the matching test simply runs a second time.
	''' </summary>
	Public Function IsDoorCodeValid(ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Return IsDoorCodeValid(doorCode:=doorCode, deviceType:=GetDeviceType(doorCode))

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.IsDoorCodeValid(doorCode)", doorCode)
		GoTo Done
	End Function

	Public Function IsDoorCodeValid(ByVal deviceType As MeasurementDeviceTypes, ByVal doorCode As String) As Boolean

		On Error GoTo ErrHandler

		Select Case deviceType
			Case MeasurementDeviceTypes.HiMark
				Return HiMarkDevice.DoorCodeFunctionsHiMark.IsDoorCodeValid(doorCode:=doorCode)
			Case MeasurementDeviceTypes.EltaVex
				Return EltaVexDevice.DoorCodeFunctionsEltaVex.IsDoorCodeValid(doorCode:=doorCode)
			Case Else
				Return False
		End Select

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.IsDoorCodeValid(deviceType,doorCode)", New Object() {deviceType, doorCode})
		GoTo Done
	End Function

	''' <summary>
	''' Wraps the enum-returning overload and returns True only for None. errorMessage is cleared
	''' first, so a valid code always leaves it empty, and each failure maps to a localized resource
	''' string.
	''' </summary>
	Public Function IsDoorCodeValid(ByVal quote As Interfaces.OrderEngine.IQuote, ByVal detail As Interfaces.OrderEngine.IDetail, ByVal doorcode As String, ByRef errorMessage As String) As Boolean

		On Error GoTo ErrHandler

		Dim Valid As Boolean = False
		errorMessage = String.Empty

		' Overload resolution by argument count selects the three-argument version, which returns
		' a DoorCodeValidationErrorTypes value.
		Select Case IsDoorCodeValid(quote:=quote, detail:=detail, doorcode:=doorcode)
			Case DoorCodeValidationErrorTypes.AlreadyExists
				errorMessage = My.Resources.I18nDoorCodeFunctions.AnotherLineItemAlreadyHasThisDoorCodePleaseMakeSureTheDoorCodesAreDistinct
			Case DoorCodeValidationErrorTypes.DoesntMatchExistingFormat
				errorMessage = My.Resources.I18nDoorCodeFunctions.AllDoorCodesOnAQuoteMustHaveTheSameFormatPleaseMakeSureToUseTheSameFormatAsTheFirstNonAccessoryLineItem
			Case DoorCodeValidationErrorTypes.EmptyDoorCode
				errorMessage = My.Resources.I18nDoorCodeFunctions.PleaseEnterOrSelectADoorCodeForThisLineItem
			Case DoorCodeValidationErrorTypes.InvalidFormat
				errorMessage = My.Resources.I18nDoorCodeFunctions.TheDoorCodeIsNotValid
			Case DoorCodeValidationErrorTypes.MeasurementCodeAlreadyExists
				errorMessage = My.Resources.I18nDoorCodeFunctions.HiMarkMeasurementCodeAlreadyExists
			Case DoorCodeValidationErrorTypes.NeedSimilarDoorType
				errorMessage = My.Resources.I18nDoorCodeFunctions.HiMarkNeedSimilarDoorTypeInThisOpening
			Case DoorCodeValidationErrorTypes.NeedDifferentHanding
				Dim newHan As String = Nothing
				' Only the HiMark check yields NeedDifferentHanding, so the side is read with the
				' HiMark parser directly.
				newHan = HiMarkDevice.DoorCodeFunctionsHiMark.GetDoorSide(doorCode:=doorcode)
				Select Case newHan
					Case "L"
						errorMessage = String.Format(My.Resources.I18nDoorCodeFunctions.HiMarkNeedDifferentHanding, String.Format(My.Resources.I18nDoorCodeFunctions.LeftHanding, newHan))
					Case "R"
						errorMessage = String.Format(My.Resources.I18nDoorCodeFunctions.HiMarkNeedDifferentHanding, String.Format(My.Resources.I18nDoorCodeFunctions.RightHanding, newHan))
					' A side other than "L" or "R" leaves errorMessage empty, while the method
					' still returns False.
					Case Else

				End Select
			Case DoorCodeValidationErrorTypes.None
				Valid = True
		End Select
		Return Valid

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.IsDoorCodeValid(quote,detail,doorCode,errorMessage)", New Object() {quote, detail, doorcode, errorMessage})
		GoTo Done
	End Function

	''' <summary>
	''' Runs checks in order and stops at the first failure: format and HiMark-specific rules first,
	''' then duplicates, then format consistency with the rest of the quote.
	''' </summary>
	Public Function IsDoorCodeValid(ByVal quote As Interfaces.OrderEngine.IQuote, ByVal detail As Interfaces.OrderEngine.IDetail, ByVal doorcode As String) As DoorCodeValidationErrorTypes

		On Error GoTo ErrHandler

		' EmptyDoorCode, NeedSimilarDoorType, NeedDifferentHanding and
		' MeasurementCodeAlreadyExists can only come from the HiMark check. An empty or
		' unrecognised code ends up here as InvalidFormat, and EltaVex codes go straight to the
		' quote-wide checks.
		Dim deviceType As MeasurementDeviceTypes = GetDeviceType(doorcode)
		Dim retVal As DoorCodeValidationErrorTypes = DoorCodeValidationErrorTypes.None
		Dim existingDoorCodeFormat As String = String.Empty
		Select Case deviceType
			Case MeasurementDeviceTypes.Unknown
				retVal = DoorCodeValidationErrorTypes.InvalidFormat
			Case MeasurementDeviceTypes.HiMark
				' Both quote-wide checks below run only while retVal is still None, so any HiMark
				' failure is returned as it stands.
				retVal = HiMarkDevice.DoorCodeFunctionsHiMark.IsDoorCodeValid(quote:=quote, detail:=detail, doorCode:=doorcode)
		End Select
		If retVal = DoorCodeValidationErrorTypes.None Then
			'Do not allow two line items (not counting accessories) to have the same doorcode
			For Each dt As Interfaces.OrderEngine.IDetail In quote.Details
				' Accessories and mull sublines take no part in either the duplicate check or the
				' format reference.
				If Not dt.IsAccessory AndAlso Not dt.IsMullSubline Then
					' This is a reference comparison, so a different detail object that carries
					' the same symbol still counts as a duplicate.
					If dt IsNot detail Then 'only process other lines, not the current one
						If Not String.IsNullOrEmpty(dt.Symbol) Then
							' The comparison ignores case, so two codes that differ only in letter
							' case count as the same door code.
							If String.Equals(dt.Symbol, doorcode, StringComparison.OrdinalIgnoreCase) Then
								retVal = DoorCodeValidationErrorTypes.AlreadyExists
								Exit For
							Else
								' existingDoorCodeFormat keeps the first other non-empty symbol in
								' Details order, whether or not that symbol has a recognised
								' format.
								If String.IsNullOrEmpty(existingDoorCodeFormat) Then
									'If we have not already gotten the existing format for other door codes on this quote,
									'figure it out.
									existingDoorCodeFormat = dt.Symbol
								End If
							End If
						End If
					End If
				End If
			Next

		End If
		If retVal = DoorCodeValidationErrorTypes.None Then
			If Not String.IsNullOrEmpty(existingDoorCodeFormat) Then
				' Matching format means matching device type. If the reference symbol resolves to
				' HiMark and this code to EltaVex, the result is DoesntMatchExistingFormat. A
				' reference that resolves to Unknown mismatches any known type. When no other line
				' has a symbol, this check is skipped.
				If deviceType <> GetDeviceType(existingDoorCodeFormat) Then
					retVal = DoorCodeValidationErrorTypes.DoesntMatchExistingFormat
				End If
			End If
		End If
		Return retVal

Done:
		Exit Function
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.IsDoorCodeValid(quote,detail,doorCode)", New Object() {quote, detail, doorcode})
		GoTo Done
	End Function

	''' <summary>
	''' Recomputes the DoorType attribute from the code. The device type is classified once and
	''' reused for both the door-type lookup and the side-code test.
	''' </summary>
	Public Sub SetDoorType(ByVal lineitem As Interfaces.Attributer.ILineItem, ByVal doorCode As String)

		On Error GoTo ErrHandler

		Dim newDoorType As String = String.Empty
		Dim newDrawingDoorType As String = String.Empty

		' An empty or Nothing code still reaches SetAttribute, which hard-assigns an empty
		' DoorType and so clears any earlier value.
		If Not String.IsNullOrEmpty(doorCode) Then
			Dim deviceType As MeasurementDeviceTypes = GetDeviceType(doorCode)
			newDoorType = GetDoorType(deviceType, doorCode)
			If DoorTypeRequiresDoorSideCode(deviceType, doorCode) Then
				' For example, if GetDoorType returns "BF" and the code ends in "R", DoorType
				' becomes "BFR". For an Unknown code, both lookups give empty or False, so
				' DoorType is empty.
				newDoorType &= Right(doorCode, 1)
			End If
		End If

		lineitem.SetAttribute(
			name:="DoorType",
			value:=newDoorType,
			operatorType:=Attributer.OperatorTypes.HardAssign,
			valueSetByType:=Attributer.MIDEVIOValueSetBy.MIDEVIO,
			precedenceType:=Attributer.PrecedenceTypes.System,
			sourceDescription:="SetDoorType")

Done:
		Exit Sub
ErrHandler:
		If ErrMustStop() Then
			Resume
		End If
		ErrorIn("DoorCodeFunctions.SetDoorType(lineitem,doorCode)", New Object() {lineitem, doorCode})
		GoTo Done
	End Sub

#End Region 'Public Methods

#Region "Private Methods"

#End Region 'Private Methods

End Module

End Namespace
