' Enumerable collection of ILineItem sublines with placement and validation data. Add places an
' item with its mull position, Single X and Y, and rule codes, and can also check its attributes.
' Stud counts and widths, the pattern code and the warning message, caption and icon describe the
' group.
Namespace Interfaces.Attributer
	Public Interface IMullSubLineCollection
		Inherits IEnumerable(Of ILineItem)

		ReadOnly Property AllowedGapDistance As Double
		ReadOnly Property Count As Integer
		''' <summary>
		''' IsValid is a property with an Optional parameter, so reading IsValid is the same as
		''' reading IsValid(False).
		''' </summary>
		ReadOnly Property IsValid(Optional pricing As Boolean = False) As Boolean
		''' <summary>
		''' Item is not declared Default, so callers must write coll.Item(0) or coll.Item("key");
		''' coll(0) does not compile.
		''' </summary>
		ReadOnly Property Item(index As Integer) As ILineItem
		ReadOnly Property Item(key As String) As ILineItem
		ReadOnly Property JSysDriverCollection As IJSysDriverCollection
		ReadOnly Property MullPatternCode As String
		ReadOnly Property MullPatternDescription As String
		ReadOnly Property MullValidationErrors As String
		ReadOnly Property QtyOfHorizontalStuds As Integer
		ReadOnly Property QtyOfVerticalStuds As Integer
		ReadOnly Property WarningMessage As String
		ReadOnly Property WarningMessageCaption As String
		ReadOnly Property WarningMessageIcon As MsgBoxStyle
		ReadOnly Property WidthOfHorizontalStuds As Double
		ReadOnly Property WidthOfVerticalStuds As Double
		Sub Add(item As ILineItem, mullPosition As String, positionX As Single, positionY As Single, jSysDrvRuleCodes As String(), checkAttributes As Boolean)
		Sub CreateJSysDrvSublines(progressIndicator As IProgressIndicator)
		Function GetMullRules() As System.Collections.Specialized.StringCollection
		Function GetVisibleGenericsCollection(productGroupId As String) As EltaVex.QuickQuote.Interfaces.CatalogManager.IGenericCollection
		Function IndexOf(item As ILineItem) As Integer
		Sub Remove(item As ILineItem)
		Sub SetCFormulaStr()
		Sub SetXYPositionsBasedOnTitan()
	End Interface
End Namespace
