' Holds the values one drawn line item carries: panel and rail settings, lettered dimensions and
' lite counts, handing codes, quote identification, glazing and lite specs, and flags.
' DecodedHanding and ROSizeAdjustment are its only methods.
Namespace Interfaces.BLDraw
	Public Interface IBLLineItem

		''' <summary>
		''' RadiusLights, RailArray and later DimensionV are typed As Object, so the compiler
		''' accepts any value and readers must test or convert what they get.
		''' </summary>
		Property RadiusLights() As Object
		Property RailArray() As Object
		Property PanelHeight() As Double
		Property DoorPanel() As String
		Property RailPanelWork() As Boolean
		Property RailHeight() As Double
		Property PanelType() As Boolean

		Property DrawPanels() As Boolean
		Property DrawLockRails() As Boolean
		Property DrawRails() As Boolean

        Property DirtyFlag() As Boolean
        Property ModifyDim() As Boolean
        Property TotalLites() As String
		Property MetaFile() As String
		Property MullPosition() As String

		Property DimensionA() As Double
		Property DimensionB() As Double
		Property DimensionC() As Double
		Property DimensionD() As Double
		Property DimensionE() As Double
		Property DimensionF() As Double
		Property DimensionV() As Object
		''' <summary>
		''' Lite counts are Integers in width and height sets lettered A to F, the same letters as
		''' DimensionA to DimensionF. The Smr sets below stop at D.
		''' </summary>
		Property LitesWA() As Integer
		Property LitesWB() As Integer
		Property LitesWC() As Integer
		Property LitesWD() As Integer
		Property LitesWE() As Integer
		Property LitesWF() As Integer
		Property LitesHA() As Integer
		Property LitesHB() As Integer
		Property LitesHC() As Integer
		Property LitesHD() As Integer
		Property LitesHE() As Integer
		Property LitesHF() As Integer
		Property SmrWA() As Integer
		Property SmrWB() As Integer
		Property SmrWC() As Integer
		Property SmrWD() As Integer
        Property SmrHA() As Integer
        Property SmrHB() As Integer
        Property SmrHC() As Integer
        Property SmrHD() As Integer
        ''' <summary>
        ''' There are eight handing strings, Handing1 to Handing8. DecodedHanding takes one handing
        ''' string and returns another string.
        ''' </summary>
        Property Handing1() As String
        Property Handing2() As String
        Property Handing3() As String
        Property Handing4() As String
        Property Handing5() As String
        Property Handing6() As String
        Property Handing7() As String
        Property Handing8() As String
		Property ExtTrim() As String
		Property QuoteNum() As String
		Property Quoteline() As String
		Property SubLine() As String
		Property Location() As String
		Property QuoteRef() As String
		Property DrawName() As String
		Property DrawFlag() As Boolean
		Property ROFlag() As Boolean
		Property Glazing() As String
		Property LiteType() As String
		Property LiteSpecs() As Double
		Property SmrType() As String
		Property SmrSpecs() As Double
		''' <summary>
		''' Qty is a String although WinType and the lite counts are Integers, so numeric use needs
		''' a conversion that copes with empty or non-numeric text.
		''' </summary>
		Property Qty() As String
        Property WinType() As Integer
		Function DecodedHanding(ByVal handing As String) As String

        Function ROSizeAdjustment(ByVal size As Double, ByVal position As String) As Double
	End Interface
End Namespace
