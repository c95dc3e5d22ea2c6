' Adjusts door and sidelite drawing geometry for FP Synchro by finding rails, edges and arcs at
' given heights in an array of line and arc records, then redrawing shortened or moved copies and
' adding extra virtual DLO outlines. The array is read four entries per DLO, so entry i belongs to
' DLO Int(i / 4). A DLO is left alone when the entry in m_parentAndVirtualDLOs with that
' VirtualDloIndex has the type to skip. Heights and X positions are matched through CompareEQ,
' mostly with a 0.05 tolerance. DrawLRLines and DrawLRArcs do the drawing, and the methods that
' change the collection end with Load_Lines and SortAllLinesAndPointers. DrawAdditionalDLO also
' grows m_parentAndVirtualDLOs, renumbers its entries and sets the g_iVirtualDLODoorHandle1 and
' g_bVirtualRailDLO globals.
Imports EltaVex.CAD
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports EltaVex.QuickQuote.HuntERR31
Imports WW.Cad.Drawing
Imports WW.Math

Partial Class clsDat_TGDocs
    '6/28/06
    Inherits System.Collections.ObjectModel.KeyedCollection(Of String, clsDat_TGDoc)

#Region "FP Synchro"

    ''' <summary>
    ''' Lowers a bottom rail: finds a horizontal line at targetMeasurement and two vertical lines
    ''' whose lower end sits there, then redraws all three with that end raised or lowered by
    ''' bottomAdd. Returns True if at least one such group was redrawn, and False when none was or
    ''' an error was trapped.
    ''' </summary>
    Private Function ModifyDrawingBottom(ByRef dloCollection() As modTGLineUtils.TempEntityInfo,
                                         ByVal targetMeasurement As Double, ByVal bottomAdd As Double,
                                        ByVal layer As String, Optional unitTypeToSkip As clsDat_TGDocs.UnitTypes = clsDat_TGDocs.UnitTypes.Sidelite) As Boolean
        On Error GoTo ProcError

        ' Becomes True only after a full group of bottom line plus two verticals has been redrawn.
        Dim booBottomColumnsExist As Boolean = False


        ' Holds the bottom horizontal line waiting to be redrawn, with -1 meaning no line has been
        ' found yet.
        Dim leftBottomEntityIndex As Integer = -1
        Dim X1ForLeftBottom As Double = 0
        Dim X2ForLeftBottom As Double = 0
        Dim leftBottomY2 As Double = 0

        Dim unitType As clsDat_TGDocs.UnitTypes

        ' The first vertical line found with its lower end on the target; later verticals fill the
        ' second slot.
        Dim firstLeftTopEntityIndex As Integer = -1
        Dim firstLeftTopX1 As Double = 0
        Dim firstLeftTopX2 As Double = 0
        Dim firstLeftTopY1 As Double = 0
        Dim firstLeftTopY2 As Double = 0

        Dim secondLeftTopEntityIndex As Integer = -1
        Dim secondLeftTopX1 As Double = 0
        Dim secondLeftTopX2 As Double = 0
        Dim secondLeftTopY1 As Double = 0
        Dim secondLeftTopY2 As Double = 0

        ' Runs before any coordinates are read, so that the X1/X2 and Y1/Y2 comparisons below see
        ' values already passed through OrderXAndYValues.
        OrderXAndYValues(dloCollection)

        Dim i As Integer
        Dim dloIndex As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim y1 As Double
        Dim y2 As Double
        Dim skipThisLine As Boolean
        Dim k As Integer
        Dim j As Integer
        For i = 0 To dloCollection.Length - 1
            x1 = dloCollection(i).X1
            x2 = dloCollection(i).X2
            y1 = dloCollection(i).Y1
            y2 = dloCollection(i).Y2

            skipThisLine = False

            ' Entries are grouped four per DLO, so entries 0 to 3 belong to DLO 0 and entry 5
            ' gives Int(1.25) = 1.
            dloIndex = Int(i / 4)
            ' A line is skipped only when a virtual DLO entry has the same VirtualDloIndex and the
            ' type to skip; with no table, every line is considered.
            If Not m_parentAndVirtualDLOs Is Nothing Then
                For j = 0 To m_parentAndVirtualDLOs.Length - 1
                    Dim vadlo As ParentAndVirtualDLOs
                    vadlo = m_parentAndVirtualDLOs(j)
                    unitType = vadlo.DloType
                    k = vadlo.VirtualDloIndex
                    vadlo = Nothing

                    If k = dloIndex Then
                        If unitType = unitTypeToSkip Then
                            skipThisLine = True
                            Exit For
                        End If
                    End If
                Next j
            End If

            If skipThisLine = False Then
                ' A horizontal line has both ends within 0.05 of the target height.
                If CompareEQ(y1, targetMeasurement, 0.05) AndAlso CompareEQ(y2, targetMeasurement, 0.05) Then
                    leftBottomEntityIndex = dloCollection(i).EntityIndex
                    X1ForLeftBottom = x1
                    X2ForLeftBottom = x2
                    ' With a target of 10 and bottomAdd of 2.5, the line is redrawn at Y = 12.5.
                    leftBottomY2 = targetMeasurement + bottomAdd
                End If

                ' A vertical line counts only when its Y1 end is on the target; only that end is
                ' moved, while Y2 is kept.
                If CompareEQ(y1, targetMeasurement, 0.05) Then
                    If CompareEQ(x1, x2, 0.05) Then
                        If firstLeftTopEntityIndex = -1 Then
                            firstLeftTopEntityIndex = dloCollection(i).EntityIndex
                            firstLeftTopX1 = x1
                            firstLeftTopX2 = x2
                            firstLeftTopY1 = targetMeasurement + bottomAdd
                            firstLeftTopY2 = y2
                        Else
                            ' Once the first slot is filled, each later matching vertical
                            ' overwrites the second slot until a full group is drawn.
                            secondLeftTopEntityIndex = dloCollection(i).EntityIndex
                            secondLeftTopX1 = x1
                            secondLeftTopX2 = x2
                            secondLeftTopY1 = targetMeasurement + bottomAdd
                            secondLeftTopY2 = y2
                        End If
                    End If
                End If
            End If

            'turn on if more than one lockrail and one bottomline are required to move
            If leftBottomEntityIndex <> -1 AndAlso firstLeftTopEntityIndex <> -1 AndAlso secondLeftTopEntityIndex <> -1 Then
                ' Uses an exact equality, not CompareEQ, so the stored end of each vertical's line
                ' entity must match the collection's Y2 exactly for the group to be redrawn.
                Dim tRailEnd As WW.Math.Point3D = modEntityUtils.GetLineEntity(firstLeftTopEntityIndex).End
                If tRailEnd.Y = firstLeftTopY2 Then
                    Dim tRailEnd2 As WW.Math.Point3D = modEntityUtils.GetLineEntity(secondLeftTopEntityIndex).End
                    If tRailEnd2.Y = secondLeftTopY2 Then
                        DrawLRLines(leftBottomEntityIndex, X1ForLeftBottom, X2ForLeftBottom, leftBottomY2, leftBottomY2, "DLO")
                        DrawLRLines(firstLeftTopEntityIndex, firstLeftTopX1, firstLeftTopX2, firstLeftTopY1, firstLeftTopY2, "DLO")
                        DrawLRLines(secondLeftTopEntityIndex, secondLeftTopX1, secondLeftTopX2, secondLeftTopY1, secondLeftTopY2, "DLO")
                        booBottomColumnsExist = True
                    End If
                End If
                ' The slots are cleared whether or not the redraw happened, so a group whose end
                ' check fails is dropped and the search starts again.
                leftBottomEntityIndex = -1
                firstLeftTopEntityIndex = -1
                secondLeftTopEntityIndex = -1
            End If
        Next i

        ' After the line entities have been redrawn, the collection is reloaded and re-sorted so
        ' its records and pointers reflect the new geometry.
        Load_Lines(dloCollection)
        SortAllLinesAndPointers(dloCollection)
        Return booBottomColumnsExist

ProcExit:
        Exit Function

ProcError:
        ' Logs the failing call with its arguments; ErrMustStop decides whether to break into the
        ' debugger and retry the failing line, otherwise the function exits returning False.
        ErrorIn("clsDat_TGDocs.ModifyDrawingBottom(dloCollection,targetMeasurement,bottomAdd,layer)", New Object() {dloCollection, targetMeasurement, bottomAdd, layer})
        'rev 5/5/09
        If ErrMustStop() Then Stop : Resume
        GoTo ProcExit
    End Function


    ''' <summary>
    ''' Narrows a DLO's top and right edge: the top line or arc is cut to end at the panel's
    ''' midpoint less 2.3125, the bottom line is cut to the same X, and the right vertical is moved
    ''' there and topped at the arc if there is one. The original and new right X values, and the
    ''' arc heights, are added to the ByRef lists for the caller. Returns True if at least one group
    ''' was redrawn.
    ''' </summary>
    Private Function ModifyDrawingEdge(ByRef dloCollection() As modTGLineUtils.TempEntityInfo,
                                     ByVal topTargetMeasurement As Double,
                                       ByVal bottomTargetMeasurement As Double,
                                       ByVal layer As String,
                                       Optional ByVal unitTypeToSkip As clsDat_TGDocs.UnitTypes = clsDat_TGDocs.UnitTypes.Sidelite,
                                       Optional ByRef origDloRight As List(Of Double) = Nothing,
                                       Optional ByRef modifiedDloRight As List(Of Double) = Nothing,
                                       Optional ByRef origDloRightAndTopArcY2 As List(Of Double) = Nothing, Optional ByRef arcTopYPos As List(Of Double) = Nothing, Optional ByRef arcRadius As Double = Nothing, Optional ByRef origTopArcEntity As Integer = 0) As Boolean

        On Error GoTo ProcError

        Dim booBottomLineExists As Boolean = False

        Dim LLBottomEntityIndex As Integer = -1
        Dim LLBottomX1 As Double = 0
        Dim LLBottomY1 As Double = 0
        Dim LLBottomY2 As Double = 0

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim unitType As clsDat_TGDocs.UnitTypes
        Dim dloIndex As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim y1 As Double
        Dim y2 As Double
        Dim isVertLine As Boolean = False
        Dim skipThisLine As Boolean
        Dim lrTopEntityIndex As Integer = -1
        Dim lrTopX1 As Double = 0
        Dim lrTopX2 As Double = 0
        Dim lrTopY2 As Double = 0

        Dim lrTopTwoEntityIndex As Integer = -1
        Dim lrTopTwoX1 As Double = 0
        Dim lrTopTwoX2 As Double = 0
        Dim lrTopTwoY1 As Double = 0
        Dim lrTopTwoY2 As Double = 0

        ' Set from an arc lying at the top height; foundTopTargetMeasurement stays True until a
        ' group is drawn, and it switches the later steps to use arc heights.
        Dim topArcEntityIndex As Integer = -1
        Dim topArcY As Double = 0
        Dim topArcX As Double = 0
        Dim foundTopTargetMeasurement As Boolean = False
        ' Despite its name, this holds half the width of the current line, as in (x2 - x1) / 2.
        Dim leftBoundaryY As Double = 0

        OrderXAndYValues(dloCollection)

        For i = 0 To dloCollection.Length - 1
            x1 = dloCollection(i).X1
            x2 = dloCollection(i).X2
            y1 = dloCollection(i).Y1
            y2 = dloCollection(i).Y2
            isVertLine = dloCollection(i).IsVertLine

            skipThisLine = False

            dloIndex = Int(i / 4)
            If Not m_parentAndVirtualDLOs Is Nothing Then
                For j = 0 To m_parentAndVirtualDLOs.Length - 1
                    Dim vadlo As ParentAndVirtualDLOs
                    vadlo = m_parentAndVirtualDLOs(j)
                    unitType = vadlo.DloType
                    k = vadlo.VirtualDloIndex
                    vadlo = Nothing

                    If k = dloIndex Then
                        If unitType = unitTypeToSkip Then
                            skipThisLine = True
                            Exit For
                        End If
                    End If
                Next j
            End If
            If skipThisLine = False Then
                'place line entities in correct locations for FP Sychro in 'Insert_TG' & 'Hatching' parts of code from 'Insert_TG' types in Draw module (Function Draw() As Boolean)
                Dim bflag As Boolean = False
                ' An arc matches when either end is within 0.05 of the top height, while a
                ' straight line needs both ends there.
                If dloCollection(i).EntityType = "ARC" Then
                    'Rev 4/15/10
                    'rev 3/31/09
                    If CompareEQ(y1, topTargetMeasurement, 0.05) OrElse CompareEQ(y2, topTargetMeasurement, 0.05) Then
                        foundTopTargetMeasurement = True
                        topArcEntityIndex = dloCollection(i).EntityIndex
                        'retrieve the old arcL values
                        topArcY = y1
                        ' Holds the value ArcYPoint returns for the arc at x2, which is stored as
                        ' the height the old right edge met the arc.
                        topArcX = ArcYPoint(topArcEntityIndex, x2, True)
                        ' The lists are used directly with Contains and Add once a top match is
                        ' found, so callers pass list instances for origDloRightAndTopArcY2,
                        ' origDloRight, modifiedDloRight and, for arcs, arcTopYPos.
                        If Not origDloRightAndTopArcY2.Contains(topArcX) Then
                            origDloRightAndTopArcY2.Add(topArcX)
                        End If

                        origTopArcEntity = topArcEntityIndex
                        bflag = True
                    End If
                Else
                    If CompareEQ(y1, topTargetMeasurement, 0.05) AndAlso CompareEQ(y2, topTargetMeasurement, 0.05) Then
                        lrTopEntityIndex = dloCollection(i).EntityIndex
                        lrTopY2 = y1
                        bflag = True
                    End If
                End If
                If bflag = True Then
                    lrTopX1 = x1
                    ' The new right end is the midpoint less 2.3125: for x1 = 10 and x2 = 46, half
                    ' the width is 18 and lrTopX2 = 25.6875.
                    leftBoundaryY = (x2 - x1) / 2
                    lrTopX2 = x1 + leftBoundaryY - 2.3125   'Attempt to fix when dembelly is wider than panel width
                    'rev 3/31/09
                    If foundTopTargetMeasurement = True Then
                        Dim tempTopArcX As Double
                        ' Records the arc's value at the shortened right end; the right vertical
                        ' is later topped at the last value in arcTopYPos.
                        tempTopArcX = ArcYPoint(topArcEntityIndex, lrTopX2, True)
                        If Not arcTopYPos.Contains(tempTopArcX) Then
                            arcTopYPos.Add(tempTopArcX)
                        End If
                    End If
                    ' Values are rounded to 2 decimals before the exact Contains check, so the
                    ' lookup at the vertical-line stage matches the same rounding.
                    If Not origDloRight.Contains(Math.Round(x2, 2)) Then
                        origDloRight.Add(Math.Round(x2, 2))           'store the original X coordinate for the original door right coordinate
                    End If
                    If Not modifiedDloRight.Contains(Math.Round(lrTopX2, 2)) Then
                        modifiedDloRight.Add(Math.Round(lrTopX2, 2))  'store the new X coordinate for the original door right coordinate
                    End If
                    bflag = False
                End If
                'Rev 4/15/10
                If CompareEQ(y1, bottomTargetMeasurement, 0.05) AndAlso CompareEQ(y2, bottomTargetMeasurement, 0.05) Then
                    ' A horizontal bottom line is shortened to the same midpoint less 2.3125 as
                    ' the top, keeping both edges aligned.
                    LLBottomEntityIndex = dloCollection(i).EntityIndex
                    LLBottomX1 = x1
                    LLBottomY1 = y1
                    leftBoundaryY = (x2 - x1) / 2
                    ' Despite its name, LLBottomY2 holds the shortened right X and is passed as
                    ' the X2 argument when the bottom line is drawn.
                    LLBottomY2 = x1 + leftBoundaryY - 2.3125    'Attempt to fix when dembelly is wider than panel width
                End If
                '2nd Test
                If isVertLine = True Then
                    'Rev 4/15/10
                    If CompareEQ(y1, bottomTargetMeasurement, 0.05) Then
                        ' With an arc, a vertical qualifies if it is not already at the new right
                        ' X and its top is within 0.25 of a recorded arc height; without an arc,
                        ' its top must be at the top height.
                        If foundTopTargetMeasurement = True AndAlso CompareEQ(lrTopX2, x2, 0.05) = False AndAlso FindDoubleInList(y2, origDloRightAndTopArcY2) Then
                        ElseIf foundTopTargetMeasurement = False AndAlso CompareEQ(y2, topTargetMeasurement, 0.05) Then
                        Else
                            ' Any other vertical skips straight to the group check, without being
                            ' considered as the right edge.
                            GoTo CONT
                        End If
                        ' Only the vertical standing at an original right X recorded earlier is
                        ' taken, and only the first such one per group.
                        If origDloRight.Contains(Math.Round(x2, 2)) Then
                            If lrTopTwoEntityIndex = -1 Then
                                lrTopTwoEntityIndex = dloCollection(i).EntityIndex
                                ' The vertical is moved sideways to the new right X, keeping both
                                ' ends at the same X.
                                lrTopTwoX1 = lrTopX2
                                lrTopTwoX2 = lrTopX2
                                lrTopTwoY1 = y1
                                lrTopTwoY2 = y2
                                'rev 3/31/09
                                If arcTopYPos IsNot Nothing AndAlso arcTopYPos.Count > 0 Then
                                    ' With an arc, the vertical's top is lowered to where the arc
                                    ' crosses the new right X.
                                    lrTopTwoY2 = arcTopYPos(arcTopYPos.Count - 1)
                                End If
                            End If
                        End If

                    End If
                End If
            End If
' A group is drawn only when the bottom line, a top line or arc, and the right vertical have all
' been found.
CONT:
            'turn on if more than one lockrail and one bottomline are required to move
            If LLBottomEntityIndex <> -1 Then
                If lrTopEntityIndex <> -1 OrElse topArcEntityIndex <> -1 Then
                    If lrTopTwoEntityIndex <> -1 Then
                        DrawLRLines(LLBottomEntityIndex, LLBottomX1, LLBottomY2, LLBottomY1, LLBottomY1, "DLO")
                        If foundTopTargetMeasurement = True Then
                            ' The arc runs from its old left X to the new right X, ending at the
                            ' last recorded arc height.
                            DrawLRArcs(topArcEntityIndex, lrTopX1, lrTopX2, topArcY, arcTopYPos(arcTopYPos.Count - 1), "DLO", arcRadius, origTopArcEntity)
                        Else
                            DrawLRLines(lrTopEntityIndex, lrTopX1, lrTopX2, lrTopY2, lrTopY2, "DLO")
                        End If
                        DrawLRLines(lrTopTwoEntityIndex, lrTopTwoX1, lrTopTwoX2, lrTopTwoY1, lrTopTwoY2, "DLO")
                        booBottomLineExists = True
                        ' Resets the group slots and the arc flag; the ByRef lists keep
                        ' accumulating across groups and are never cleared here.
                        LLBottomEntityIndex = -1
                        lrTopEntityIndex = -1
                        topArcEntityIndex = -1
                        lrTopTwoEntityIndex = -1
                        foundTopTargetMeasurement = False
                    End If
                End If
            End If
        Next i


        ' The collection is rebuilt and sorted only after the loop, so indexes stored during the
        ' loop refer to the order before these redraws.
        Load_Lines(dloCollection)
        SortAllLinesAndPointers(dloCollection)
        Return booBottomLineExists

ProcExit:
        Exit Function

ProcError:
        ErrorIn("clsDat_TGDocs.ModifyDrawingEdge(dloCollection,topTargetMeasurement,bottomTargetMeasurement,layer)", New Object() {dloCollection, topTargetMeasurement, bottomTargetMeasurement, layer})
        'rev 5/5/09
        If ErrMustStop() Then Stop : Resume
        GoTo ProcExit
    End Function
    ''' <summary>
    ''' Returns True if any list value is within 0.25 of valueToFind, stopping at the first match;
    ''' an empty list gives False.
    ''' </summary>
    Private Function FindDoubleInList(ByVal valueToFind As Double, ByVal listToSearch As List(Of Double)) As Boolean
        Dim valueFound As Boolean = False
        ' A looser tolerance than the 0.05 used elsewhere, since stored arc heights can differ
        ' slightly from a line's end Y.
        Dim valueEpsilon As Double = 0.25
        Dim j As Integer
        For j = 0 To listToSearch.Count - 1
            If CompareEQ(valueToFind, listToSearch(j), valueEpsilon) = True Then
                valueFound = True
                Exit For
            End If
        Next
        Return valueFound
    End Function
    ''' <summary>
    ''' Draws one stile's horizontal line at bottomHorzLineY, panelWidth long from X1, and above it
    ''' a copy of the arc originalArcIndex spanning the same width.
    ''' </summary>
    Private Sub DrawStileTopArcAndBottomLine(ByVal X1 As Double, ByVal bottomHorzLineY As Double,
                                             ByVal arcLeftY As Double, ByVal arcRightY As Double,
                                             ByVal layer As String, ByVal arcRadius As Double, ByVal originalArcIndex As Integer)
        On Error GoTo ProcError


        'Horizontal line below arc
        DrawLRLines(-1, X1, X1 + panelWidth, bottomHorzLineY, bottomHorzLineY, layer)
        'arc
        arcLeftY = ArcYPoint(originalArcIndex, X1, True)
        arcRightY = ArcYPoint(originalArcIndex, X1 + panelWidth, True)
        ' The incoming arcLeftY and arcRightY are replaced by ArcYPoint values for the original
        ' arc at both stile edges, so only that arc decides the ends.
        DrawLRArcs(-1, X1, X1 + panelWidth, arcLeftY, arcRightY, layer, arcRadius, originalArcIndex)

ProcExit:
        Exit Sub

ProcError:
        ErrorIn("clsDat_TGDocs.DrawStileTopArcAndBottomLine(X1,bottomHorzLineY,arcLeftY,arcRightY,layer,arcRadius, originalArcIndex)", New Object() {X1, bottomHorzLineY, arcLeftY, arcRightY, layer, arcRadius, originalArcIndex})
        'rev 5/5/09
        If ErrMustStop() Then Stop : Resume
        ' Resume clears the trapped error before leaving.
        Resume ProcExit
    End Sub


    ''' <summary>
    ''' Draws the two horizontal edges of a stile, each panelWidth long starting at X1, at heights
    ''' Y1 and Y2.
    ''' </summary>
    Private Sub DrawStileLines(ByVal X1 As Double, ByVal Y1 As Double, ByVal Y2 As Double, ByVal layer As String)
        On Error GoTo ProcError


        DrawLRLines(-1, X1, X1 + panelWidth, Y1, Y1, layer)
        DrawLRLines(-1, X1, X1 + panelWidth, Y2, Y2, layer)

ProcExit:
        Exit Sub

ProcError:
        ErrorIn("clsDat_TGDocs.DrawStileLines(X1,Y1,Y2,layer)", New Object() {X1, Y1, Y2, layer})
        'rev 5/5/09
        If ErrMustStop() Then Stop : Resume
        GoTo ProcExit
    End Sub


    ''' <summary>
    ''' For every non-skipped vertical line with an end within 0.05 of the target height, draws a
    ''' vertical line at its X from the target down by panelWidth.
    ''' </summary>
    Private Sub DrawLockRailLines(ByVal lineEntities() As modTGLineUtils.TempEntityInfo, ByVal targetMeasurement As Double,
                                ByVal layer As String, Optional unitTypeToSkip As clsDat_TGDocs.UnitTypes = clsDat_TGDocs.UnitTypes.Sidelite)
        'Rev 4/14/10
        On Error GoTo ProcError
        'Rev 4/15/10
        OrderXAndYValues(lineEntities)
        ' Sorting here happens before the loop, and the collection is not reloaded afterwards,
        ' since only lines passed -1 as the entity index are drawn.
        SortAllLinesAndPointers(lineEntities)
        'Get lock rail and panel goes here
        Dim i As Integer
        Dim dloIndex As Integer
        Dim x1 As Double
        Dim x2 As Double
        Dim y1 As Double
        Dim y2 As Double
        Dim skipThisLine As Boolean
        Dim unitType As clsDat_TGDocs.UnitTypes
        Dim j As Integer
        Dim k As Integer
        For i = 0 To lineEntities.Length - 1
            x1 = lineEntities(i).X1
            x2 = lineEntities(i).X2
            y1 = lineEntities(i).Y1
            y2 = lineEntities(i).Y2

            skipThisLine = False

            dloIndex = Int(i / 4)
            If Not m_parentAndVirtualDLOs Is Nothing Then
                For j = 0 To m_parentAndVirtualDLOs.Length - 1
                    Dim vadlo As ParentAndVirtualDLOs
                    vadlo = m_parentAndVirtualDLOs(j)
                    unitType = vadlo.DloType
                    k = vadlo.VirtualDloIndex
                    vadlo = Nothing
                    If k = dloIndex Then
                        If unitType = unitTypeToSkip Then
                            skipThisLine = True
                            Exit For
                        End If
                    End If
                Next j
            End If
            If skipThisLine = False Then
                'place line entities in correct locations for FP Sychro in 'Insert_TG' & 'Hatching' parts of code from 'Insert_TG' types in Draw module (Function Draw() As Boolean)
                If CompareEQ(y1, targetMeasurement, 0.05) OrElse CompareEQ(y2, targetMeasurement, 0.05) Then
                    If CompareEQ(x1, x2, 0.05) Then
                        ' With a target of 40 and panelWidth of 4, the line runs from Y = 40 to Y
                        ' = 36.
                        DrawLRLines(-1, x1, x2, targetMeasurement, targetMeasurement - panelWidth, layer)
                    End If
                End If
            End If
        Next i

ProcExit:
        Exit Sub

ProcError:
        ErrorIn("clsDat_TGDocs.DrawLockRailLines(lineEntities,targetMeasurement,layer)", New Object() {lineEntities, targetMeasurement, layer})
        'rev 5/5/09
        If ErrMustStop() Then Stop : Resume
        GoTo ProcExit
    End Sub

    ''' <summary>
    ''' Cuts an extra virtual DLO off an existing one: draws its two sides, its cut edge (a line, or
    ''' an arc when arcTopPos is set) and its edge at originalDLOExtent, then adds a
    ''' ParentAndVirtualDLOs entry of the opposite unit type and renumbers the later entries.
    ''' </summary>
    Private Sub DrawAdditionalDLO(ByRef dloCollection() As modTGLineUtils.TempEntityInfo, ByVal originalDLOExtent As Double,
                                  ByVal targetMeasurement As Double,
                                ByVal layer As String, ByVal directionVertical As Boolean,
                                  ByVal unitTypeToSkip As clsDat_TGDocs.UnitTypes, ByVal topLockrailHeight As Double,
                                Optional ByVal origDloRight As Double = Nothing,
                                Optional ByVal modifiedDloRight As Double = Nothing, Optional ByVal arcTopPos As Double = Nothing,
                                Optional ByVal arcRadius As Double = Nothing, Optional ByVal origDlorRightAndTopArcY2 As Double = Nothing, Optional ByVal origTopArcEntity As Integer = 0)
        On Error GoTo ProcError

        Dim X1 As Double
        Dim X2 As Double
        Dim x2a As Double
        Dim x2b As Double
        Dim i As Integer
        Dim j As Integer
        Dim y1 As Double
        Dim y2 As Double
        Dim m_parentIndex As Integer
        Dim parentDloIndex As Integer
        Dim unitType As clsDat_TGDocs.UnitTypes
        Dim m_vadloIndex As Integer
        Dim m As Integer
        Dim xNum As Double = 0
        Dim counter As Integer = 0
        Dim skipThisLine As Boolean
        Dim originalDLOFlag As Boolean
        Dim numberOfSubDLOs As Integer
        Dim virtualIncrement As Integer = 0
        Dim k As Integer = -1
        Dim arcCenterY As Double = 0
        Dim vadlo As ParentAndVirtualDLOs


        Dim targetMeasurement2 As Double
        Dim originalDLOExtent2 As Double
        ' For vertical cuts the new DLO's cut edge sits one panelWidth below the target; otherwise
        ' it sits at the target itself.
        If directionVertical = True Then
            targetMeasurement2 = targetMeasurement - panelWidth
            originalDLOExtent2 = originalDLOExtent
        Else
            targetMeasurement2 = targetMeasurement
            originalDLOExtent2 = originalDLOExtent
        End If
        Dim isVertLine As Boolean = False
        OrderXAndYValues(dloCollection)

        Dim dloIndex As Integer

        Dim containsArcs As Boolean = False
        For i = 0 To dloCollection.Length - 1
            If GetEntityInfoString(dloCollection(i).EntityIndex, EntityInfoTypes.eitEntityType) = "ARC" Then
                containsArcs = True
            End If
        Next i

        For i = 0 To dloCollection.Length - 1
            X1 = dloCollection(i).X1
            X2 = dloCollection(i).X2
            y1 = dloCollection(i).Y1
            y2 = dloCollection(i).Y2
            isVertLine = dloCollection(i).IsVertLine
            ' Every line starts as skipped and is only reconsidered when a virtual DLO table
            ' exists.
            skipThisLine = True

            dloIndex = Int(i / 4)
            If Not m_parentAndVirtualDLOs Is Nothing Then
                skipThisLine = False
                For j = 0 To m_parentAndVirtualDLOs.Length - 1
                    Dim m_virtualDLODloIndex As Integer
                    vadlo = m_parentAndVirtualDLOs(j)
                    m_virtualDLODloIndex = vadlo.DloIndex
                    unitType = vadlo.DloType
                    originalDLOFlag = vadlo.IsOriginalDLO
                    parentDloIndex = vadlo.ParentDloIndex
                    numberOfSubDLOs = vadlo.NumberOfSubDlos
                    m_vadloIndex = vadlo.VirtualDloIndex
                    vadlo = Nothing

                    ' After earlier additions in this call, indexes are compared offset by the
                    ' count of DLOs added, because each addition raised VirtualDloIndex values at
                    ' or above the new parent index by one.
                    If counter = 0 Then
                        If m_vadloIndex = dloIndex Then
                            If unitType = unitTypeToSkip Then
                                skipThisLine = True
                                Exit For
                            End If
                        End If
                    Else
                        If m_vadloIndex - counter = dloIndex Then
                            If unitType = unitTypeToSkip Then
                                skipThisLine = True
                                Exit For
                            End If
                        End If
                    End If
                Next j
            End If

            If skipThisLine = False Then
                If isVertLine = True Then
                    If directionVertical = True Then
                        If CompareEQ(y1, targetMeasurement, 0.05) OrElse CompareEQ(y2, targetMeasurement, 0.05) Then
                            ' Draws the side from the cut edge out to originalDLOExtent; m counts
                            ' the sides drawn for the DLO being built.
                            DrawLRLines(-1, X1, X2, targetMeasurement2, originalDLOExtent, layer)
                            m += 1
                            ' xNum = 0 means unset, so the first matching side sets the left X,
                            ' and the first later side at a different X sets the right X.
                            If xNum = 0 Then
                                xNum = X1
                            Else
                                If x2a = 0 Then
                                    If X2 <> xNum Then
                                        x2a = X2
                                        x2b = X2
                                    End If
                                End If
                            End If
                        End If
                    Else
                        'Rev 4/15/10
                        If CompareEQ(y1, targetMeasurement, 0.05) OrElse CompareEQ(y2, targetMeasurement, 0.05) _
                            OrElse CompareEQ(y2, arcTopPos, 0.05) Then
                            ' For horizontal cuts, the side at modifiedDloRight starts the new
                            ' DLO: its left side is one panelWidth further right and its right
                            ' side is at origDloRight, so both sides are drawn in this one pass.
                            If CompareEQ(X1, modifiedDloRight, 0.05) Then
                                'arc
                                xNum = modifiedDloRight + panelWidth
                                ' Nothing for a Double is 0, so an arcTopPos of 0 is treated as no
                                ' arc.
                                If arcTopPos = Nothing Then
                                    DrawLRLines(-1, xNum, xNum, targetMeasurement2, originalDLOExtent, layer)
                                Else
                                    ' The left side starts where the original top arc passes the
                                    ' new left X instead of at the cut line.
                                    arcCenterY = ArcYPoint(origTopArcEntity, xNum, True)
                                    DrawLRLines(-1, modifiedDloRight + panelWidth, modifiedDloRight + panelWidth, arcCenterY, originalDLOExtent, layer)
                                End If
                                m += 1
                                If arcTopPos = Nothing Then
                                    DrawLRLines(-1, origDloRight, origDloRight, targetMeasurement2, originalDLOExtent, layer)
                                Else
                                    DrawLRLines(-1, origDloRight, origDloRight, origDlorRightAndTopArcY2, originalDLOExtent, layer)
                                End If
                                m += 1
                                x2a = origDloRight
                                x2b = origDloRight
                            End If
                        End If
                    End If
                    'bottom lineentities
                    If m = 2 Then
                        ' Once both sides are drawn, closes the DLO and records whether another
                        ' lockrail fits below it.
                        Dim ableToAddAnotherLockrail As Boolean = False
                        If arcTopPos = Nothing Then
                            'bottom line next
                            DrawLRLines(-1, xNum, x2b, targetMeasurement2, targetMeasurement2, layer)
                            ' With targetMeasurement2 = 36, panelWidth = 4 and topLockrailHeight =
                            ' 30, 36 - 4 = 32 is above 30, so another lockrail is allowed.
                            If targetMeasurement2 - panelWidth > topLockrailHeight Then
                                ableToAddAnotherLockrail = True
                            End If
                        Else
                            arcCenterY = ArcYPoint(origTopArcEntity, xNum, True)
                            DrawLRArcs(-1, xNum, x2b, arcCenterY, origDlorRightAndTopArcY2, layer, arcRadius, origTopArcEntity)
                            If origDlorRightAndTopArcY2 - panelWidth > topLockrailHeight Then
                                ableToAddAnotherLockrail = True
                            End If
                        End If
                        ' The edge at originalDLOExtent runs from the left X to x2a.
                        DrawLRLines(-1, xNum, x2a, originalDLOExtent2, originalDLOExtent2, layer)
                        m = 0
                        'Create new Virtual DLO in ParentAndVirtualDLO List
                        k = m_parentAndVirtualDLOs.Length
                        'store new type of virtual Dlos to be cut into the m_parentsAndVirtualDlos structure
                        Dim unitTypeB As clsDat_TGDocs.UnitTypes
                        ' The new DLO takes the opposite type: Sidelite when Door is skipped, Door
                        ' for any other skipped type.
                        If unitTypeToSkip = unitTypes.Door Then
                            unitTypeB = unitTypes.Sidelite
                        Else
                            unitTypeB = unitTypes.Door
                        End If
                        Dim parentFound As Boolean = False
                        Dim searchIndex As Integer
                        ' Picks the first DLO whose left or right X matches the new outline; if
                        ' none matches, searchIndex keeps its earlier value.
                        For j = 0 To m_vaDLOXCoords.Length - 1
                            If CompareEQ(xNum, m_vaDLOXCoords(j).Left, 0.05) OrElse _
                                        CompareEQ(x2a, m_vaDLOXCoords(j).Right, 0.05) Then
                                searchIndex = j : Exit For
                            End If
                        Next j
                        ' Clears the side positions so the next DLO starts from unset values.
                        xNum = 0
                        x2a = 0
                        x2b = 0
                        virtualIncrement = 0
                        For j = 0 To m_parentAndVirtualDLOs.Length - 1
                            Dim m_virtualDLODloIndex As Integer
                            vadlo = m_parentAndVirtualDLOs(j)
                            m_virtualDLODloIndex = vadlo.DloIndex
                            originalDLOFlag = vadlo.IsOriginalDLO
                            numberOfSubDLOs = vadlo.NumberOfSubDlos
                            m_vadloIndex = vadlo.VirtualDloIndex
                            vadlo = Nothing
                            If m_virtualDLODloIndex = searchIndex Then
                                If originalDLOFlag = True Then
                                    ' Adds one sub-DLO to the original DLO found, and places the
                                    ' new entry just after its subs: an original at virtual index
                                    ' 2 with no subs gets m_parentIndex 3.
                                    m_parentAndVirtualDLOs(j).NumberOfSubDlos = numberOfSubDLOs + 1
                                    numberOfSubDLOs = m_parentAndVirtualDLOs(j).NumberOfSubDlos
                                    m_parentIndex = m_vadloIndex + numberOfSubDLOs
                                    Exit For
                                End If
                            End If
                        Next j
                        ' ReDim with the old Length as upper bound grows the array by exactly one
                        ' slot, at index k.
                        ReDim Preserve m_parentAndVirtualDLOs(m_parentAndVirtualDLOs.Length)
                        ' The new entry always gets False and 0 for the parentFound and
                        ' virtualIncrement arguments, with k, unitTypeB, searchIndex,
                        ' m_parentIndex and the lockrail flag.
                        Dim PAVDLO As New ParentAndVirtualDLOs(k, unitTypeB, parentFound, virtualIncrement, searchIndex, m_parentIndex, ableToAddAnotherLockrail)
                        m_parentAndVirtualDLOs.SetValue(PAVDLO, k)
                        ' Keeps the skip test above in step with the renumbering below.
                        counter += 1

                        'Rev 5/27/08
                        If unitTypeB = clsDat_TGDocs.UnitTypes.Door Then
                            ' A new Door DLO makes its parent index the current virtual door
                            ' handle.
                            g_iVirtualDLODoorHandle1 = m_parentIndex
                        End If

                        For j = 0 To m_parentAndVirtualDLOs.Length - 1
                            vadlo = m_parentAndVirtualDLOs(j)
                            unitType = vadlo.DloType
                            originalDLOFlag = vadlo.IsOriginalDLO
                            parentDloIndex = vadlo.ParentDloIndex
                            numberOfSubDLOs = vadlo.NumberOfSubDlos
                            m_vadloIndex = vadlo.VirtualDloIndex
                            vadlo = Nothing
                            ' Entries not under the matched parent that sit at or after the insert
                            ' point move up one; an original Door among them updates the door
                            ' handle to its new index plus its sub count.
                            If parentDloIndex <> searchIndex Then
                                If m_vadloIndex >= m_parentIndex Then
                                    m_vadloIndex += 1
                                    m_parentAndVirtualDLOs(j).VirtualDloIndex = m_vadloIndex
                                    'rev 9/3/08
                                    If originalDLOFlag = True AndAlso unitType = clsDat_TGDocs.UnitTypes.Door Then
                                        g_iVirtualDLODoorHandle1 = m_vadloIndex + numberOfSubDLOs
                                    End If
                                End If
                            End If
                        Next j
                    End If
                End If
            End If
        Next i
        ' k changes from -1 only when at least one virtual DLO was added.
        If k <> -1 Then
            g_bVirtualRailDLO = True
        End If

        ' Reloads and re-sorts the collection after all sides have been drawn.
        Load_Lines(dloCollection)
        SortAllLinesAndPointers(dloCollection)

ProcExit:
        Exit Sub

ProcError:
        ErrorIn("clsDat_TGDocs.DrawAdditionalDLO(dloCollection,originalDLOExtent,targetMeasurement,layer,directionVertical,unitTypeToSkip)", New Object() {dloCollection, originalDLOExtent, targetMeasurement, layer, directionVertical, unitTypeToSkip})
        'rev 5/5/09
        If ErrMustStop() Then Stop : Resume
        GoTo ProcExit
    End Sub
#End Region
End Class
