' Adds handing marks and direction arrows to the daylight openings (DLOs) of the current line
' item, and provides geometry helpers for drawing. The handing routines read the line item
' selected by g_sKeyName from g_clsLineItems, pair each handing field with an opening, and call
' g_cTGData.CreateHanding with a position, vertical extent, size and direction.
' GetDlosToDrawInBasedOnTotalHorzRailCount turns the line item's rail array into opening indices.
' AngXYCompute, MatchPnt and FindOutsideArc do point, angle and arc matching, with FindOutsideArc
' scanning every entity held by g_oDXFReader. Most routines add the method name to errors whose
' source is "BLDraw" and raise them again.
Option Strict Off
Option Explicit On

Imports EltaVex.Attributer.Common
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Partial Module modUtils

#Region "Global variables..."

#End Region

    ''' <summary>
    ''' Draws special handings: each of the eight handing fields belongs to the opening with the
    ''' same index, and each field may hold several comma-separated codes, so a field such as "L,R"
    ''' draws two handings on one opening.
    ''' </summary>
    Private Sub DoSpecial_Handing()

        On Error GoTo DoSpecial_Handing_Error

        Dim dSpecialField As String() = New String(7) {}
        Dim uLineItem As EltaVex.QuickQuote.Interfaces.BLDraw.IBLLineItem
        Dim iLoop As Integer
        Dim sHanding As String
        Dim sHandings() As String
        Dim sTemp As String
        Dim d1 As Double
        Dim d2 As Double
        Dim d3 As Double
        Dim d4 As Double
        Dim h1 As Double

        ' Only the handing strings are needed, so they are copied into the array and the line item
        ' reference is cleared right after.
        uLineItem = g_clsLineItems.Item(g_sKeyName)

        dSpecialField(0) = uLineItem.Handing1
        dSpecialField(1) = uLineItem.Handing2
        dSpecialField(2) = uLineItem.Handing3
        dSpecialField(3) = uLineItem.Handing4
        dSpecialField(4) = uLineItem.Handing5
        dSpecialField(5) = uLineItem.Handing6
        dSpecialField(6) = uLineItem.Handing7
        dSpecialField(7) = uLineItem.Handing8

        uLineItem = Nothing

        ' The loop is bounded by both g_DLOCount and the eight fields, so extra openings get no
        ' special handing, and extra fields are ignored when there are fewer openings.
        For iLoop = 0 To g_DLOCount - 1
            If iLoop >= dSpecialField.Length Then
                Exit For
            End If
            ' An empty or missing field skips the opening without asking for its extents.
            If String.IsNullOrEmpty(dSpecialField(iLoop)) Then
                Continue For
            End If

            ' d1 to d4 are set only here and are read just after this call, so they must come back
            ' from GetDloExtents for this opening.
            g_cTGData.GetDloExtents(iLoop, False, False, False, False, False, _
                                    False, False, False, False, False, d1, d2, d3, _
                                    d4, 0, 0, 0, 0, 0, 0, 0, 0)
            ' The handing size is the absolute gap between d3 and d4; for example d3 = 40 and d4 =
            ' 10 give h1 = 30.
            h1 = Math.Abs(d3 - d4)
            sHandings = dSpecialField(iLoop).Split(New Char() {CChar(",")})
            For Each sHanding In sHandings
                ' Codes must match exactly, including case, and any unknown code (such as " L"
                ' with a space after the comma) is ignored. "L" is placed at d4, while "SP1", "O"
                ' and "R" are placed at d3.
                Select Case sHanding
                    Case "SP1"
                        g_cTGData.CreateHanding(d3, d1, d2, h1, HandingDirections.Down)
                    Case "O"
                        g_cTGData.CreateHanding(d3, d1, d2, h1, HandingDirections.Up)
                    Case "L"
                        g_cTGData.CreateHanding(d4, d1, d2, h1, HandingDirections.Left)
                    Case "R"
                        g_cTGData.CreateHanding(d3, d1, d2, h1, HandingDirections.Right)
                End Select

            Next

        Next

        Exit Sub
DoSpecial_Handing_Error:

        ' Errors from "BLDraw" get this method's name as their source; other sources are kept. The
        ' error is then raised again to the caller.
        If Err.Source = "BLDraw" Then sTemp = "modUtils.DoSpecial_Handing]" Else sTemp = Err.Source
        Err.Raise(Err.Number, sTemp, Err.Description)

    End Sub

    ''' <summary>
    ''' Works out opening indices from the rail array. It writes dLO2 and dLO3 only when a rail
    ''' array exists; otherwise the caller's values stay as they were.
    ''' </summary>
    Private Sub GetDlosToDrawInBasedOnTotalHorzRailCount(ByRef dLO1 As Integer, ByRef dLO2 As Integer, _
                                                         ByRef dLO3 As Integer, ByRef dLO4 As Integer)
        On Error GoTo GetDlosToDrawInBasedOnTotalHorzRailCount_Error

        Dim TotalVertRails As Integer
        Dim TotalHorzRails As Integer
        Dim RailArray As Object()

        ' The rail array is used only when it is set and VarType returns 8201. In any other case
        ' it is treated as absent.
        If Not g_clsLineItems.Item(g_sKeyName).RailArray Is Nothing AndAlso _
                        VarType(g_clsLineItems.Item(g_sKeyName).RailArray) = 8201 Then
            RailArray = CType(g_clsLineItems.Item(g_sKeyName).RailArray, Object())
        Else
            RailArray = Nothing
        End If

        ' dlo2
        If Not RailArray Is Nothing Then
            ' Verticals
            If RailArray.Length > 12 Then
                ' Entry 12 is checked before 11, and 11 before entry 1, so the highest filled slot
                ' decides the count. A numeric value above zero in entry 1 counts as one vertical
                ' rail only when 11 and 12 are empty. If nothing matches, the count stays 0 before
                ' the increment below.
                If Not String.IsNullOrEmpty(CStr(RailArray(12))) Then
                    ' 3 Vert rails
                    TotalVertRails = 3
                ElseIf Not String.IsNullOrEmpty(CStr(RailArray(11))) Then
                    ' 2 Vert rails
                    TotalVertRails = 2
                ElseIf Val(RailArray(1)) > 0 Then
                    ' 1 Vert rail
                    TotalVertRails = 1
                End If
            ElseIf RailArray.Length > 11 Then
                If Not String.IsNullOrEmpty(CStr(RailArray(11))) Then
                    ' 2 Vert rails
                    TotalVertRails = 2
                ElseIf Val(RailArray(1)) > 0 Then
                    ' 1 Vert rail
                    TotalVertRails = 1
                End If
            Else
                If Val(RailArray(1)) > 0 Then
                    ' 1 Vert rail
                    TotalVertRails = 1
                End If
            End If
            TotalVertRails += 1 ' for the 2 rails at beginning

            ' Horzs
            If RailArray.Length > 16 Then
                ' The horizontal count follows the same rule over entries 14 to 16, checking only
                ' the entries the array's length allows.
                If Not String.IsNullOrEmpty(CStr(RailArray(16))) Then
                    ' 3 Horz rails
                    TotalHorzRails = 3
                ElseIf Not String.IsNullOrEmpty(CStr(RailArray(15))) Then
                    ' 2 Horz rails
                    TotalHorzRails = 2
                ElseIf Not String.IsNullOrEmpty(CStr(RailArray(14))) Then
                    ' 1 Horz rail
                    TotalHorzRails = 1
                End If
            ElseIf RailArray.Length > 15 Then
                If Not String.IsNullOrEmpty(CStr(RailArray(15))) Then
                    ' 2 Horz rails
                    TotalHorzRails = 2
                ElseIf Not String.IsNullOrEmpty(CStr(RailArray(14))) Then
                    ' 1 Horz rail
                    TotalHorzRails = 1
                End If
            ElseIf RailArray.Length > 14 Then
                If Not String.IsNullOrEmpty(CStr(RailArray(14))) Then
                    ' 1 Horz rail
                    TotalHorzRails = 1
                End If
            End If
            TotalHorzRails += 1 ' for the 2 rails at beginning

            ' Worked example: three vertical and two horizontal rails give TotalVertRails = 4 and
            ' TotalHorzRails = 3, so dLO2 = 3 + 4 - 1 = 6 and dLO3 = 6 + 4 = 10. With no
            ' horizontal rails and one vertical rail, TotalHorzRails = 1 and TotalVertRails = 2,
            ' so dLO2 = 1 and dLO3 = 3.
            If TotalHorzRails > 1 Then
                dLO2 = TotalHorzRails + TotalVertRails - 1
            Else
                dLO2 = TotalVertRails - 1
            End If

            '  dlo3
            dLO3 = dLO2 + TotalVertRails

            RailArray = Nothing
        End If

        Exit Sub

GetDlosToDrawInBasedOnTotalHorzRailCount_Error:

        ' If ErrMustStop returns True, Resume runs the failing statement again. Otherwise ErrorIn
        ' is called with this method's name.
        If ErrMustStop() Then Resume
        ErrorIn("modUtils.GetDlosToDrawInBasedOnTotalHorzRailCount()")

    End Sub

    ''' <summary>
    ''' Draws handings for commercial doors. Each of six handing fields is paired with a JWDlo from
    ''' g_JW_DLOS, and the handing mark is placed on the opening's outermost vertical line.
    ''' </summary>
    Private Sub Comm_Door_Handing()

        On Error GoTo Operator_Error

        Dim sHandingField As String()
        Dim uLineItem As EltaVex.QuickQuote.Interfaces.BLDraw.IBLLineItem
        Dim iLoop As Integer
        Dim sTemp As String
        Dim vSplit() As String
        Dim iDLONum As Integer
        Dim dLO As JWDlo
        Dim CDirection As HandingDirections
        Dim bUseOriginalDLOsOnly As Boolean
        Dim dlowidth As Double

        uLineItem = g_clsLineItems.Item(g_sKeyName)


        ' Only the part of Handing1 before the first "^" is used as the first field.
        vSplit = Split(uLineItem.Handing1, "^") 'Only one item in the array and the remainder is on separate line

        ReDim sHandingField(5)
        sHandingField(0) = vSplit(0)
        sHandingField(1) = uLineItem.Handing2
        sHandingField(2) = uLineItem.Handing3
        sHandingField(3) = uLineItem.Handing4
        sHandingField(4) = uLineItem.Handing5
        sHandingField(5) = uLineItem.Handing6

        uLineItem = Nothing
        iDLONum = 0


        ' Original-only mode is used only when a parent/virtual opening list exists and its length
        ' differs from g_JW_DLOS.Count. In that mode, the fields follow the parent/virtual list
        ' instead of g_JW_DLOS directly.
        If (clsDat_TGDocs.m_parentAndVirtualDLOs Is Nothing) OrElse g_JW_DLOS.Count = clsDat_TGDocs.m_parentAndVirtualDLOs.Length Then
            bUseOriginalDLOsOnly = False
        Else
            bUseOriginalDLOsOnly = True
        End If

        For iLoop = 0 To sHandingField.Length - 1
            dLO = Nothing
            CDirection = HandingDirections.None

            ' In original-only mode, iDLONum moves through g_JW_DLOS one step per original
            ' opening, while iLoop moves through the handing fields. For example, if field 1 is
            ' virtual, field 2's original opening is g_JW_DLOS(1).
            If bUseOriginalDLOsOnly Then
                If iLoop > clsDat_TGDocs.m_parentAndVirtualDLOs.Length - 1 Then
                    Return
                End If
                If clsDat_TGDocs.m_parentAndVirtualDLOs(iLoop).IsOriginalDLO Then
                    dLO = g_JW_DLOS(iDLONum)
                    iDLONum += 1
                Else
                    ' A virtual opening gets a JWDlo only when IsSpecificCatalogCheckRequired is
                    ' set, and then it uses the same index as the field. Otherwise dLO stays
                    ' Nothing and the field draws nothing.
                    If IsSpecificCatalogCheckRequired Then
                        If iLoop > g_JW_DLOS.Count - 1 Then
                            Return
                        End If
                        dLO = g_JW_DLOS(iLoop)
                    End If
                End If
            Else
                ' The method returns once the fields run past the available openings, so any later
                ' fields are not drawn.
                If iLoop > g_JW_DLOS.Count - 1 Then
                    Return
                End If

                dLO = g_JW_DLOS(iLoop)
            End If

            If dLO Is Nothing Then

            Else
                ' The opening width comes from the X positions of its leftmost and rightmost lines
                ' and is passed as the handing size.
                dlowidth = Math.Abs(dLO.RightMostLine.X1 - dLO.LeftMostLine.X1)
                Select Case sHandingField(iLoop)
                    ' Left handings are placed on the rightmost line and right handings on the
                    ' leftmost line, spanning that line's Y1 to Y2. The "S" codes select the solid
                    ' direction. The "ACT" codes also call DrawActiveHanding for this field index.
                    Case "L", "LS", "LACT"
                        If sHandingField(iLoop) = "LS" Then
                            CDirection = (HandingDirections.LeftSolid)
                        Else
                            CDirection = (HandingDirections.Left)
                        End If

                        g_cTGData.CreateHanding _
                            (dLO.RightMostLine.X1, dLO.RightMostLine.Y2, dLO.RightMostLine.Y1, _
                             dlowidth, CDirection)
                        If sHandingField(iLoop) = "LACT" Then
                            DrawActiveHanding(iLoop, False, True)
                        End If
                    Case "R", "RS", "RACT"
                        If sHandingField(iLoop) = "RS" Then
                            CDirection = (HandingDirections.RightSolid)
                        Else
                            CDirection = (HandingDirections.Right)
                        End If

                        g_cTGData.CreateHanding _
                            (dLO.LeftMostLine.X1, dLO.LeftMostLine.Y2, dLO.LeftMostLine.Y1, _
                             dlowidth, CDirection)
                        If sHandingField(iLoop) = "RACT" Then
                            DrawActiveHanding(iLoop, False, True)
                        End If
                    Case "UA", "DA", "LA", "RA" 'Arrow indicates opening direction
                        'Restore handing direction as pre-20.0 Mar 2020 release
                        DrawArrow(iLoop, sHandingField(iLoop))
                    Case Else
                End Select
            End If

        Next
        Exit Sub

Operator_Error:
        If Err.Source = "BLDraw" Then sTemp = "modUtils.Comm_Door_Handing]" Else sTemp = Err.Source
        Err.Raise(Err.Number, sTemp, Err.Description)

    End Sub

    ''' <summary>
    ''' Finds the X and Y offsets between two points after a change of angle. The corner type
    ''' decides which coordinate differences, and in what order, are used as dx and dy. For the E
    ''' and W corners, Y differences act as dx.
    ''' </summary>
    Public Sub AngXYCompute(dOldAngle As Double, ByVal dNewAngle As Double, _
                            dP1x As Double, dP1y As Double, dP2x As Double, dP2y As Double, ByVal eCorner As EltaVex.QuickQuote.Interfaces.BLDraw.CornerTypes, _
                            ByRef dA As Double, ByRef dB As Double)

        Dim dTemp1 As Double
        Dim dTemp2 As Double
        Dim dTheta As Double
        Dim dAngleDiff As Double
        Dim dAdjAngle As Double
        Dim dx As Double
        Dim dy As Double

        Select Case eCorner
            Case EltaVex.QuickQuote.Interfaces.BLDraw.CornerTypes.eNW
                dx = dP2x - dP1x
                dy = dP2y - dP1y
            Case EltaVex.QuickQuote.Interfaces.BLDraw.CornerTypes.eNE
                dx = dP1x - dP2x
                dy = dP2y - dP1y
            Case EltaVex.QuickQuote.Interfaces.BLDraw.CornerTypes.eSE
                dx = dP2x - dP1x
                dy = dP1y - dP2y
            Case EltaVex.QuickQuote.Interfaces.BLDraw.CornerTypes.eSW
                dx = dP1x - dP2x
                dy = dP1y - dP2y
            Case EltaVex.QuickQuote.Interfaces.BLDraw.CornerTypes.eEN
                dx = dP1y - dP2y
                dy = dP2x - dP1x
            Case EltaVex.QuickQuote.Interfaces.BLDraw.CornerTypes.eEE
                dx = dP1y - dP2y
                dy = dP1x - dP2x
            Case EltaVex.QuickQuote.Interfaces.BLDraw.CornerTypes.eWN
                dx = dP2y - dP1y
                dy = dP2x - dP1x
            Case EltaVex.QuickQuote.Interfaces.BLDraw.CornerTypes.eWE
                dx = dP2y - dP1y
                dy = dP1x - dP2x
        End Select

        ' dTemp1 is the distance between the points, and dTheta is their angle measured from the
        ' dy axis, set to 0 when dy is zero.
        dTemp1 = CDbl(System.Math.Sqrt((dx ^ 2) + (dy ^ 2)))
        If dy = 0 Then
            dTheta = 0
        Else
            dTheta = (System.Math.Atan(dx / dy))
        End If
        ' The new angle comes from the arcsine of sin(new) / sqrt((cos(new) + dTemp2/dx)^2 +
        ' sin(new)^2). Worked example: dx = dy = 1 gives dTheta = pi/4; with old and new both
        ' pi/4, dTemp2 = 0, so the ratio is sin(pi/4) and dB = 1 / tan(pi/4) = 1.
        dAngleDiff = dOldAngle - dTheta
        dTemp2 = (System.Math.Sin(dAngleDiff) * dTemp1)
        dAdjAngle = CDbl(System.Math.Cos(dNewAngle))
        dAdjAngle = dAdjAngle + (dTemp2 / dx)
        dAdjAngle = (dAdjAngle ^ 2)
        dAdjAngle = dAdjAngle + (System.Math.Sin(dNewAngle) ^ 2)
        dAdjAngle = System.Math.Sqrt(1 / dAdjAngle)
        dAdjAngle = System.Math.Sin(dNewAngle) * dAdjAngle
        dTheta = ArcSine(dAdjAngle, AngleMeasurement.amRadians)
        ' A new angle of zero (within tol) gives dB = 0 instead of dividing by tan(0).
        If CompareEQ(dTheta, 0, tol) Then
            dy = 0
        Else
            dy = (dx / System.Math.Tan(dTheta))
        End If


        ' dA keeps the corner-adjusted dx; dB is the recomputed offset along the other axis.
        dB = dy
        dA = dx

    End Sub

    ''' <summary>
    ''' Searches each column of daPnts for a point equal to (dX, dY) within tol. Rows 0-1 and 2-3
    ''' hold the two points to compare against, and rows 4-5 and 6-7 hold the coordinates returned
    ''' for each of them.
    ''' </summary>
    Public Function MatchPnt(dX As Double, dY As Double, ByRef daPnts As Double(,), _
                             ByRef dRtnX As Double, ByRef dRtnY As Double) As Boolean

        Dim iLoop As Integer
        Dim bMatched As Boolean

        bMatched = False

        ' The first column that matches wins, and within a column the rows 0-1 point is checked
        ' before the rows 2-3 point. With no match the result is False and dRtnX/dRtnY are left
        ' unchanged.
        For iLoop = 0 To CInt(UBound(daPnts, 2))
            If (CompareEQ(dX, daPnts(0, iLoop), tol)) And _
               (CompareEQ(dY, daPnts(1, iLoop), tol)) Then
                dRtnX = daPnts(4, iLoop)
                dRtnY = daPnts(5, iLoop)
                bMatched = True
                Exit For
            ElseIf (CompareEQ(dX, daPnts(2, iLoop), tol)) And _
                    (CompareEQ(dY, daPnts(3, iLoop), tol)) Then
                dRtnX = daPnts(6, iLoop)
                dRtnY = daPnts(7, iLoop)
                bMatched = True
                Exit For
            End If
        Next iLoop

        Return bMatched
    End Function

    ''' <summary>
    ''' Swaps the two handing strings only when the key is "I" and the current window type is one of
    ''' the six listed. For any other key or window type, both strings stay as they are.
    ''' </summary>
    Private Sub SwapHandings(ByRef sHanding1 As String, _
                             ByRef sHanding2 As String, _
                             sKey As String)

        Dim sTemp As String

        If sKey = "I" Then
            sTemp = sHanding1

            Select Case g_WinType
                Case EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes.eDCO, EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes.eAWN, _
                        EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes.eAPA
                    sHanding1 = sHanding2
                    sHanding2 = sTemp
                Case EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes.eFIX, EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes.eGLI, _
                        EltaVex.QuickQuote.Interfaces.BLDraw.WindowTypes.ePIC
                    sHanding1 = sHanding2
                    sHanding2 = sTemp
                Case Else
                    'Nothing
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Returns the radius of the largest arc in g_oDXFReader whose endpoints fall inside the given
    ''' bounds, or -1 when none qualify. For the best arc, it also sets oArcEntity and entityIndex.
    ''' </summary>
    Public Function FindOutsideArc(dLowX As Double, dHighX As Double, _
                                   ByRef oArcEntity As WW.Cad.Model.Entities.DxfArc, _
                                   Optional dTOL As Double = 0.05, Optional ByRef entityIndex As Integer = 0, _
                                   Optional dLowY As Double = -99999999.99999, Optional dHighY As Double = 99999999.99999, _
                                   Optional ByVal bBaseOnX As Boolean = True, Optional ByVal bExactMatch As Boolean = True) As Double

        On Error GoTo FindOutsideArc_Error

        Dim dCenX As Double
        Dim dCenY As Double
        Dim dStartX As Double
        Dim dStartY As Double
        Dim dEndX As Double
        Dim dEndY As Double
        Dim Start As Double
        Dim dRadius As Double
        Dim sTemp As String
        Dim Stop1 As Double
        Dim iLoop As Integer
        Dim oEntity As WW.Cad.Model.Entities.DxfEntity

        dTOL = TOL
        Dim oTempArc As WW.Cad.Model.Entities.DxfArc
        FindOutsideArc = -1
        ' Every entity is visited, but only ARC entities are tested. Because the comparison uses a
        ' strict greater-than, the first arc found wins when two have the same largest radius.
        For iLoop = 0 To g_oDXFReader.Entities.Count - 1

            oEntity = g_oDXFReader.Entities.Item(iLoop)

            Select Case oEntity.EntityType
                Case "ARC"
                    oTempArc = DirectCast(oEntity, WW.Cad.Model.Entities.DxfArc)
                    dCenX = oTempArc.Center.X
                    dCenY = oTempArc.Center.Y
                    dRadius = oTempArc.Radius
                    Start = oTempArc.StartAngle
                    Stop1 = oTempArc.EndAngle


                    ' Endpoints are computed from the centre, radius and the start and end angles,
                    ' with the angles passed straight to Math.Cos and Math.Sin.
                    dStartX = dCenX + (System.Math.Cos(Start) * dRadius)
                    dStartY = dCenY + (System.Math.Sin(Start) * dRadius)
                    dEndX = dCenX + (System.Math.Cos(Stop1) * dRadius)
                    dEndY = dCenY + (System.Math.Sin(Stop1) * dRadius)


                    ' In exact mode based on X, both endpoints must sit on dLowX or dHighX and lie
                    ' within the Y range. With bBaseOnX False, the roles of X and Y are swapped.
                    ' The defaults for dLowY and dHighY span ±99999999.99999.
                    If bExactMatch Then
                        If Not bBaseOnX Then
                            If (CompareEQ(dStartY, dLowY, dTOL) OrElse CompareEQ(dStartY, dHighY, dTOL)) AndAlso _
                                (CompareEQ(dEndY, dLowY, dTOL) OrElse CompareEQ(dEndY, dHighY, dTOL)) AndAlso _
                                    (CompareGE(dStartX, dLowX, dTOL) AndAlso CompareGE(dEndX, dLowX, dTOL)) AndAlso _
                                        (CompareLE(dStartX, dHighX, dTOL) AndAlso CompareLE(dEndX, dHighX, dTOL)) Then
                                If dRadius > FindOutsideArc Then
                                    oArcEntity = oTempArc
                                    entityIndex = iLoop
                                    FindOutsideArc = dRadius
                                End If
                            End If
                        Else
                            If CompareEQ(dStartX, dLowX, dTOL) OrElse _
                                CompareEQ(dStartX, dHighX, dTOL) Then
                                If CompareEQ(dEndX, dLowX, dTOL) OrElse _
                                    CompareEQ(dEndX, dHighX, dTOL) Then
                                    If (CompareGE(dStartY, dLowY, dTOL) AndAlso CompareGE(dEndY, dLowY, dTOL)) AndAlso _
                                    (CompareLE(dStartY, dHighY, dTOL) AndAlso CompareLE(dEndY, dHighY, dTOL)) Then
                                        If dRadius > FindOutsideArc Then
                                            oArcEntity = oTempArc
                                            entityIndex = iLoop
                                            FindOutsideArc = dRadius
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    Else
                        ' In non-exact mode, an arc qualifies when both endpoints lie inside the
                        ' box from (dLowX, dLowY) to (dHighX, dHighY), within the tolerance.
                        If (CompareGE(dStartX, dLowX, dTOL) AndAlso CompareGE(dEndX, dLowX, dTOL)) AndAlso _
                            (CompareLE(dStartX, dHighX, dTOL) AndAlso CompareLE(dEndX, dHighX, dTOL)) AndAlso _
                            (CompareGE(dStartY, dLowY, dTOL) AndAlso CompareGE(dEndY, dLowY, dTOL)) AndAlso _
                            (CompareLE(dStartY, dHighY, dTOL) AndAlso CompareLE(dEndY, dHighY, dTOL)) Then
                            If dRadius > FindOutsideArc Then
                                oArcEntity = oTempArc
                                entityIndex = iLoop
                                FindOutsideArc = dRadius
                            End If
                        End If
                    End If
            End Select

        Next iLoop
        Exit Function

FindOutsideArc_Error:

        ' Errors from "BLDraw" get this function's name as their source; other sources are kept,
        ' and the error is raised again.
        If Err.Source = "BLDraw" Then sTemp = "modUtils.FindOutsideArc]" Else sTemp = Err.Source
        Err.Raise(Err.Number, sTemp, Err.Description)


    End Function

End Module
