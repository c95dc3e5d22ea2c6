' Base class for catalog-specific mull validators. It holds the main line item whose MullSubLines
' are checked, the data manager, optional special rules that size each unit, and the message and
' warning text a check leaves for the caller. A mull position is a two-character code: a row
' letter A–F, where A is the top row and has row number 6, followed by a column digit 1–6. Helpers
' here convert, validate and recompute these codes from each subline's rectangle, which is built
' from PositionX/PositionY as the top-left corner (bottom = top − height) plus the unit width and
' height. SetUpMullGraph must run before the uneven height and width checks, which walk the
' drawing graph's paths and write msMessage when they fail.
#Region " Imports "

Imports System.Collections.Specialized
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Graph
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports NLog

#End Region

''' <summary>
''' The interface is implemented through protected overridable members, so calls made through
''' IMullValidationRules reach a derived class's overrides while the helpers stay visible only to
''' subclasses.
''' </summary>
Public MustInherit Class MullValidationRulesBase
	Implements IMullValidationRules

#Region " Protected/Private Interface "

#Region " Constructors "

	''' <summary>
	''' Leaves the special rules as Nothing, so every size lookup falls back to the two-argument
	''' GetUnitHeight/GetUnitWidth overloads, which return 0 unless a derived class overrides them.
	''' </summary>
	<Obsolete("Left in place for backwards compatibility.  Use the constructor that takes a SpecialRules object instead.", False)> _
	Protected Sub New(ByVal dataManager As IDataManager)

		Me.mrDataManager = dataManager
		Me.m_specialRules = Nothing

	End Sub

	''' <summary>
	''' specialRules supplies the unit width and height that the geometry helpers, alignment and
	''' position computation all rely on.
	''' </summary>
	Protected Sub New(ByVal dataManager As IDataManager, ByVal specialRules As ISpecialRules)

		Me.mrDataManager = dataManager
		Me.m_specialRules = specialRules

	End Sub

#End Region

#Region " Member Variables "

	''' <summary>
	''' Warning text, caption and icon are only read back through the WarningMessage* properties;
	''' derived checks fill them for the caller to show.
	''' </summary>
	Protected miWarningMessageIcon As MsgBoxStyle
	Protected mrDataManager As IDataManager
	''' <summary>
	''' Assigned through ParentLineItem, and it must be set before any method that walks
	''' MullSubLines, the rules query or the drawing graph.
	''' </summary>
	Protected mrMainLineItem As ILineItem
	''' <summary>
	''' Filled by a failing check, for example the uneven height/width checks below, and exposed
	''' through Message.
	''' </summary>
	Protected msMessage As String
	Protected msWarningMessage As String
	Protected msWarningMessageCaption As String
	Private m_specialRules As ISpecialRules

	''' <summary>
	''' One shared NLog logger used by the Try/Catch methods, which log the exception and then
	''' rethrow it unchanged.
	''' </summary>
	Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region " Protected Properties "

	''' <summary>
	''' Gives derived classes read access to the rules passed to the constructor; it is Nothing when
	''' the obsolete constructor was used.
	''' </summary>
	Protected ReadOnly Property SpecialRules() As ISpecialRules
		Get
			Return m_specialRules
		End Get
	End Property

#End Region

#Region " Protected Functions "

#Region " GetColumnNumber "

	Protected Overridable Function GetColumnNumber(ByVal lineitem As ILineItem) As Integer

		Return Me.GetColumnNumber(lineitem.MullPosition)

	End Function

	''' <summary>
	''' Reads the column digit from the second character, so "B3" gives 3. A code shorter than two
	''' characters, or one whose second character is not '1'–'6', gives 0, which CheckMullPositions
	''' rejects.
	''' </summary>
	Protected Overridable Function GetColumnNumber(ByVal isMullPosition As String) As Integer

		On Error GoTo ErrorHandler

		Dim liColumnNumber As Integer = 0

		If Not String.IsNullOrEmpty(isMullPosition) AndAlso isMullPosition.Length > 1 Then
			Select Case isMullPosition(1)
				Case "6"c : liColumnNumber = 6
				Case "5"c : liColumnNumber = 5
				Case "4"c : liColumnNumber = 4
				Case "3"c : liColumnNumber = 3
				Case "2"c : liColumnNumber = 2
				Case "1"c : liColumnNumber = 1
			End Select
		End If

		Return liColumnNumber

		Exit Function

ErrorHandler:
		' When ErrMustStop returns True, Resume re-runs the statement that raised the error;
		' otherwise ErrorIn receives the method name and its arguments. The other On Error
		' handlers in the class follow the same pattern.
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.GetColumnNumber(isMullPosition)", isMullPosition)

	End Function

#End Region

#Region " GetDeductValue "

	''' <summary>
	''' Hands the data manager and the four inputs to Functions.BOM_REF_DotP; the looked-up value
	''' reaches the caller only through the ByRef odOutput.
	''' </summary>
	Protected Sub GetDeductValue(ByVal isInput1 As String, ByVal isInput2 As String, ByVal isInput3 As String, ByVal isInput4 As String, ByRef odOutput As Double)

		On Error GoTo ErrorHandler

		Functions.BOM_REF_DotP(mrDataManager, isInput1, isInput2, isInput3, isInput4, odOutput)

		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.GetDeductValue(isInput1,isInput2,isInput3,isInput4,odOutput)", New Object() {isInput1, isInput2, isInput3, isInput4, odOutput})

	End Sub

#End Region

#Region " GetRowLetter "

	''' <summary>
	''' Inverse of GetRowNumber: row number 6 maps to "A" and 1 maps to "F". Any other number,
	''' including the 0 that marks an invalid position, gives "?".
	''' </summary>
	Protected Overridable Function GetRowLetter(ByVal iiRow As Integer) As String

		Dim lsRowLetter As String = "?"

		Select Case iiRow
			Case 6 : lsRowLetter = "A"
			Case 5 : lsRowLetter = "B"
			Case 4 : lsRowLetter = "C"
			Case 3 : lsRowLetter = "D"
			Case 2 : lsRowLetter = "E"
			Case 1 : lsRowLetter = "F"
		End Select

		Return lsRowLetter

	End Function

#End Region

#Region " GetRowNumber "

	Protected Overridable Function GetRowNumber(ByVal lineItem As ILineItem) As Integer

		Return Me.GetRowNumber(lineItem.MullPosition)

	End Function

	''' <summary>
	''' Reads the row letter from the first character and numbers rows from the top down: "A4" gives
	''' 6 and "F1" gives 1. Any other letter, including a lowercase one, gives 0.
	''' </summary>
	Protected Overridable Function GetRowNumber(ByVal isMullPosition As String) As Integer

		Dim liRowNumber As Integer = 0

		If Not String.IsNullOrEmpty(isMullPosition) AndAlso isMullPosition.Length > 0 Then
			Select Case isMullPosition(0)
				Case "A"c : liRowNumber = 6
				Case "B"c : liRowNumber = 5
				Case "C"c : liRowNumber = 4
				Case "D"c : liRowNumber = 3
				Case "E"c : liRowNumber = 2
				Case "F"c : liRowNumber = 1
			End Select
		End If

		Return liRowNumber

	End Function

#End Region

#Region " SetFinMullSideCode "

	''' <summary>
	''' For every subline, finds neighbours whose edges lie within 1 inch of its own edges and
	''' overlap it along that edge. It builds a side code from bits 8 (above), 4 (below), 2 (left)
	''' and 1 (right), and clears a fin flag to "N" when neighbours on that side span the unit's
	''' full edge. Units with at least one neighbour get mullside "XX", the hex code and the four
	''' fin flags.
	''' </summary>
	<Obsolete("This was meant as a replacement for w-nailfin.p which we didn't translate before.  Now that we translate it, this shouldn't need to be called anymore. -JohnD, 2014-08-06, FogBugz:260941")> _
	Protected Sub SetFinMullSideCode()
		On Error GoTo errHandler

		Dim liMullSideCode As Integer
		Dim rLineItem As ILineItem
		Dim rLineItem2 As ILineItem
		Dim ldLeft1, ldLeft2, ldBottom1, ldBottom2, ldRight1, ldRight2, ldTop1, ldTop2 As Double
		Dim lsTopFin, lsRightFin, lsBottomFin, lsLeftFin As String
		Dim lbEdgeFound1, lbEdgeFound2, lbEdgeFound3, lbEdgeFound4 As Boolean
		Dim lbMullSideFound1, lbMullSideFound2, lbMullSideFound3, lbMullSideFound4 As Boolean
		Dim lbMullSideFound5, lbMullSideFound6, lbMullSideFound7, lbMullSideFound8 As Boolean

		' The fin flags and found-flags are reset for each unit. Found-flags persist across the
		' inner loop, so the two ends of an edge may be covered by two different neighbours.
		For Each rLineItem In mrMainLineItem.MullSubLines
			ldLeft1 = rLineItem.PositionX
			ldRight1 = ldLeft1 + GetUnitWidth(rLineItem)
			ldTop1 = rLineItem.PositionY
			ldBottom1 = ldTop1 - GetUnitHeight(rLineItem)
			lsLeftFin = "Y"
			lsRightFin = "Y"
			lsTopFin = "Y"
			lsBottomFin = "Y"
			lbEdgeFound1 = False
			lbEdgeFound2 = False
			lbEdgeFound3 = False
			lbEdgeFound4 = False
			lbMullSideFound1 = False
			lbMullSideFound2 = False
			lbMullSideFound3 = False
			lbMullSideFound4 = False
			lbMullSideFound5 = False
			lbMullSideFound6 = False
			lbMullSideFound7 = False
			lbMullSideFound8 = False
			For Each rLineItem2 In mrMainLineItem.MullSubLines
				If rLineItem2 IsNot rLineItem Then
					ldLeft2 = rLineItem2.PositionX
					ldRight2 = ldLeft2 + GetUnitWidth(rLineItem2)
					ldTop2 = rLineItem2.PositionY
					ldBottom2 = ldTop2 - GetUnitHeight(rLineItem2)
					' A neighbour whose bottom is within 1 inch of this unit's top (inclusive) and
					' that overlaps it horizontally sits above; bit 8 is added only once per unit,
					' however many neighbours qualify.
					If ldBottom2 - ldTop1 <= 1 AndAlso ldBottom2 - ldTop1 >= -1 AndAlso ldLeft2 < ldRight1 And ldRight2 > ldLeft1 Then 'bottom edge
						If lbEdgeFound1 = False Then
							liMullSideCode += 8
							lbEdgeFound1 = True
						End If
						' The top fin is cleared once this unit's left end (within 1 inch) and
						' right end (within 1 inch) are each covered by a neighbour above. For
						' example, a neighbour from X 0 to 60 above a unit from 0.5 to 59.5 clears
						' it.
						If Not String.Equals("N", lsTopFin, StringComparison.OrdinalIgnoreCase) Then
							If ldLeft1 + 1 >= ldLeft2 Then
								lbMullSideFound1 = True
							End If
							If (ldRight1 - 1) <= ldRight2 Then
								lbMullSideFound2 = True
							End If
							If lbMullSideFound1 Then
								If lbMullSideFound2 Then
									lsTopFin = "N"
								End If
							End If
						End If
					End If
					' A neighbour whose top is within 1 inch of this unit's bottom sits below: bit
					' 4, and the bottom fin is cleared when its full width is covered.
					If ldBottom1 - ldTop2 <= 1 AndAlso ldBottom1 - ldTop2 >= -1 AndAlso ldLeft2 < ldRight1 And ldRight2 > ldLeft1 Then 'top edge
						If lbEdgeFound2 = False Then
							liMullSideCode += 4
							lbEdgeFound2 = True
						End If
						If Not String.Equals(lsBottomFin, "N", StringComparison.OrdinalIgnoreCase) Then
							If ldLeft1 + 1 >= ldLeft2 Then
								lbMullSideFound3 = True
							End If
							If (ldRight1 - 1) <= ldRight2 Then
								lbMullSideFound4 = True
							End If
							If lbMullSideFound3 Then
								If lbMullSideFound4 Then
									lsBottomFin = "N"
								End If
							End If
						End If
					End If
					' A neighbour whose right edge is strictly within 1 inch of this unit's left
					' edge and that overlaps it vertically sits to the left: bit 2, and the left
					' fin is cleared when both the top and the bottom ends are covered.
					If ldLeft1 - ldRight2 < 1 AndAlso ldLeft1 - ldRight2 > -1 AndAlso ldBottom2 < ldTop1 And ldTop2 > ldBottom1 Then 'right edge
						If lbEdgeFound3 = False Then
							liMullSideCode += 2
							lbEdgeFound3 = True
						End If
						If Not String.Equals(lsLeftFin, "N", StringComparison.OrdinalIgnoreCase) Then
							If (ldTop1 - 1) <= ldTop2 Then
								lbMullSideFound5 = True
							End If
							If ldBottom1 + 1 >= ldBottom2 Then
								lbMullSideFound6 = True
							End If
							If lbMullSideFound5 Then
								If lbMullSideFound6 Then
									lsLeftFin = "N"
								End If
							End If
						End If
					End If
					' A neighbour whose left edge is strictly within 1 inch of this unit's right
					' edge sits to the right: bit 1, and the right fin is cleared under the same
					' end-coverage rule.
					If ldLeft2 - ldRight1 < 1 AndAlso ldLeft2 - ldRight1 > -1 AndAlso ldBottom2 < ldTop1 And ldTop2 > ldBottom1 Then 'left edge
						If lbEdgeFound4 = False Then
							liMullSideCode += 1
							lbEdgeFound4 = True
						End If
						If Not String.Equals(lsRightFin, "N", StringComparison.OrdinalIgnoreCase) Then
							If (ldTop1 - 1) <= ldTop2 Then
								lbMullSideFound7 = True
							End If
							If ldBottom1 + 1 >= ldBottom2 Then
								lbMullSideFound8 = True
							End If
							If lbMullSideFound7 Then
								If lbMullSideFound8 Then
									lsRightFin = "N"
								End If
							End If
						End If
					End If
				End If
			Next rLineItem2
			' With neighbours above (8) and to the right (1), the code is 9 and Hex writes "9";
			' neighbours on all four sides give 15, written as "F". The code is reset only here,
			' because when it is 0 there is nothing to reset.
			If liMullSideCode > 0 Then
				DotPFunctions.SetChar(rLineItem, "mullside", "XX", "MullValidationRulesBase.SetFinMullSideCode")
				DotPFunctions.SetAss(rLineItem, "mullsidecode", Hex(liMullSideCode), "MFunctions.Get_Fin_MullSideCode")
				DotPFunctions.SetChar(rLineItem, "lfin", lsLeftFin, "MullValidationRulesBase.SetFinMullSideCode")
				DotPFunctions.SetChar(rLineItem, "rfin", lsRightFin, "MullValidationRulesBase.SetFinMullSideCode")
				DotPFunctions.SetChar(rLineItem, "tfin", lsTopFin, "MullValidationRulesBase.SetFinMullSideCode")
				DotPFunctions.SetChar(rLineItem, "bfin", lsBottomFin, "MullValidationRulesBase.SetFinMullSideCode")
				liMullSideCode = 0
			End If
		Next rLineItem

		Exit Sub

errHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.SetFinMullSideCode")

	End Sub

#End Region

	''' <summary>
	''' In-place bubble sort by ascending LineXPosition. Items are swapped only when strictly
	''' greater, so items with equal X keep their order. A list with 0 or 1 items makes no passes.
	''' </summary>
	Protected Sub SortLineItemsByXPosition(ByVal lineInfoItems As List(Of LineItemInfo))
		On Error GoTo errHandler

		Dim lineInfo1 As LineItemInfo
		Dim lineInfo2 As LineItemInfo

		' Each pass moves the largest remaining X to lastIndex, so the next pass can stop one
		' element earlier.
		For lastIndex As Integer = lineInfoItems.Count - 1 To 1 Step -1
			For index As Integer = 0 To lastIndex - 1
				lineInfo1 = lineInfoItems(index)
				lineInfo2 = lineInfoItems(index + 1)
				If lineInfo1.LineXPosition > lineInfo2.LineXPosition Then
					lineInfoItems(index) = lineInfo2
					lineInfoItems(index + 1) = lineInfo1
				End If
			Next
		Next

		Exit Sub

errHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.SortLineItemsByXPosition(lineInfoItems)", lineInfoItems)
	End Sub

	''' <summary>
	''' Same bubble sort, but ordered by descending LineYPosition. Because Y grows upward, the
	''' topmost item ends up first.
	''' </summary>
	Protected Sub SortLineItemsByYPosition(ByVal lineInfoItems As List(Of LineItemInfo))
		On Error GoTo errHandler

		Dim lineInfo1 As LineItemInfo
		Dim lineInfo2 As LineItemInfo

		For lastIndex As Integer = lineInfoItems.Count - 1 To 1 Step -1
			For index As Integer = 0 To lastIndex - 1
				lineInfo1 = lineInfoItems(index)
				lineInfo2 = lineInfoItems(index + 1)
				If lineInfo1.LineYPosition < lineInfo2.LineYPosition Then
					lineInfoItems(index) = lineInfo2
					lineInfoItems(index + 1) = lineInfo1
				End If
			Next
		Next

		Exit Sub

errHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.SortLineItemsByYPosition(lineInfoItems)", lineInfoItems)
	End Sub

	''' <summary>
	''' Result of GetSublineRowOrientation, which compares the row numbers of two sublines found by
	''' their generic codes.
	''' </summary>
	Protected Enum ESublineRowOrientation
		NotInConsecutiveRows
		FirstAboveSecond
		SecondAboveFirst
		InSameRow
	End Enum

	''' <summary>
	''' Value type holding a subline's position and size, as used by the two sort helpers. Assigning
	''' list elements copies the whole structure.
	''' </summary>
	Protected Structure LineItemInfo
		Public LinePosition As Integer
		Public LineXPosition As Double
		Public LineYPosition As Double
		Public LineItemHeight As Double
		Public LineItemWidth As Double
		Public LineItemBottom As Double
	End Structure

#End Region

#Region " CheckMullPositions "

	' The steps of a mull check whose rules differ by catalog; a catalog overrides them to check
	' its own layouts, totals and patterns. Here the layout has no further rule to fail.
	Protected Overridable Function PutMullsInArray() As Boolean Implements IMullValidationRules.PutMullsInArray
		Return True
	End Function

	''' <summary>
	''' The pricing flag is not read in the base class; an override decides how it affects its
	''' totals.
	''' </summary>
	Protected Overridable Function CalculateMullTotals(ByVal pricing As Boolean) As Boolean Implements IMullValidationRules.CalculateMullTotals
		Return True
	End Function

	Protected Overridable Function CheckMullRules() As Boolean Implements IMullValidationRules.CheckMullRules
		Return True
	End Function

	Protected Overridable Sub SetXYPositionsBasedOnTitan() Implements IMullValidationRules.SetXYPositionsBasedOnTitan
	End Sub

	''' <summary>
	''' Requires every subline's position to be exactly two characters, with both the row letter and
	''' the column digit valid. The first bad position raises an error, which goes to the handler
	''' below; True is returned only when every subline passes.
	''' </summary>
	Protected Overridable Function CheckMullPositions() As Boolean Implements IMullValidationRules.CheckMullPositions

		On Error GoTo ErrorHandler

		For Each lineitem As ILineItem In mrMainLineItem.MullSubLines
			If String.IsNullOrEmpty(lineitem.MullPosition) OrElse lineitem.MullPosition.Length <> 2 OrElse GetRowNumber(lineitem.MullPosition) = 0 OrElse GetColumnNumber(lineitem.MullPosition) = 0 Then
				Err.Raise(-2147216500, Description:="Error: Mulls may be no more than 6 rows high, and no more than 6 columns wide.")
			End If
		Next lineitem

		Return True

		Exit Function

ErrorHandler:

		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.CheckMullPositions")

	End Function

#End Region

#Region " Message "

	''' <summary>
	''' Holds the text of the last failed check. Nothing here clears it, so an earlier message
	''' remains until a later failure overwrites it.
	''' </summary>
	Protected Overridable ReadOnly Property Message() As String Implements IMullValidationRules.Message
		Get
			Return msMessage
		End Get
	End Property

#End Region

#Region " GetMullRules "

	''' <summary>
	''' Loads the rule strings for the subline pattern code and keeps only the rows whose In_Entity
	''' value ComparisonFunctions.IsEntityValid accepts for the main line item's EntityID. The
	''' strings are kept in reader order. A Nothing reader gives an empty collection.
	''' </summary>
	Protected Overridable Function GetMullRules() As StringCollection Implements IMullValidationRules.GetMullRules

		On Error GoTo ErrorHandler

		Dim iscRules As New StringCollection

		Using ir As IDataReader = mrDataManager.GetMullRulesData(mrMainLineItem.MullSubLines.MullPatternCode)

			If Not ir Is Nothing Then
				Dim lsMainLineItemEntityID As String = mrMainLineItem.EntityID
				' Column ordinals are looked up once, before the read loop, and then reused for
				' every row.
				Dim liInEntityColumn As Integer = DataReaderFunctions.GetOrdinalFromDataReader(ir, "In_Entity")
				Dim liMullRuleColumn As Integer = DataReaderFunctions.GetOrdinalFromDataReader(ir, "Mull_Rule")
				While ir.Read
					If ComparisonFunctions.IsEntityValid(DataReaderFunctions.GetStringFromDataReader(ir, liInEntityColumn), lsMainLineItemEntityID) Then
						iscRules.Add(DataReaderFunctions.GetStringFromDataReader(ir, liMullRuleColumn))
					End If
				End While
				ir.Close()
			End If
		End Using

		Return iscRules

		Exit Function

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.GetMullRules")

	End Function

#End Region

	''' <summary>
	''' Setting this changes the main line item that every helper walks. The drawing-graph fields
	''' are not rebuilt until SetUpMullGraph is called again.
	''' </summary>
	Protected Overridable Property ParentLineItem() As ILineItem Implements IMullValidationRules.ParentLineItem
		Get

			Return mrMainLineItem

		End Get
		Set(ByVal Value As ILineItem)

			mrMainLineItem = Value

		End Set
	End Property

#Region " GetQtyOfHorizontalStuds "

	''' <summary>
	''' The base class reports no studs; catalogs that use them override both stud counts.
	''' </summary>
	Protected Overridable Function GetQtyOfHorizontalStuds() As Integer Implements IMullValidationRules.GetQtyOfHorizontalStuds

		Return 0

	End Function

#End Region

#Region " GetQtyOfVerticalStuds "

	Protected Overridable Function GetQtyOfVerticalStuds() As Integer Implements IMullValidationRules.GetQtyOfVerticalStuds

		Return 0

	End Function

#End Region

#Region " SpecialAttributeInheritance "

	''' <summary>
	''' Hook called with an attribute for catalog-specific inheritance; the base class does nothing.
	''' </summary>
	Protected Overridable Sub SpecialAttributeInheritance(ByVal MIDEVIOAttribute As IAttribute) Implements IMullValidationRules.SpecialAttributeInheritance

	End Sub

#End Region

	''' <summary>
	''' The three warning properties simply return the fields that a derived check has filled.
	''' </summary>
	Protected Overridable ReadOnly Property WarningMessage() As String Implements IMullValidationRules.WarningMessage
		Get

			Return msWarningMessage

		End Get
	End Property

	Protected Overridable ReadOnly Property WarningMessageCaption() As String Implements IMullValidationRules.WarningMessageCaption
		Get

			Return msWarningMessageCaption

		End Get
	End Property

	Protected Overridable ReadOnly Property WarningMessageIcon() As MsgBoxStyle Implements IMullValidationRules.WarningMessageIcon
		Get

			Return miWarningMessageIcon

		End Get
	End Property

#Region " GetWidthOfHorizontalStuds "

	''' <summary>
	''' Defaults the unit to inches. Because the overload is overridable, a derived override of the
	''' Units version is what actually runs.
	''' </summary>
	Protected Overridable Function GetWidthOfHorizontalStuds() As Double Implements IMullValidationRules.GetWidthOfHorizontalStuds

		On Error GoTo ErrorHandler

		Return GetWidthOfHorizontalStuds(IMullValidationRules.MeasurementUnits.Inches)

		Exit Function

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.GetWidthOfHorizontalStuds")


	End Function

	''' <summary>
	''' The base class has no stud width, so it returns 0 for any unit.
	''' </summary>
	Protected Overridable Function GetWidthOfHorizontalStuds(ByVal Units As IMullValidationRules.MeasurementUnits) As Double Implements IMullValidationRules.GetWidthOfHorizontalStuds

		Return 0

	End Function

#End Region

#Region " GetWidthOfVerticalStuds "

	Protected Overridable Function GetWidthOfVerticalStuds() As Double Implements IMullValidationRules.GetWidthOfVerticalStuds

		On Error GoTo ErrorHandler

		Return GetWidthOfVerticalStuds(IMullValidationRules.MeasurementUnits.Inches)

		Exit Function

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.GetWidthOfVerticalStuds")

	End Function

	Protected Overridable Function GetWidthOfVerticalStuds(ByVal Units As IMullValidationRules.MeasurementUnits) As Double Implements IMullValidationRules.GetWidthOfVerticalStuds

		Return 0

	End Function

#End Region

#Region " GetUnitHeight "

	''' <summary>
	''' Uses special rules when present, with isDrawing False. Otherwise it calls the overridable
	''' two-argument overload, which in the base class returns 0. Every rectangle built from a zero
	''' height then collapses to its top edge.
	''' </summary>
	Protected Overridable Function GetUnitHeight(ByVal LineItem As ILineItem) As Double Implements IMullValidationRules.GetUnitHeight

		If m_specialRules IsNot Nothing Then
			Return m_specialRules.GetUnitHeight(LineItem, IMullValidationRules.MeasurementUnits.Inches, False)
		Else
			Return Me.GetUnitHeight(LineItem, IMullValidationRules.MeasurementUnits.Inches)
		End If

	End Function

	Protected Overridable Function GetUnitHeight(ByVal LineItem As ILineItem, ByVal Units As IMullValidationRules.MeasurementUnits) As Double Implements IMullValidationRules.GetUnitHeight

		If m_specialRules IsNot Nothing Then
			Return m_specialRules.GetUnitHeight(LineItem, Units, False)
		End If

		Return 0

	End Function

#End Region

	''' <summary>
	''' Forwards isDrawing only to the special rules. Without them, it falls back to the
	''' two-argument overload and isDrawing is not used.
	''' </summary>
	Protected Overridable Function GetUnitHeight(ByVal lineItem As ILineItem, ByVal units As IMullValidationRules.MeasurementUnits, ByVal isDrawing As Boolean) As Double Implements IMullValidationRules.GetUnitHeight

		If m_specialRules IsNot Nothing Then
			Return m_specialRules.GetUnitHeight(lineItem, units, isDrawing)
		End If

		Return GetUnitHeight(lineItem, units)
	End Function

#Region " GetUnitWidth "

	''' <summary>
	''' Mirrors the one-argument GetUnitHeight: it uses special rules in inches when present, and
	''' otherwise the overridable two-argument overload, which returns 0 in the base class.
	''' </summary>
	Protected Overridable Function GetUnitWidth(ByVal LineItem As ILineItem) As Double Implements IMullValidationRules.GetUnitWidth

		If m_specialRules IsNot Nothing Then
			Return m_specialRules.GetUnitWidth(LineItem, IMullValidationRules.MeasurementUnits.Inches)
		Else
			Return Me.GetUnitWidth(LineItem, IMullValidationRules.MeasurementUnits.Inches)
		End If

	End Function

	Protected Overridable Function GetUnitWidth(ByVal LineItem As ILineItem, ByVal Units As IMullValidationRules.MeasurementUnits) As Double Implements IMullValidationRules.GetUnitWidth

		If m_specialRules IsNot Nothing Then
			Return m_specialRules.GetUnitWidth(LineItem, Units)
		End If

		Return 0

	End Function

#End Region

#Region " SetAlignment "

	''' <summary>
	''' Classifies each row (letter A–F) as left aligned, centered or right aligned, by comparing
	''' the row's leftmost origin and farthest right edge with those of the whole mull. It then
	''' writes the result into each subline's "alignment" attribute.
	''' </summary>
	Protected Sub SetAlignment()

		On Error GoTo ErrorHandler

		' Index 0 holds each row's smallest positive X origin, index 1 its farthest right edge,
		' and index 2 its alignment code. The second dimension is the row index 0–5 for letters
		' A–F.
		Dim ldaorigins(2, 5) As Double
		Dim ldXOrigin As Double
		Dim ldXFarthest As Double
		Dim ldOldXOrigin As Double
		Dim ldOldXFarthest As Double
		Dim lsalign As String
		Dim lnvalign As Integer
		Dim lnxloc As Integer
		Dim rlineitem As ILineItem
		Dim lsPlace As String
		Dim lsLetter As String
		Dim lnWidth As Double
		Dim liCounter As Integer

		For Each rlineitem In mrMainLineItem.MullSubLines
			lsPlace = rlineitem.MullPosition
			lsLetter = Left(lsPlace, 1)
			ldOldXOrigin = rlineitem.PositionX
			lnWidth = GetUnitWidth(rlineitem)
			ldOldXFarthest = ldOldXOrigin + lnWidth
			' "A" maps to 0 and "F" to 5. A letter outside A–F gives −1, and the array access then
			' raises an error that goes to the handler.
			lnxloc = InStr("ABCDEF", lsLetter) - 1
			' The row origin is stored only when it is the first positive origin seen for the row
			' or smaller than the stored one. An origin of exactly 0 is never recorded.
			If ldOldXOrigin < ldaorigins(0, lnxloc) AndAlso ldaorigins(0, lnxloc) > 0 Then
			ElseIf ldOldXOrigin > ldaorigins(0, lnxloc) AndAlso ldaorigins(0, lnxloc) = 0 Then
			Else
				GoTo 5
			End If
			ldaorigins(0, lnxloc) = ldOldXOrigin
			' The mull-wide origin follows the same rule, but only when this unit has just lowered
			' its row's origin; otherwise control jumps to 5.
			If ldOldXOrigin > 0 AndAlso ldXOrigin = 0 Then
			ElseIf ldXOrigin > 0 AndAlso ldOldXOrigin < ldXOrigin Then
			Else
				GoTo 5
			End If
			ldXOrigin = ldOldXOrigin
			'=====
5:
			' The right-edge tracking runs for every unit, whether or not its origin was recorded.
			If ldOldXFarthest > ldaorigins(1, lnxloc) Then
				ldaorigins(1, lnxloc) = ldOldXFarthest
				If ldOldXFarthest > ldXFarthest Then
					ldXFarthest = ldOldXFarthest
				End If
			End If
		Next

		liCounter = 0
		Do
			' Rows with no recorded values keep code 0. A row whose origin is within 1 inch of the
			' mull origin is left aligned, whatever its right edge.
			If ldaorigins(0, liCounter) = 0 AndAlso ldaorigins(1, liCounter) = 0 Then
			ElseIf ldaorigins(0, liCounter) <= ldXOrigin + 1 AndAlso ldaorigins(1, liCounter) < ldXFarthest - 1 Then
				ldaorigins(2, liCounter) = 0
			ElseIf ldaorigins(0, liCounter) <= ldXOrigin + 1 AndAlso ldaorigins(1, liCounter) > ldXFarthest - 1 Then
				ldaorigins(2, liCounter) = 0
			ElseIf ldaorigins(0, liCounter) > ldXOrigin + 1 AndAlso ldaorigins(1, liCounter) > ldXFarthest - 1 Then
				' With the mull spanning X 10 to 70, a row from 30 to 70 has 30 > 11 and 70 > 69,
				' so it gets code 2. A row from 25 to 55 has 55 < 69, so it gets code 1
				' (centered).
				ldaorigins(2, liCounter) = 2
			ElseIf ldaorigins(0, liCounter) > ldXOrigin + 1 AndAlso ldaorigins(1, liCounter) < ldXFarthest - 1 Then
				ldaorigins(2, liCounter) = 1
			End If
			''end check for sign side and flush units
			''next place position
			liCounter += 1
		Loop Until liCounter > 5

		' Each subline takes the code of its row letter. Code 0, and any case that matched no
		' branch above, is written as "Left Aligned".
		For Each rlineitem In mrMainLineItem.MullSubLines
			lsLetter = Left(rlineitem.MullPosition, 1)
			lnxloc = InStr("ABCDEF", lsLetter) - 1
			lnvalign = CInt(ldaorigins(2, lnxloc))
			If lnvalign = 1 Then
				lsalign = "Centered"
			ElseIf lnvalign = 2 Then
				lsalign = "Right Aligned"
			Else
				lsalign = "Left Aligned"
			End If
			DotPFunctions.SetChar(rlineitem, "alignment", lsalign, "MullValidationRulesBase.SetAlignment")
		Next

		Exit Sub

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.SetAlignment")

	End Sub

#End Region

#Region " GetSublineRowOrientation "

	''' <summary>
	''' Searches the sublines for one matching genericA and another matching genericB under
	''' ComparisonFunctions.Can_Do2. The first pair found in the same row or in adjacent rows
	''' decides the result. The ByRef outputs hold the last items examined, even when
	''' NotInConsecutiveRows is returned.
	''' </summary>
	Protected Function GetSublineRowOrientation(ByVal genericA As String, ByVal genericB As String, ByVal mainLineItem As ILineItem,
																Optional ByRef genericALineItem As ILineItem = Nothing, _
																Optional ByRef genericBLineItem As ILineItem = Nothing) As ESublineRowOrientation

		On Error GoTo ErrorHandler

		Dim griA As Integer
		Dim griB As Integer

		For Each rlineItemA As ILineItem In mainLineItem.MullSubLines
			If ComparisonFunctions.Can_Do2(genericA, rlineItemA.GenericItemID) Then
				genericALineItem = rlineItemA
				griA = GetRowNumber(rlineItemA.MullPosition)

				For Each rlineItemB As ILineItem In mainLineItem.MullSubLines
					If rlineItemB IsNot rlineItemA Then
						If ComparisonFunctions.Can_Do2(genericB, rlineItemB.GenericItemID) Then
							genericBLineItem = rlineItemB
							griB = GetRowNumber(rlineItemB.MullPosition)

							' Pairs two or more rows apart do not end the search; the scan moves
							' on to the next candidate.
							If griA <> griB Then

								If griA - 1 = griB OrElse griB - 1 = griA Then 'lines are consecutive
									' Higher row numbers are higher up, so A in row 5 and B in row
									' 4 means the first is above the second.
									If griA > griB Then
										Return ESublineRowOrientation.FirstAboveSecond
									ElseIf griB > griA Then 'this compare makes sense.
										' These reassign the ByVal copies only. When both sublines
										' share the same generic ID, the pair is reported as
										' FirstAboveSecond, because either subline could have been
										' taken as the first.
										genericA = rlineItemA.GenericItemID
										genericB = rlineItemB.GenericItemID

										'this should be a row above for the subline having the generic code
										'if the two subline generic codes are the same.
										If String.Equals(genericA, genericB, StringComparison.OrdinalIgnoreCase) Then
											Return ESublineRowOrientation.FirstAboveSecond
										Else
											Return ESublineRowOrientation.SecondAboveFirst
										End If
									End If
								End If

							Else 'in same row
								Return ESublineRowOrientation.InSameRow
							End If
						End If
					End If
				Next

			End If
		Next

		Return ESublineRowOrientation.NotInConsecutiveRows

		Exit Function

ErrorHandler:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.GetSublineRowOrientation(genericA,genericB,mainLineItem,genericALineItem,genericBLineItem)", New Object() {genericA, genericB, mainLineItem, genericALineItem, genericBLineItem})

	End Function

#End Region

	''' <summary>
	''' Builds both rectangles from position and unit size and defers to the numeric overload.
	''' Either item being Nothing gives False.
	''' </summary>
	Protected Function SublinesSidebySide(ByVal lineitem1 As ILineItem, ByVal lineitem2 As ILineItem) As Boolean
		Try
			Dim l1AreSideBySide As Boolean = False

			If lineitem1 IsNot Nothing AndAlso lineitem2 IsNot Nothing Then

				Dim ldSubline1Left As Double
				Dim ldSubline1Right As Double
				Dim ldSubline1Top As Double
				Dim ldSubline1Bottom As Double
				Dim ldSubline2Left As Double
				Dim ldSubline2Right As Double
				Dim ldSubline2Top As Double
				Dim ldSubline2Bottom As Double

				ldSubline1Left = lineitem1.PositionX
				ldSubline1Right = ldSubline1Left + GetUnitWidth(lineitem1)
				ldSubline1Top = lineitem1.PositionY
				ldSubline1Bottom = ldSubline1Top - GetUnitHeight(lineitem1)

				ldSubline2Left = lineitem2.PositionX
				ldSubline2Right = ldSubline2Left + GetUnitWidth(lineitem2)
				ldSubline2Top = lineitem2.PositionY
				ldSubline2Bottom = ldSubline2Top - GetUnitHeight(lineitem2)

				l1AreSideBySide = SublinesSidebySide(ldSubline1Left, ldSubline1Right, ldSubline1Top, ldSubline1Bottom, _
																						 ldSubline2Left, ldSubline2Right, ldSubline2Top, ldSubline2Bottom)

			End If

			Return l1AreSideBySide

		Catch ex As Exception
			m_logger.ErrorException("An error occurred in MullValidationRulesBase.SublinesSidebySide.", ex)
			Throw
		End Try

	End Function

	Protected Function SublinesSidebySide(ByVal left1 As Double, ByVal right1 As Double, ByVal top1 As Double, ByVal bottom1 As Double, _
																				ByVal left2 As Double, ByVal right2 As Double, ByVal top2 As Double, ByVal bottom2 As Double) As Boolean
		Try

			Dim result As Boolean = False

			'Verify left1 and right2 or right1 and left2 are equal
			If Math.Abs(left2 - right1) < 4 OrElse Math.Abs(left1 - right2) < 4 Then

				'Adjust values to give ourselves room for horizontal edge rules
				top1 -= 4
				bottom1 += 4
				top2 -= 4
				bottom2 += 4

				' Each rectangle is shrunk by 4 inches at the top and the bottom, and then a top
				' or bottom edge of one must fall inside the other's range. Units spanning Y 60 to
				' 0 and Y 40 to 0 qualify (36 lies in 56 to 4), but a unit spanning Y 100 to 60
				' does not, because it only meets the other at a corner.
				If (top1 <= top2 AndAlso top1 >= bottom2) OrElse (bottom1 <= top2 AndAlso bottom1 >= bottom2) OrElse _
					(top2 <= top1 AndAlso top2 >= bottom1) OrElse (bottom2 <= top1 AndAlso bottom2 >= bottom1) Then

					result = True

				End If
			End If

			Return result

		Catch ex As Exception
			m_logger.ErrorException("An error occurred in MullValidationRulesBase.SublinesSidebySide.", ex)
			Throw
		End Try
	End Function

	''' <summary>
	''' The base class allows no gap between units; catalogs override this value.
	''' </summary>
	Protected Overridable ReadOnly Property AllowedGapDistance() As Double Implements IMullValidationRules.AllowedGapDistance
		Get
			Return 0
		End Get
	End Property

#Region " SublinesContainAttrValue "

	''' <summary>
	''' Reads the named character attribute from each subline and returns True at the first exact
	''' match. The same buffer is reused on every pass, and False is returned when no subline
	''' matches.
	''' </summary>
	Protected Function SublinesContainAttrValue(ByVal mainLineItem As ILineItem, ByVal attrName As String, ByVal attrValueToFind As String) As Boolean

		On Error GoTo eh

		Dim sAtrrValue As String = String.Empty

		For Each lineItem As ILineItem In mainLineItem.MullSubLines
			DotPFunctions.GetChar(lineItem, attrName, sAtrrValue)
			If sAtrrValue = attrValueToFind Then
				Return True
			End If
		Next

		Return False

		Exit Function

eh:
		If HuntERR31.HuntERR31.ErrMustStop() Then Resume
		HuntERR31.HuntERR31.ErrorIn("MullValidationRulesBase.SublinesContainAttrValue(mainLineItem,attrName,attrValueToFind)", New Object() {mainLineItem, attrName, attrValueToFind})

	End Function

#End Region

	''' <summary>
	''' Recomputes each subline's MullPosition from geometry alone. The row letter is 6 minus the
	''' largest number of units stacked above it along a probe column, and the column digit is 1
	''' plus the largest number of units to its left along a probe row. Probes run every 6 inches
	''' and skip coordinates within 2 of any unit's left or top edge, so probe points fall inside
	''' units rather than on their edges.
	''' </summary>
	Protected Overridable Sub ComputeTitanMullPositions()

		Try


			Dim liUnitsWide As Integer
			Dim liUnitsHigh As Integer
			Dim lfBooleanUniqueYValues As Boolean
			Dim liYValueRow1, liXValue As Double
			Dim liMaxX As Double
			Dim liMaxY As Double
			Dim liMinX As Double
			Dim liMinY As Double

			Dim lstMullUniqueXValues As New List(Of Double)
			Dim lstMullUniqueYValues As New List(Of Double)
			Dim larrYValues(1) As Double


			' Coordinates within 2 of one already in the list count as the same edge, so the lists
			' hold distinct left edges and distinct tops.
			For Each lclsdrawing As ILineItem In mrMainLineItem.MullSubLines
				'Count Unique X Values
				If Not ListContainsValue(lstMullUniqueXValues, lclsdrawing.PositionX, 2) Then
					lstMullUniqueXValues.Add(lclsdrawing.PositionX)
				End If

				'Count Unique Y Values
				If Not ListContainsValue(lstMullUniqueYValues, lclsdrawing.PositionY, 2) Then
					lstMullUniqueYValues.Add(lclsdrawing.PositionY)
				End If
			Next


			'Set Dimensions of Mull
			GetMullDimensions(liMinX, liMinY, liMaxX, liMaxY)

			''Get Y Range of Second Mull Row
			For Each lcLineItem As ILineItem In mrMainLineItem.MullSubLines
				' The first top-row unit that is narrower than the whole mull marks the top row as
				' split. Its top and bottom are recorded and later passed to
				' PreventDuplicateMullPositions.
				If ComparisonFunctions.CompareNumbers(lcLineItem.PositionY, ComparisonFunctions.OperTypes.Equal, liMaxY, 2) AndAlso _
					 ComparisonFunctions.CompareNumbers(GetUnitWidth(lcLineItem), ComparisonFunctions.OperTypes.NotEqual, liMaxX - liMinX, 2) Then

					lfBooleanUniqueYValues = True
					larrYValues(0) = lcLineItem.PositionY
					larrYValues(1) = larrYValues(0) - GetUnitHeight(lcLineItem)
					Exit For
				End If
			Next

			'Calculate Mull Position X and Y
			For Each lcLineItem As ILineItem In mrMainLineItem.MullSubLines

				liYValueRow1 = lcLineItem.PositionY
				liXValue = lcLineItem.PositionX

				Dim unitsToLeft As New List(Of ILineItem)
				' A top-row unit skips the scan below and keeps 6, which is row "A".
				liUnitsHigh = 6

				'Set X Position and Check Left Side Edge
				If Not ComparisonFunctions.CompareNumbers(liYValueRow1, ComparisonFunctions.OperTypes.Equal, liMaxY, 2) Then

					Dim liUnitsToLeft As Integer = 0
					Dim vertUnits As New List(Of ILineItem)

					' Scans probe columns starting 1 inch inside the left edge, and probe rows
					' from 1 inch below the top down to this unit's top.
					For index As Integer = CInt(liMinX) + 1 To CInt(liMaxX) Step 6

						vertUnits.Clear()

						If ListContainsValue(lstMullUniqueXValues, index, 2) = True Then
							Continue For
						End If

						For index2 As Integer = CInt(liMaxY) - 1 To CInt(liYValueRow1) Step -6

							If ListContainsValue(lstMullUniqueYValues, index2, 2) = True Then
								Continue For
							End If

							For Each lclLineItem As ILineItem In mrMainLineItem.MullSubLines

								If lcLineItem IsNot lclLineItem Then
									Dim lineItemTop As Double = lclLineItem.PositionY
									Dim lineItemBottom As Double = lineItemTop - GetUnitHeight(lclLineItem)
									Dim lineItemLeft As Double = lclLineItem.PositionX
									Dim lineItemRight As Double = lineItemLeft + GetUnitWidth(lclLineItem)
									' A unit is counted when it strictly contains the probe point
									' and its bottom lies above this unit's top. Despite its name,
									' unitsToLeft keeps the units stacked above, from the column
									' that crosses the most of them.
									If ComparisonFunctions.CompareNumbers(lineItemLeft, ComparisonFunctions.OperTypes.LessThan, index, 2) AndAlso _
										 ComparisonFunctions.CompareNumbers(lineItemRight, ComparisonFunctions.OperTypes.GreaterThan, index, 2) AndAlso _
										 ComparisonFunctions.CompareNumbers(lineItemTop, ComparisonFunctions.OperTypes.GreaterThan, index2, 2) AndAlso _
										 ComparisonFunctions.CompareNumbers(lineItemBottom, ComparisonFunctions.OperTypes.LessThan, index2, 2) AndAlso _
										 ComparisonFunctions.CompareNumbers(lineItemBottom, ComparisonFunctions.OperTypes.GreaterThan, liYValueRow1, 2) AndAlso _
										 vertUnits.Contains(lclLineItem) = False Then
										vertUnits.Add(lclLineItem)
									End If
								End If

							Next

						Next

						If vertUnits.Count > liUnitsToLeft Then
							liUnitsToLeft = vertUnits.Count
							unitsToLeft.Clear()
							unitsToLeft.AddRange(vertUnits)
						End If

					Next

					' For example, two units stacked above along the deepest column give 6 − 2 =
					' 4, which is row "C".
					liUnitsHigh -= liUnitsToLeft

				End If

				'Set Y Position and Check Top Side Edge
				liUnitsWide = 1
				If Not ComparisonFunctions.CompareNumbers(liXValue, ComparisonFunctions.OperTypes.Equal, liMinX, 2) Then

					Dim liUnitsToTop As Integer = 0
					Dim horzUnits As New List(Of ILineItem)

					' Counts, for each probe row between the mull top and bottom, the units
					' containing a probe point from the left edge up to this unit's X. The largest
					' count plus 1 becomes the column digit.
					For index As Integer = CInt(liMaxY) - 1 To CInt(liMinY) Step -6

						horzUnits.Clear()

						If ListContainsValue(lstMullUniqueYValues, index, 2) = True Then
							Continue For
						End If

						For index2 As Integer = CInt(liMinX) + 1 To CInt(liXValue) Step 6

							If ListContainsValue(lstMullUniqueXValues, index2, 2) = True Then
								Continue For
							End If

							For Each lclLineItem As ILineItem In mrMainLineItem.MullSubLines

								If lcLineItem IsNot lclLineItem Then

									Dim lineItemTop As Double = lclLineItem.PositionY
									Dim lineItemBottom As Double = lineItemTop - GetUnitHeight(lclLineItem)
									Dim lineItemLeft As Double = lclLineItem.PositionX
									Dim lineItemRight As Double = lineItemLeft + GetUnitWidth(lclLineItem)

									If ComparisonFunctions.CompareNumbers(lineItemLeft, ComparisonFunctions.OperTypes.LessThan, index2, 2) AndAlso _
										 ComparisonFunctions.CompareNumbers(lineItemRight, ComparisonFunctions.OperTypes.GreaterThan, index2, 2) AndAlso _
										 ComparisonFunctions.CompareNumbers(lineItemTop, ComparisonFunctions.OperTypes.GreaterThan, index, 2) AndAlso _
										 ComparisonFunctions.CompareNumbers(lineItemBottom, ComparisonFunctions.OperTypes.LessThan, index, 2) AndAlso _
										 horzUnits.Contains(lclLineItem) = False Then
										horzUnits.Add(lclLineItem)
									End If
								End If

							Next

						Next

						If horzUnits.Count > liUnitsToTop Then
							liUnitsToTop = horzUnits.Count
						End If

					Next

					liUnitsWide += liUnitsToTop

				End If

				'Check for position duplication from stacking mull inside mull
				If lfBooleanUniqueYValues AndAlso PreventDuplicateMullPositions(lcLineItem, unitsToLeft, liMaxY, larrYValues) = False Then
					liUnitsHigh -= 1
				End If

				' A position is only rebuilt from the counts; nothing here stops two sublines from
				' getting the same code.
				lcLineItem.MullPosition = GetRowLetter(liUnitsHigh) & liUnitsWide.ToString

			Next

			Exit Sub
		Catch ex As Exception
			m_logger.ErrorException("An error occurred in MullValidationRulesBase.ComputeTitanMullPositions.", ex)
			Throw
		End Try

	End Sub

#Region " ListContainsValue "

	''' <summary>
	''' Uses CompareNumbers with the given tolerance, so with tolerance 2 the list {30} matches
	''' 31.5. A Nothing or empty list gives False.
	''' </summary>
	Protected Overridable Function ListContainsValue(ByVal lst As List(Of Double), ByVal valueToSearchFor As Double, ByVal tolerance As Double) As Boolean

		If Not lst Is Nothing AndAlso lst.Count > 0 Then

			For Each d As Double In lst
				If ComparisonFunctions.CompareNumbers(d, ComparisonFunctions.OperTypes.Equal, valueToSearchFor, tolerance) Then
					Return True
				End If
			Next

		End If

		Return False

	End Function

#End Region

#Region " GetMullDimensions"

	Protected Overridable Sub GetMullDimensions(ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double)

		GetMullDimensions(mrMainLineItem, minX, minY, maxX, maxY)

	End Sub

	''' <summary>
	''' Computes the bounding box of all sublines from their tops, their bottoms (top − height) and
	''' their right edges (X + width). The ±99999 starting values stay unchanged when there are no
	''' sublines.
	''' </summary>
	Protected Overridable Sub GetMullDimensions(ByVal mainline As ILineItem, ByRef minX As Double, ByRef minY As Double, ByRef maxX As Double, ByRef maxY As Double)
		Try
			Dim height As Double
			Dim width As Double
			' posX and posY are Single, so positions are converted to single precision before they
			' are compared and added.
			Dim posX As Single
			Dim posY As Single

			minX = 99999
			maxX = -99999
			minY = 99999
			maxY = -99999

			For Each lcLineItem As ILineItem In mainline.MullSubLines

				height = GetUnitHeight(lcLineItem)
				width = GetUnitWidth(lcLineItem)
				posX = lcLineItem.PositionX
				posY = lcLineItem.PositionY

				If minX > posX Then
					minX = posX
				End If

				If maxX < posX + width Then
					maxX = posX + width
				End If

				If minY > posY - height Then
					minY = posY - height
				End If

				If maxY < posY Then
					maxY = posY
				End If

			Next
		Catch ex As Exception
			m_logger.ErrorException("An error occurred in MullValidationRulesBase.GetMullDimensions.", ex)
			Throw
		End Try
	End Sub

#End Region

#Region " PreventDuplicateMullPositions "

	''' <summary>
	''' Returns True for a top-row unit or when yUnitsAboveCurr is empty. Otherwise only the first
	''' unit in the list decides: True if its span lies within the recorded top-row range, False
	''' otherwise. False makes the caller move the unit one row further down.
	''' </summary>
	Protected Overridable Function PreventDuplicateMullPositions(ByVal currLineItem As ILineItem, ByVal yUnitsAboveCurr As List(Of ILineItem), ByVal maxY As Double, ByVal yRangeOfRowA() As Double) As Boolean
		Try
			If ComparisonFunctions.CompareNumbers(currLineItem.PositionY, ComparisonFunctions.OperTypes.NotEqual, maxY, 2) Then
				For Each unit As ILineItem In yUnitsAboveCurr
					If ComparisonFunctions.CompareNumbers(unit.PositionY, ComparisonFunctions.OperTypes.LessThanOrEqualTo, yRangeOfRowA(0), 2) AndAlso _
						 ComparisonFunctions.CompareNumbers(unit.PositionY - GetUnitHeight(unit), ComparisonFunctions.OperTypes.GreaterThanOrEqualTo, yRangeOfRowA(1), 2) Then
						Return True
					Else
						Return False
					End If
				Next
			End If

			Return True

		Catch ex As Exception
			m_logger.ErrorException("An error occurred in MullValidationRulesBase.PreventDuplicateMullPositions.", ex)
			Throw
		End Try
	End Function

#End Region

	''' <summary>
	''' Splits the drawing graph into horizontal and vertical subgraphs and lists every path that
	''' leads to each leaf node. With no main line item or no graph, the fields stay Nothing and the
	''' uneven checks pass.
	''' </summary>
	Protected Sub SetUpMullGraph()
		If mrMainLineItem IsNot Nothing Then
			Dim mullDrawingInfo As ILineItemDirectedGraph = mrMainLineItem.DrawingInfo.LineItemGraph
			If mullDrawingInfo IsNot Nothing Then
				m_horizontalDirGraph = mullDrawingInfo.GetHorizontalSubGraph()
				' SelectMany is deferred, so the path lists are re-queried from the subgraph each
				' time a check enumerates them.
				m_horizontalPaths = m_horizontalDirGraph.GetLeafNodes().SelectMany(Function(leafnode) m_horizontalDirGraph.GetPathsToNodes(leafnode))

				m_verticalDirGraph = mullDrawingInfo.GetVerticalSubGraph()
				m_verticalPaths = m_verticalDirGraph.GetLeafNodes.SelectMany(Function(leafnode) m_verticalDirGraph.GetPathsToNodes(leafnode))
			End If
		End If
	End Sub

	Protected m_horizontalPaths As IEnumerable(Of IEnumerable(Of ILineItemNodeBase)) = Nothing
	Protected m_horizontalDirGraph As ILineItemDirectedGraph = Nothing
	Protected m_verticalPaths As IEnumerable(Of IEnumerable(Of ILineItemNodeBase)) = Nothing
	Protected m_verticalDirGraph As ILineItemDirectedGraph = Nothing

#Region " GetColumnHeightFromPath "

	''' <summary>
	''' Adds each node's height in inches and its position string, and increments the caller's
	''' unitsHigh. A path of 24, 24 and 30 inches with a 1.5-inch connector gives 78 + 2 × 1.5 = 81.
	''' </summary>
	Protected Overridable Function GetColumnHeightFromPath(ByVal path As IEnumerable(Of ILineItemNodeBase), ByVal mullPositions As List(Of String), ByRef unitsHigh As Integer) As Double
		Dim colHeight As Double = 0.0
		For Each line As ILineItem In From node As ILineItemNodeBase In path Select node.LineItem
			If mullPositions IsNot Nothing Then
				mullPositions.Add(line.MullPosition)
			End If
			colHeight += line.GetHeight(IMullValidationRules.MeasurementUnits.Inches)
			unitsHigh += 1
		Next

		' A single unit has no connectors, so only a path with two or more nodes is augmented.
		If path.Count > 1 Then
			colHeight += AugmentColumnHeight(unitsHigh)
		End If

		Return colHeight
	End Function

#End Region


	''' <summary>
	''' One connector sits between each pair of stacked units. The count includes whatever unitsHigh
	''' held before the path was walked.
	''' </summary>
	Protected Overridable Function AugmentColumnHeight(ByVal unitsHigh As Integer) As Double
		Return (unitsHigh - 1) * GetMullConnectorHeight()
	End Function

	Protected Overridable Function GetMullConnectorHeight() As Double
		Return 0.0
	End Function


#Region " GetRowWidthFromPath "

	''' <summary>
	''' Same accumulation as GetColumnHeightFromPath, but across a row, using widths and connector
	''' widths. The caller resets unitsWide to 0 before each path.
	''' </summary>
	Protected Overridable Function GetRowWidthFromPath(ByVal path As IEnumerable(Of ILineItemNodeBase), ByVal mullPositions As List(Of String), ByRef unitsWide As Integer) As Double
		Dim rowWidth As Double = 0.0
		Dim width As Double = 0.0
		For Each line As ILineItem In From node As ILineItemNodeBase In path Select node.LineItem
			If mullPositions IsNot Nothing Then
				mullPositions.Add(line.MullPosition)
			End If
			width = line.GetWidth(IMullValidationRules.MeasurementUnits.Inches)
			rowWidth += width
			unitsWide += 1
		Next

		If path.Count > 1 Then
			rowWidth += AugmentRowWidth(unitsWide)
		End If

		Return rowWidth
	End Function

	Protected Overridable Function AugmentRowWidth(ByVal unitsWide As Integer) As Double
		Return (unitsWide - 1) * GetMullConnectorWidth()
	End Function

	Protected Overridable Function GetMullConnectorWidth() As Double
		Return 0.0
	End Function

#End Region

#Region " CheckForUnevenMullHeightBasedOnDrawingInfo "

	''' <summary>
	''' Passes when there is no vertical graph. With no vertical edges, every leaf must match the
	''' graph's mull height. Then every column path must add up to the height of the first non-zero
	''' column; the mismatched columns are listed in msMessage.
	''' </summary>
	Protected Overridable Function CheckForUnevenMullHeightBasedOnDrawingInfo(ByVal lineItem As ILineItem) As Boolean
		Dim result As Boolean = True
		Dim unevenUnits As String = String.Empty
		Dim invalidUnits As New List(Of String)

		If m_verticalDirGraph Is Nothing Then
			Return result
		End If

		' No edges means no stacked units, so each unit alone must be as tall as the mull;
		' mismatches are joined with "," into the message.
		If m_verticalDirGraph.Edges.Count = 0 Then
			Dim mullHeight As Double = m_verticalDirGraph.GetMullHeight()
			unevenUnits = Join(m_verticalDirGraph.GetLeafNodes().
													 Where(Function(node) node.LineItem.GetHeight(IMullValidationRules.MeasurementUnits.Inches) <> mullHeight).
													 Select(Function(node) node.LineItem.MullPosition).
													 ToArray(), ",")
			result = String.IsNullOrEmpty(unevenUnits)
			If result = False Then
				msMessage = String.Format("Uneven heights were found in unit(s): {0}", unevenUnits)
			End If
		End If

		If result = True Then
			Dim vertHeight As Double = 0
			Dim colHeight As Double = 0
			Dim rowsInColumn As New List(Of String)

			For Each path As IEnumerable(Of ILineItemNodeBase) In m_verticalPaths
				rowsInColumn.Clear()
				colHeight = GetColumnHeightFromPath(path, rowsInColumn, 0)

				If vertHeight = 0 Then
					vertHeight = colHeight
				ElseIf colHeight <> vertHeight Then
					invalidUnits.AddRange(rowsInColumn)
					' Only the last position of each mismatched column carries that column's
					' total, for example "A2, B2 column height: 80".
					invalidUnits(invalidUnits.Count - 1) = invalidUnits(invalidUnits.Count - 1) + " column height: " + colHeight.ToString()
					result = False
				End If

			Next
			If result = False Then
				Dim sb As New System.Text.StringBuilder
				For index As Integer = 0 To invalidUnits.Count - 1
					If index <> invalidUnits.Count - 1 Then
						sb.AppendFormat("{0}, ", invalidUnits(index))
					Else
						sb.Append(invalidUnits(index))
					End If
				Next
				unevenUnits = sb.ToString()
				msMessage = String.Format("Uneven Height found in Mull column: {0}{1}", vbCrLf, unevenUnits)
			End If
		End If

		Return result
	End Function

#End Region

#Region " CheckForUnevenMullWidthsBasedOnDrawingInfo "

	''' <summary>
	''' Passes when there is no horizontal graph. The width check compares every row path with the
	''' first non-zero row. When it fails, the message lists the mismatched rows, then a line break,
	''' then the reference row with its width.
	''' </summary>
	Protected Overridable Function CheckForUnevenMullWidthsBasedOnDrawingInfo(ByVal lineItem As ILineItem) As Boolean
		Dim result As Boolean = True
		Dim unevenUnits As String = String.Empty
		Dim invalidUnits As New List(Of String)
		Dim mullWidth As New List(Of String)

		If m_horizontalDirGraph Is Nothing Then
			Return result
		End If

		' The no-edge shortcut applies only when the nodes span more than one row number; each
		' lone unit must then be as wide as the mull.
		If m_horizontalDirGraph.Edges.Count = 0 AndAlso m_horizontalDirGraph.Nodes.Values.GroupBy(Function(node) GetRowNumber(node.LineItem)).Count > 1 Then
			Dim mullWidthA As Double = m_horizontalDirGraph.GetHorizontalSubGraph().GetMullWidth()
			unevenUnits = Join(m_horizontalDirGraph.GetLeafNodes().
													 Where(Function(node) node.LineItem.GetWidth(IMullValidationRules.MeasurementUnits.Inches) <> mullWidthA).
													 Select(Function(node) node.LineItem.MullPosition).
													 ToArray(), ",")
			result = String.IsNullOrEmpty(unevenUnits)
			If result = False Then
				msMessage = String.Format("Uneven widths were found in unit(s): {0}", unevenUnits)
			End If
		End If

		If result = True Then
			Dim rowWidth As Double = 0
			Dim unitWidth As Double = 0
			Dim unitsPerRow As New List(Of String)

			Dim unitsWide As Integer = 0
			For Each path As IEnumerable(Of ILineItemNodeBase) In m_horizontalPaths
				unitsWide = 0
				unitsPerRow.Clear()
				rowWidth = GetRowWidthFromPath(path, unitsPerRow, unitsWide)

				' The first path with a non-zero width becomes the reference, and its positions
				' are kept for the message.
				If unitWidth = 0 Then
					unitWidth = rowWidth
					mullWidth.AddRange(unitsPerRow)
					mullWidth(mullWidth.Count - 1) = mullWidth(mullWidth.Count - 1) + " row width: " + rowWidth.ToString()
				Else
					' Paths with no units and no width are skipped, so they are not counted as
					' mismatches.
					If unitsWide = 0 AndAlso rowWidth = 0 Then
						Continue For
					End If

					If rowWidth <> unitWidth Then
						invalidUnits.AddRange(unitsPerRow)
						invalidUnits(invalidUnits.Count - 1) = invalidUnits(invalidUnits.Count - 1) + " row width: " + rowWidth.ToString()
						result = False
					End If
				End If
			Next
			If result = False Then
				Dim sb As New System.Text.StringBuilder
				For invalidUnitsIndex As Integer = 0 To invalidUnits.Count - 1
					If invalidUnitsIndex <> invalidUnits.Count - 1 Then
						sb.AppendFormat("{0}, ", invalidUnits(invalidUnitsIndex))
					Else
						sb.Append(invalidUnits(invalidUnitsIndex))
					End If
				Next
				sb.AppendFormat("{0}", vbCrLf)
				For mullWidthIndex As Integer = 0 To mullWidth.Count - 1
					If mullWidthIndex <> mullWidth.Count - 1 Then
						sb.AppendFormat("{0}, ", mullWidth(mullWidthIndex))
					Else
						sb.Append(mullWidth(mullWidthIndex))
					End If
				Next
				unevenUnits = sb.ToString()
				msMessage = String.Format("Uneven Width found in Mull Row: {0}{1}", vbCrLf, unevenUnits)
			End If
		End If

		Return result
	End Function

#End Region

#End Region

End Class
