' Draws rail and panel geometry into the DXF model held in g_oDXFReader, as part of a keyed
' collection of clsDat_TGDoc. Do_SideliteRails reads rail heights and flags from railInfo and
' handles each enabled horizontal rail in turn, from first to third. For each one it shifts the
' DLO bottom with ModifyDrawingBottom and draws lock rail lines. The rail chosen as last then gets
' the 10-inch bottom rail treatment in Do_10InchBottomRail; every other rail gets an additional
' DLO band instead. Draw_CrossBuckPanels builds four diagonal guide lines and redraws parts of
' them in yellow between their intersections. The CreateSolidArcHubHatch overloads all end in one
' routine that adds a solid blue hatch on BARLAYER, bounded by an arc and one or two line edges.
Imports System.Collections.ObjectModel
Imports WW.Cad.Model.Entities
Imports WW.Cad.Model.Tables
Imports WW.Math

Partial Friend Class clsDat_TGDocs
    Inherits KeyedCollection(Of String, clsDat_TGDoc)

    ''' <summary>
    ''' bottomAdd is swapped for 10 - bottomDistance only for the ModifyDrawingBottom call and then
    ''' put back. As a result, the extra DLO spans from the raised bottom up to the caller's rail
    ''' offset. Example: with bottomDistance 4 and a caller bottomAdd of 34.3125, the bottom moves
    ''' up by 6 and the band runs from dloBottom+6 to dloBottom+34.3125.
    ''' </summary>
    Private Sub Do_10InchBottomRail(ByRef dloCollection() As modTGLineUtils.TempEntityInfo, _
                                    ByRef zeroLayerCollection() As modTGLineUtils.TempEntityInfo, _
                                    ByVal bottomAdd As Double, _
                                    ByVal bottomDistance As Double, _
                                    ByVal dloBottom As Double, _
                                    ByVal unitsToSkip As UnitTypes, _
                                    ByVal topLockrailHeight As Double)
        On Error GoTo Error_Handler

        ' bottomAdd is ByVal, so restoring it only affects the DrawAdditionalDLO call below and
        ' never reaches the caller.
        Dim savedBottomAdd As Double = bottomAdd
        bottomAdd = 10 - bottomDistance
        ModifyDrawingBottom(dloCollection, dloBottom, bottomAdd, "DLO", unitsToSkip)
        bottomAdd = savedBottomAdd
        ' When there is no positive top lock rail height, no extra DLO is drawn, but the
        ' zero-layer lines are still shifted.
        If topLockrailHeight > 0 Then
            DrawAdditionalDLO(dloCollection, dloBottom + (10 - bottomDistance), dloBottom + bottomAdd, "DLO", True, _
                              unitsToSkip, topLockrailHeight, 0, 0, 0, 0, 0, 0)
        End If
        ModifyZeroConnectingLines(zeroLayerCollection, dloBottom, 10 - bottomDistance)

        Exit Sub
Error_Handler:
        ' Every error goes through Case Else to Raise_an_Error. Unknown errors are first tagged
        ' with this procedure's source. If Raise_an_Error returns instead of raising, Resume runs
        ' the failing statement again.
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsDat_TGDocs.Do_10InchBottomRail"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.clsDat_TGDocs.Do_10InchBottomRail")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' railInfo index 1 holds the top lock rail height and index 5 holds the 10-inch bottom rail
    ''' flag. Indexes 14, 15 and 16 hold the heights of the first, second and third horizontal
    ''' rails, and each is read only when its rail flag is set.
    ''' </summary>
    Private Sub Do_SideliteRails(ByRef railInfo() As Object, _
                                 ByRef dloCollection() As modTGLineUtils.TempEntityInfo, _
                                 ByRef zeroLayerCollection() As modTGLineUtils.TempEntityInfo, _
                                 ByVal firstHorzSdltRail As Boolean, _
                                 ByVal secondHorzSdltRail As Boolean, _
                                 ByVal thirdHorzSdltRail As Boolean, _
                                 ByVal bottomDistance As Double, _
                                 ByVal dloBottom As Double)
        On Error GoTo Error_Handler

        Dim bottomAdd As Double
        Dim railHeight As Double
        Dim firstIsLast As Boolean
        Dim has10InchBottomRail As Boolean
        Dim thirdIsLast As Boolean
        Dim topLockrailHeight As Double
        Dim secondIsLast As Boolean
        ' Door is passed as the unit type to skip in every helper call below.
        Dim unitsToSkip As UnitTypes = UnitTypes.Door

        topLockrailHeight = CDbl(railInfo(1))
        has10InchBottomRail = CBool(railInfo(5))
        ' The last rail is the highest-numbered enabled rail. Example: with the first and third
        ' rails set, firstIsLast is False and thirdIsLast is True, so only the third rail gets the
        ' 10-inch treatment.
        firstIsLast = Not (secondHorzSdltRail OrElse thirdHorzSdltRail)
        secondIsLast = Not thirdHorzSdltRail
        thirdIsLast = thirdHorzSdltRail

        If firstHorzSdltRail Then
            railHeight = CDbl(railInfo(14))
            ' A positive first-rail height replaces the top lock rail height. Because
            ' topLockrailHeight is not reset, the second and third rails also use this replaced
            ' value.
            If railHeight > 0 Then
                topLockrailHeight = railHeight
            End If
            ' The offset is the rail height plus 2.3125, less the bottom distance. Example:
            ' railHeight 36 and bottomDistance 4 give bottomAdd 34.3125.
            bottomAdd = railHeight + 2.3125 - bottomDistance
            ModifyDrawingBottom(dloCollection, dloBottom, bottomAdd, "DLO", unitsToSkip)
            DrawLockRailLines(dloCollection, dloBottom + bottomAdd, "0", unitsToSkip)
            If has10InchBottomRail AndAlso firstIsLast Then
                Do_10InchBottomRail(dloCollection, zeroLayerCollection, bottomAdd, bottomDistance, dloBottom, unitsToSkip, topLockrailHeight)
            Else
                DrawAdditionalDLO(dloCollection, dloBottom, dloBottom + bottomAdd, "DLO", True, _
                                  unitsToSkip, topLockrailHeight, 0, 0, 0, 0, 0, 0)
            End If
        End If

        If secondHorzSdltRail Then
            railHeight = CDbl(railInfo(15))
            bottomAdd = railHeight + 2.3125 - bottomDistance
            ModifyDrawingBottom(dloCollection, dloBottom, bottomAdd, "DLO", unitsToSkip)
            DrawLockRailLines(dloCollection, dloBottom + bottomAdd, "0", unitsToSkip)
            If has10InchBottomRail AndAlso secondIsLast Then
                Do_10InchBottomRail(dloCollection, zeroLayerCollection, bottomAdd, bottomDistance, dloBottom, unitsToSkip, topLockrailHeight)
            Else
                DrawAdditionalDLO(dloCollection, dloBottom, dloBottom + bottomAdd, "DLO", True, _
                                  unitsToSkip, topLockrailHeight, 0, 0, 0, 0, 0, 0)
            End If
        End If

        If thirdHorzSdltRail Then
            railHeight = CDbl(railInfo(16))
            bottomAdd = railHeight + 2.3125 - bottomDistance
            ModifyDrawingBottom(dloCollection, dloBottom, bottomAdd, "DLO", unitsToSkip)
            ' Only the third rail calls Load_Lines, and it does so after moving the bottom and
            ' before drawing its lock rail lines.
            Load_Lines(dloCollection, zeroLayerCollection)
            DrawLockRailLines(dloCollection, dloBottom + bottomAdd, "0", unitsToSkip)
            If has10InchBottomRail AndAlso thirdIsLast Then
                Do_10InchBottomRail(dloCollection, zeroLayerCollection, bottomAdd, bottomDistance, dloBottom, unitsToSkip, topLockrailHeight)
            Else
                DrawAdditionalDLO(dloCollection, dloBottom, dloBottom + bottomAdd, "DLO", True, _
                                  unitsToSkip, topLockrailHeight, 0, 0, 0, 0, 0, 0)
            End If
        End If

        Exit Sub
Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsDat_TGDocs.Do_SideliteRails"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.clsDat_TGDocs.Do_SideliteRails")
        End Select
        Resume
    End Sub

    ' Draw DLO vertical cross buck panels.
    Private Sub Draw_CrossBuckPanels(ByVal dloLeftPos As Double, _
                                           ByVal dloRightPos As Double, _
                                           ByVal lockrailBottom As Double, _
                                           ByVal dloBottom As Double, _
                                           ByVal panelWidth As Double, _
                                           ByVal bottomDistance As Double, _
                                           ByVal is10InchBottomRail As Boolean)
        On Error GoTo Error_Handler

        Dim cbLineOffset As Double = (panelWidth / 2) + 1
        Dim iNewLine As Integer
        If Not is10InchBottomRail Then
            iNewLine = CreateLine(dloLeftPos + cbLineOffset, lockrailBottom, _
                                              dloRightPos, dloBottom + cbLineOffset, "0")
        Else
            iNewLine = CreateLine(dloLeftPos + cbLineOffset, lockrailBottom, _
                                              dloRightPos, dloBottom + (10 - bottomDistance) + cbLineOffset, "0")
        End If
        ' CreateLine returns an index into g_oDXFReader.Entities, so each new line is fetched back
        ' from there for the intersection tests.
        Dim objLine1 As DxfEntity = g_oDXFReader.Entities(iNewLine)
        If Not is10InchBottomRail Then
            iNewLine = CreateLine(dloLeftPos, lockrailBottom - cbLineOffset, _
                                              dloRightPos - cbLineOffset, dloBottom, "0")
        Else

            iNewLine = CreateLine(dloLeftPos, lockrailBottom - cbLineOffset, _
                                              dloRightPos - cbLineOffset, dloBottom + (10 - bottomDistance), "0")

        End If
        Dim objLine2 As DxfEntity = g_oDXFReader.Entities(iNewLine)
        If Not is10InchBottomRail Then
            iNewLine = CreateLine(dloRightPos - cbLineOffset, lockrailBottom, _
                                              dloLeftPos, dloBottom + cbLineOffset, "0")
        Else
            iNewLine = CreateLine(dloRightPos - cbLineOffset, lockrailBottom, _
                                          dloLeftPos, dloBottom + (10 - bottomDistance) + cbLineOffset, "0")
        End If
        Dim objLine3 As DxfEntity = g_oDXFReader.Entities(iNewLine)
        If Not is10InchBottomRail Then
            iNewLine = CreateLine(dloRightPos, lockrailBottom - cbLineOffset, _
                                              dloLeftPos + cbLineOffset, dloBottom, "0")
        Else
            iNewLine = CreateLine(dloRightPos, lockrailBottom - cbLineOffset, _
                                           dloLeftPos + cbLineOffset, dloBottom + (10 - bottomDistance), "0")
        End If
        Dim objLine4 As DxfEntity = g_oDXFReader.Entities(iNewLine)
        Dim ptAUL1 As DxfPoint = GetIntersectionOf2Lines(objLine1, objLine3)
        Dim ptALL1 As DxfPoint = GetIntersectionOf2Lines(objLine1, objLine4)
        Dim ptAUR2 As DxfPoint = GetIntersectionOf2Lines(objLine2, objLine3)
        Dim ptALR2 As DxfPoint = GetIntersectionOf2Lines(objLine2, objLine4)

        Dim EntityLyr0 As DxfLayer = g_oDXFReader.Layers("0")
        Dim oEntityLineTypeCont As DxfLineType = g_oDXFReader.LineTypes("Continuous")

        Dim oEntityColor As EntityColor
        oEntityColor = WW.Cad.Model.Entities.EntityColors.Yellow

        ' This overload takes the layer, line type and color directly. It redraws the two
        ' stretches in yellow with the continuous line type on layer 0, and the four guide lines
        ' stay in the model.
        Me.CreateLine(ptAUL1.Position.X, ptAUL1.Position.Y, ptALL1.Position.X, ptALL1.Position.Y, EntityLyr0, _
            oEntityLineTypeCont, oEntityColor)
        Me.CreateLine(ptAUR2.Position.X, ptAUR2.Position.Y, ptALR2.Position.X, ptALR2.Position.Y, EntityLyr0, _
           oEntityLineTypeCont, oEntityColor)

        Exit Sub
Error_Handler:
        If ErrorCodes.UnknownError(Err.Number) Then
            ErrorCodes.gsErrSource = "EltaVex.QuickQuote.Drawing.clsDat_TGDocs.Draw_CrossBuckPanels"
            Err.Source = ErrorCodes.gsErrSource
        End If
        Select Case Err.Number
            Case Else
                Call ErrorCodes.Raise_an_Error("EltaVex.QuickQuote.Drawing.clsDat_TGDocs.Draw_CrossBuckPanels")
        End Select
        Resume
    End Sub

    ''' <summary>
    ''' Passing 0 for the third point fails the positive check later on, so the boundary gets only
    ''' the single line edge from (x1, y1) to (x2, y2).
    ''' </summary>
    Public Sub CreateSolidArcHubHatch(ByVal arcEntity As Integer, ByVal x1 As Double, ByVal y1 As Double, _
                                      ByVal x2 As Double, ByVal y2 As Double)
        CreateSolidArcHubHatch(arcEntity, x1, y1, x2, y2, 0, 0)
    End Sub

    ''' <summary>
    ''' The entity at the given index must be a DxfArc, otherwise CType raises an
    ''' InvalidCastException.
    ''' </summary>
    Public Sub CreateSolidArcHubHatch(ByVal arcEntityIndex As Integer, ByVal x1 As Double, ByVal y1 As Double, _
                                      ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double)
        Dim arc As DxfArc
        Dim entity As DxfEntity = g_oDXFReader.Entities(arcEntityIndex)
        arc = CType(entity, DxfArc)
        CreateSolidArcHubHatch(arc, x1, y1, x2, y2, x3, y3)
    End Sub

    ''' <summary>
    ''' The boundary path is the arc, copied counterclockwise with the same start angle, end angle,
    ''' center and radius, followed by a line edge from (x1, y1) to (x2, y2).
    ''' </summary>
    Public Sub CreateSolidArcHubHatch(ByVal arc As DxfArc, ByVal x1 As Double, ByVal y1 As Double, _
                                      ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double)
        Dim arcEdge As DxfHatch.BoundaryPath.ArcEdge
        Dim hatch As New DxfHatch()
        hatch.Color = EntityColors.Blue
        hatch.Layer = g_oDXFReader.Layers("BARLAYER")

        Dim boundaryPath As New DxfHatch.BoundaryPath()
        boundaryPath.Type = BoundaryPathType.Default
        hatch.BoundaryPaths.Add(boundaryPath)

        arcEdge = New DxfHatch.BoundaryPath.ArcEdge()
        arcEdge.CounterClockWise = True
        arcEdge.StartAngle = arc.StartAngle
        arcEdge.EndAngle = arc.EndAngle
        arcEdge.Center = New Point2D(arc.Center.X, arc.Center.Y)
        arcEdge.Radius = arc.Radius
        boundaryPath.Edges.Add(arcEdge)

        Dim firstEllipseEdge As DxfHatch.BoundaryPath.EllipseEdge
        Dim secondEllipseEdge As DxfHatch.BoundaryPath.EllipseEdge

        firstEllipseEdge = New DxfHatch.BoundaryPath.EllipseEdge()
        firstEllipseEdge.CounterClockWise = True
        boundaryPath.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(x1, y1), New Point2D(x2, y2)))

        ' The second line edge, from (x2, y2) to (x3, y3), is added only when both x3 and y3 are
        ' strictly greater than zero. A third point lying on or below either axis is dropped.
        If x3 > 0 AndAlso y3 > 0 Then
            secondEllipseEdge = New DxfHatch.BoundaryPath.EllipseEdge()
            secondEllipseEdge.CounterClockWise = True
            boundaryPath.Edges.Add(New DxfHatch.BoundaryPath.LineEdge(New Point2D(x2, y2), New Point2D(x3, y3)))
        End If

        ' The hatch becomes part of the drawing only once it is added to the shared entity
        ' collection.
        g_oDXFReader.Entities.Add(hatch)
    End Sub

#Region "Nested type: BarPartners"

    Private Structure BarPartners
        Public Entity1 As DxfEntity
        Public Entity2 As DxfEntity
    End Structure

#End Region

    ''' <summary>
    ''' Do_SideliteRails passes Door as the unit type to skip.
    ''' </summary>
    Public Enum UnitTypes
        Door = 1
        Sidelite = 2
    End Enum

    Public Structure VirtualDloInfo
        Public DloIndex As Integer
        Public DloType As UnitTypes
        Public IsOriginalDlo As Boolean
        Public ParentDloIndex As Integer
        Public NumberOfSubDlos As Integer
        Public VirtualDloIndex As Integer
    End Structure

End Class
