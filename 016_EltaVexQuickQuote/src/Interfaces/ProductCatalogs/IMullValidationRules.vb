' Declares mull validation for a parent line item: positioning, rule checks, totals, and the sizes
' of units and studs, with optional MeasurementUnits conversion. ParentLineItem is the only
' writable property and the only line item the parameterless checks can reach through this
' interface. Results come back as Booleans and through the Message and warning properties.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Namespace Interfaces.ProductCatalogs
    Public Interface IMullValidationRules

        ''' <summary>
        ''' Explicit values 0, 1 and 2 keep each unit's number fixed when it is stored or cast to
        ''' Integer.
        ''' </summary>
        Enum MeasurementUnits
            Inches = 0
            Millimeters = 1
            ' The mull builder's picture units.
            Drawing = 2
        End Enum

        Function CheckMullPositions() As Boolean

        Function GetMullRules() As System.Collections.Specialized.StringCollection

        ''' <summary>
        ''' Overloads without Units leave the unit choice to the implementation. Passing a
        ''' MeasurementUnits value fixes it.
        ''' </summary>
        Function GetUnitHeight(ByVal LineItem As Attributer.ILineItem) As Double
        Function GetUnitHeight(ByVal LineItem As Attributer.ILineItem, ByVal Units As MeasurementUnits) As Double

        Function GetUnitHeight(ByVal lineItem As Attributer.ILineItem, ByVal units As MeasurementUnits, ByVal isDrawing As Boolean) As Double

        Function GetUnitWidth(ByVal LineItem As Attributer.ILineItem) As Double
        Function GetUnitWidth(ByVal LineItem As Attributer.ILineItem, ByVal Units As MeasurementUnits) As Double

        Function GetQtyOfHorizontalStuds() As Integer

        Function GetQtyOfVerticalStuds() As Integer

        Function GetWidthOfHorizontalStuds() As Double
        Function GetWidthOfHorizontalStuds(ByVal Units As MeasurementUnits) As Double

        Function GetWidthOfVerticalStuds() As Double
        Function GetWidthOfVerticalStuds(ByVal Units As MeasurementUnits) As Double

        Sub SpecialAttributeInheritance(ByVal MIDEVIOAttribute As Attributer.IAttribute)

        ReadOnly Property Message() As String
        Property ParentLineItem() As Attributer.ILineItem
        ReadOnly Property WarningMessage() As String
        ReadOnly Property WarningMessageCaption() As String
        ''' <summary>
        ''' Message, caption and icon match what a MsgBox call takes, so a caller can show the
        ''' warning directly.
        ''' </summary>
        ReadOnly Property WarningMessageIcon() As MsgBoxStyle
        ReadOnly Property AllowedGapDistance() As Double
        Function PutMullsInArray() As Boolean
        ''' <summary>
        ''' pricing is passed straight through, so one call serves both the validation pass and the
        ''' pricing pass.
        ''' </summary>
        Function CalculateMullTotals(ByVal pricing As Boolean) As Boolean
        Function CheckMullRules() As Boolean
        Sub SetXYPositionsBasedOnTitan()
    End Interface
End Namespace
