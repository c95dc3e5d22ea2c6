' Works out the geometry of mulled units, the child line items held in a parent's MullSubLines.
' SetXYPositionsBasedOnMullPosition turns row-letter, column-digit MullPosition codes into
' PositionX and PositionY in inches. PositionY is the top edge, and Y grows upward.
' SetLineitemDrawingInfo then reads those coordinates to record which units sit above, below, left
' or right of each other, and builds a LineItemDirectedGraph from them, so positions must be set
' first. Both methods recurse into nested mull groups, and GetMullTotals derives row and column
' counts and overall mull size from the same codes and coordinates.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Attributer

''' <summary>
''' provide useful mullion drawing functions
''' </summary>
Public NotInheritable Class DrawingFunctions

    ''' <summary>
    ''' Private so the class cannot be instantiated; every member is Shared.
    ''' </summary>
    Private Sub New()
        ' static class
    End Sub

    ''' <summary>
    ''' Character code of 'A', the letter of the first mull row; row counts are taken as a letter's
    ''' code minus this value plus one.
    ''' </summary>
    Const _baseRow As Integer = 65

    Const _baseColumn As Integer = 1


    ''' <summary>
    ''' Fills each child's DrawingInfo Top, Bottom, Left and Right lists from the children's current
    ''' coordinates. Each unit adds only to its own lists, so a pair of adjacent units is recorded
    ''' once from each side.
    ''' </summary>
    Public Shared Sub SetLineitemDrawingInfo(ByVal lineitem As ILineItem)

        ' Base tolerance in inches, added to the catalog's height or width tolerance when edges
        ' are matched, so gaps such as the 0.1 layout offset still count as touching.
        Dim mullTolerance As Double = 2.0

        ' A null or childless line item has nothing to relate, and no graph is built for it.
        If lineitem Is Nothing OrElse
            lineitem.MullSubLines Is Nothing OrElse
            lineitem.MullSubLines.Count <= 0 Then
            Exit Sub
        End If

        'reset the linitem drawing info
        For Each subLineitemUnit As ILineItem In lineitem.MullSubLines
            ' Every child is cleared before any neighbor is added, so repeated calls don't keep
            ' stale or duplicate entries.
            subLineitemUnit.DrawingInfo.TopLineitems.Clear()
            subLineitemUnit.DrawingInfo.BottomLineitems.Clear()
            subLineitemUnit.DrawingInfo.LeftLineitems.Clear()
            subLineitemUnit.DrawingInfo.RightLineitems.Clear()
        Next


        For Each subLineitemUnit As ILineItem In lineitem.MullSubLines

            ' Frame units are skipped here as sources and below as neighbors, so they get no
            ' neighbors, appear in no one's lists and are not recursed into.
            If subLineitemUnit.Generic.IsFrameGeneric Then
                Continue For
            End If

            'check to see if there is any neighboiring unit
            For Each subLineitemNeighboringUnit As ILineItem In lineitem.MullSubLines

                ' Reference check so a unit is never listed as its own neighbor.
                If subLineitemNeighboringUnit Is subLineitemUnit Then
                    Continue For
                End If

                If Not subLineitemNeighboringUnit.Generic.IsFrameGeneric Then

                    ' Strict horizontal overlap: the neighbor's right edge is past this unit's
                    ' left edge, and its left edge is before this unit's right edge. Units that
                    ' only touch at a corner fail this test and go on to the side test.
                    If Not ComparisonFunctions.CompareNumbers(subLineitemNeighboringUnit.PositionX + subLineitemNeighboringUnit.GetWidth(IMullValidationRules.MeasurementUnits.Inches), ComparisonFunctions.OperTypes.LessThanOrEqualTo, subLineitemUnit.PositionX, 0) AndAlso
                        Not ComparisonFunctions.CompareNumbers(subLineitemNeighboringUnit.PositionX, ComparisonFunctions.OperTypes.GreaterThanOrEqualTo, subLineitemUnit.PositionX + subLineitemUnit.GetWidth(IMullValidationRules.MeasurementUnits.Inches), 0) Then

                        Dim varianceHeight As Double = 0

                        varianceHeight = mullTolerance + lineitem.ProductCatalog.SpecialRules.MullHeightTolerance(lineitem)

                        ' Example: A1 at X=0, top 30, height 30, and B1 at X=0, height 24, top
                        ' 54.1 (bottom 30.1). For B1, A1's top of 30 is within tolerance of B1's
                        ' bottom of 30.1, so A1 goes in B1's Bottom list. For A1, B1's bottom
                        ' matches A1's top, so B1 goes in A1's Top list.
                        If ComparisonFunctions.CompareNumbers(subLineitemNeighboringUnit.PositionY, ComparisonFunctions.OperTypes.Equal, subLineitemUnit.PositionY - subLineitemUnit.GetHeight(IMullValidationRules.MeasurementUnits.Inches), varianceHeight) Then
                            'neighboring mull is located at the bottom
                            subLineitemUnit.DrawingInfo.Add(LineitemLocations.Bottom, subLineitemNeighboringUnit)
                            ' Moves to the next neighbor, so a unit found above or below is not
                            ' also tested as left or right.
                            Continue For
                        ElseIf ComparisonFunctions.CompareNumbers(subLineitemNeighboringUnit.PositionY - subLineitemNeighboringUnit.GetHeight(IMullValidationRules.MeasurementUnits.Inches), ComparisonFunctions.OperTypes.Equal, subLineitemUnit.PositionY, varianceHeight) Then
                            'neighboring mull is locate at the top
                            subLineitemUnit.DrawingInfo.Add(LineitemLocations.Top, subLineitemNeighboringUnit)
                            Continue For
                        End If
                    End If

                    ' Strict vertical overlap, the mirror of the horizontal test: the neighbor's
                    ' bottom is below this unit's top, and its top is above this unit's bottom.
                    If Not ComparisonFunctions.CompareNumbers(subLineitemNeighboringUnit.PositionY - subLineitemNeighboringUnit.GetHeight(IMullValidationRules.MeasurementUnits.Inches), ComparisonFunctions.OperTypes.GreaterThanOrEqualTo, subLineitemUnit.PositionY, 0) AndAlso
                        Not ComparisonFunctions.CompareNumbers(subLineitemNeighboringUnit.PositionY, ComparisonFunctions.OperTypes.LessThanOrEqualTo, subLineitemUnit.PositionY - subLineitemUnit.GetHeight(IMullValidationRules.MeasurementUnits.Inches), 0) Then

                        Dim varianceWidth As Double = 0
                        Dim variance As Double = 0

                        ' The catalog width tolerance is used twice: it shifts the edge being
                        ' compared, and it is added into the tolerance passed to the comparison.
                        variance = lineitem.ProductCatalog.SpecialRules.MullWidthTolerance(lineitem)
                        varianceWidth = mullTolerance + variance

                        If ComparisonFunctions.CompareNumbers(subLineitemNeighboringUnit.PositionX + subLineitemNeighboringUnit.GetWidth(IMullValidationRules.MeasurementUnits.Inches), ComparisonFunctions.OperTypes.Equal, subLineitemUnit.PositionX - variance, varianceWidth) Then
                            'neighboring unit is on the left of the source unit
                            subLineitemUnit.DrawingInfo.Add(LineitemLocations.Left, subLineitemNeighboringUnit)
                        ElseIf ComparisonFunctions.CompareNumbers(subLineitemNeighboringUnit.PositionX - variance, ComparisonFunctions.OperTypes.Equal, subLineitemUnit.PositionX + subLineitemUnit.GetWidth(IMullValidationRules.MeasurementUnits.Inches), varianceWidth) Then
                            'neighboring unit is on the right of the source unit
                            subLineitemUnit.DrawingInfo.Add(LineitemLocations.Right, subLineitemNeighboringUnit)
                        End If

                    End If

                End If

            Next

            ' Recurse only after this child's own neighbors are found, so units nested inside it
            ' get their own lists and graph.
            If subLineitemUnit.MullSubLines IsNot Nothing AndAlso subLineitemUnit.MullSubLines.Count > 0 Then
                SetLineitemDrawingInfo(subLineitemUnit)
            End If

        Next

        ' Built after every child's lists are filled, because the graph is constructed from this
        ' line item.
        lineitem.DrawingInfo.LineItemGraph = New LineItemDirectedGraph(lineitem)

    End Sub

    ''' <summary>
    ''' The catalog is only checked for Nothing and passed on when recursing; the layout depends
    ''' only on MullPosition codes and unit sizes.
    ''' </summary>
    Public Shared Sub SetXYPositionsBasedOnMullPosition(ByVal catalog As Interfaces.CatalogManager.ICatalog, ByVal parentUnit As ILineItem)

        ' Gap in inches left between adjacent units.
        Dim offset As Single = 0.1

        If parentUnit Is Nothing OrElse
            parentUnit.MullSubLines Is Nothing OrElse
            parentUnit.MullSubLines.Count <= 0 OrElse
             catalog Is Nothing Then
            Exit Sub
        End If

        'order mullines by their positions
        Dim sublineitems As List(Of ILineItem) = parentUnit.MullSubLines.OrderBy(Function(i) i.MullPosition).ToList()

        If sublineitems Is Nothing OrElse
            sublineitems.Count <= 0 Then
            Exit Sub
        End If

        Dim currentch As Integer = 0
        ' The first row letter comes from the lowest code; if that code is empty, row 'A' is
        ' assumed.
        If Not String.IsNullOrEmpty(sublineitems(0).MullPosition) Then
            currentch = Asc(sublineitems(0).MullPosition.Substring(0, 1))
        Else
            currentch = _baseRow
        End If

        Dim currentColumn As Integer = 1

        ' This is the code anchored at the origin: the first row letter plus column 1. If the
        ' lowest code is "A2" with no "A1", nothing matches, and that first unit keeps its old
        ' position.
        Dim firstElement As String = String.Concat(Chr(currentch), (currentColumn).ToString())

        Dim ch As Integer = currentch
        Dim col As Integer = 1

        Dim previousmullUnit As ILineItem = Nothing


        Dim previousch As Integer = 0
        Dim previouscol As Integer = 0

        For Each mullUnit As ILineItem In sublineitems

            ' A unit with an empty code reuses the previous unit's row and column values.
            If Not String.IsNullOrEmpty(mullUnit.MullPosition) Then
                ch = Asc(mullUnit.MullPosition.Substring(0, 1))
                ' Only the second character is read as the column, so column numbers are single
                ' digits.
                col = Convert.ToInt16(mullUnit.MullPosition.Substring(1, 1))
            End If

            If String.Equals(mullUnit.MullPosition, firstElement) Then
                'set the first mull position  
                mullUnit.PositionX = 0
                ' Setting Y to the unit's height puts its bottom edge at 0.
                mullUnit.PositionY = Convert.ToSingle(mullUnit.GetHeight(IMullValidationRules.MeasurementUnits.Inches))
            ElseIf previousmullUnit IsNot Nothing Then

                ' The next column in the same row goes to the right of the previous unit plus the
                ' offset, top-aligned; for example, A1 at X=0 with width 20 puts A2 at X=20.1. A
                ' skipped column, such as A1 followed by A3, matches neither branch, and A3 keeps
                ' its old position.
                If (ch = previousch AndAlso col = previouscol + 1) Then
                    mullUnit.PositionX = previousmullUnit.PositionX + Convert.ToSingle(previousmullUnit.GetWidth(IMullValidationRules.MeasurementUnits.Inches)) + offset
                    mullUnit.PositionY = previousmullUnit.PositionY
                ElseIf ch = previousch + 1 Then

                    ' The first unit of a new row looks up the unit with the same column in the
                    ' row below, so B1 looks up A1. If there is no such unit, the position is left
                    ' unchanged.
                    Dim searchCriteria As String = String.Concat(Chr(ch - 1), col.ToString())


                    Dim matchingFirstRowItem = (From c As ILineItem In sublineitems
                                                Where String.Equals(c.MullPosition, searchCriteria)).FirstOrDefault()
                    If matchingFirstRowItem IsNot Nothing Then
                        mullUnit.PositionX = matchingFirstRowItem.PositionX
                        ' The unit stacks above the match with its bottom one offset above the
                        ' match's top: A1 with top 30 and B1 with height 24 give 30 + 24 + 0.1 =
                        ' 54.1.
                        mullUnit.PositionY = matchingFirstRowItem.PositionY + Convert.ToSingle(mullUnit.GetHeight(IMullValidationRules.MeasurementUnits.Inches)) + offset
                    End If

                End If

            End If

            ' Remembered after every unit, including ones left unpositioned, so each unit is
            ' compared with its predecessor in code order.
            previousmullUnit = mullUnit
            previouscol = col
            previousch = ch

            If mullUnit.MullSubLines IsNot Nothing AndAlso mullUnit.MullSubLines.Count > 0 Then
                ' Nested groups are laid out from their own origin, so their coordinates are not
                ' offset by this unit's position.
                SetXYPositionsBasedOnMullPosition(catalog, mullUnit)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Results come back through the ByRef parameters and are left as passed in when there are no
    ''' children. Every child code needs at least two characters, because characters 0 and 1 are
    ''' indexed directly.
    ''' </summary>
    Private Shared Sub GetMullTotals(ByVal lineitem As ILineItem,
                              ByRef numOfRows As Integer, ByRef numOfColumns As Integer,
                              ByRef mullWidth As Double, ByRef mullHeight As Double)

        If lineitem Is Nothing OrElse Not lineitem.MullSubLines.Count > 0 Then
            Exit Sub
        End If

        ' Codes A1, A2 and B1 give 'B' = 66, so 66 - 65 + 1 = 2 rows, and the highest digit gives
        ' 2 columns.
        numOfRows = Asc(lineitem.MullSubLines.Max(Function(x) x.MullPosition(0))) - _baseRow + 1
        numOfColumns = Char.GetNumericValue(lineitem.MullSubLines.Max(Function(x) x.MullPosition(1)))


        Dim lowestPositionYs As Double
        Dim largestHeight As Double
        Dim largestWidths As Double
        Dim lowestPositionX As Double

        Dim sortedPosY As List(Of ILineItem) = Nothing
        Dim sortedPosX As List(Of ILineItem) = Nothing
        Dim sortedDesc As List(Of ILineItem) = Nothing
        Dim sortedAsc As List(Of ILineItem) = Nothing
        Dim sortedMaxYPosition As List(Of ILineItem) = Nothing
        sortedPosY = lineitem.MullSubLines.OrderBy(Function(y) y.PositionY).ToList()
        sortedPosX = lineitem.MullSubLines.OrderBy(Function(x) x.PositionX).ToList()
        sortedDesc = lineitem.MullSubLines.OrderByDescending(Function(y) y.PositionY).ToList()
        sortedAsc = lineitem.MullSubLines.OrderByDescending(Function(x) x.PositionX).ToList()
        sortedMaxYPosition = lineitem.MullSubLines.OrderBy(Function(y) y.PositionY).
                                ThenBy(Function(x) x.PositionX).ToList()

        ' Height is the highest top minus the lowest bottom, and width is the rightmost right edge
        ' minus the leftmost left edge.
        lowestPositionYs = sortedPosY.Min(Function(sl) sl.PositionY - sl.GetHeight(IMullValidationRules.MeasurementUnits.Inches))
        largestHeight = sortedMaxYPosition.Max(Function(sl) sl.PositionY)
        largestWidths = sortedMaxYPosition.Max(Function(sl) sl.PositionX + sl.GetWidth(IMullValidationRules.MeasurementUnits.Inches))
        lowestPositionX = sortedMaxYPosition.Min(Function(sl) sl.PositionX)

        mullHeight = largestHeight - lowestPositionYs
        mullWidth = largestWidths - lowestPositionX

        'check to see if there are overmulls located side by side in a row, if so then increase the mullwidth
        Dim collection As IEnumerable(Of IGrouping(Of Char, ILineItem)) = lineitem.MullSubLines.GroupBy(Function(z) z.MullPosition(0))
        Dim totalVerticalHeights As Double = 0
        Dim totalHorizontalWidths As Double = 0

        ' Each row (same letter) with more than one unit can widen mullWidth to the sum of its
        ' widths. With totalHorizontalWidths at 0 nothing is added for gaps, so A1 and A2 of width
        ' 20 give 40.
        For Each groupItem As IGrouping(Of Char, ILineItem) In collection
            If groupItem.Count > 1 Then
                Dim rowWidths As Double = groupItem.Sum(Function(w) w.GetWidth(IMullValidationRules.MeasurementUnits.Inches))
                rowWidths = rowWidths + ((groupItem.Count - 1) * totalHorizontalWidths)

                If rowWidths > mullWidth Then
                    mullWidth = rowWidths
                End If
            End If
        Next

        collection = lineitem.MullSubLines.GroupBy(Function(z) z.MullPosition(1))
        Dim totalSideWidths As Double = 0

        ' Columns (same digit) are treated the same way: the summed heights of a column can raise
        ' mullHeight.
        For Each groupItem As IGrouping(Of Char, ILineItem) In collection
            If groupItem.Count > 1 Then
                totalVerticalHeights = groupItem.Sum(Function(h) h.GetHeight(IMullValidationRules.MeasurementUnits.Inches))
                totalVerticalHeights = totalVerticalHeights + ((groupItem.Count - 1) * totalHorizontalWidths)

                If totalVerticalHeights > mullHeight Then
                    mullHeight = totalVerticalHeights
                End If
            End If
        Next

    End Sub

End Class
