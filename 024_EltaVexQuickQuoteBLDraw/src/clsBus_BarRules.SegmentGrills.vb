' Draws curved and radial grille bars for arched lights into the shared bar store g_cTGData. It
' works from the light bounds that SetCurrDLO loads into the m_dLight fields and from the frame
' entities that each DLO record points to. Draw_SpecialPrairieGrids places straight bars by
' setting g_cTGData.MouseX and MouseY and calling DrawFullBar, then tops them with a horizontal
' bar or with two arcs. Ext_Seg_Grills and Seg_Grills each build an inner and an outer arc and
' then draw radial bars between them and the arc at ptr_Top, taking each bar's corners from
' Bar_Points. Every pair of curves that outlines one bar is tied together with SaveBarPartnership.
' Two routines set g_BarWork to bwRadius, and Seg_Grills sets g_WinType to -100 around one
' GetSpokes call.
Imports System.Math
Imports EltaVex.QuickQuote.BLDraw.modBLDGlobals
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.QuickQuote.HuntERR31

Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Draws prairie bars for each DLO of a six-lite window; other window types get nothing. When
    ''' dlo is Nothing and dloInfo(1) is nonzero, every bar is first selected and passed to
    ''' DeleteBar. dlo is also passed to each DrawFullBar call. The top is either one horizontal bar
    ''' or two arcs one bar width apart, chosen by comparing the frame arc radius with half the
    ''' light width.
    ''' </summary>
    Private Sub Draw_SpecialPrairieGrids(ByVal dloInfo() As Double, ByVal dlo As Integer?)

On Error GoTo ErrHandler
'************************************************************************************
'Draw prairie grids -
'light 1,2:  corners
'light 3,4:  next to the arcs
'light 7:    center light
        Dim nDLO As Integer
        Dim dOffset As Double
        Dim dPartOffset As Double
        Dim cdIdx As Integer = 0
        Dim dSpace As Double
        Dim dTop As Double
        Dim dBottom As Double
        Dim Right As Integer
        Dim Right2 As Integer
        Dim Left As Integer
        Dim Left2 As Integer
        Dim Top As Integer
        Dim Top2 As Integer
        Dim Bottom As Integer
        Dim Bottom2 As Integer
        Dim Bar1 As Integer
        Dim Bar2 As Integer
        Dim Bar3 As Integer
        Dim Bar4 As Integer
        Dim ptrIdx As Integer = 0

        Dim dTopX As Double
        Dim dTopY As Double
        Dim dBottomX As Double
        Dim dBottomY As Double
        Dim dCenterX As Double
        Dim dCenterY As Double
        Dim dHorSpace As Double
        Dim dRadius As Double

        Dim dStart As Double
        Dim dEnd As Double

        Dim i As Integer
        Dim j As Integer

        Dim dWidth As Double
        Dim dHeight As Double
        Dim dCenter As Double
        Dim dVertSpace As Double

        Dim dDecrement As Double

        dStart = 0.0#
        dEnd = 0.0#
        dDecrement = 0.0#

        ' From here on a runtime error resumes at the next statement instead of jumping to
        ' ErrHandler, so one failed bar does not stop the remaining bars.
        On Error Resume Next
        If dlo Is Nothing Then
            If dloInfo(1) <> 0 Then
                g_cTGData.SelectAllBars()
                g_cTGData.DeleteBar(False, Integer.MinValue)
            End If
        End If
        g_BarWork = BarWorkTypes.bwRadius
        ' Half the current bar width, rounded to three decimals, shifts each mouse position away
        ' from the light edges; a 0.75 bar gives 0.375.
        dOffset = RndDbl(g_dCurrentBarSize / 2, 3)
        '************************************************************************************
        'Determine if bars will be horizontal or vertical
        For nDLO = 0 To g_DLOData.Count - 1
            With g_DLOData(nDLO)
                Right = .ptr_Right
                Right2 = .ptr_Right2
                Left = .ptr_Left
                Left2 = .ptr_Left2
                Top = .ptr_Top
                Top2 = .ptr_Top2
                Bottom = .ptr_Bottom
                Bottom2 = .ptr_Bottom2
                ptrIdx = .ptr_Top
            End With
            ' Clearance of 1.5 kept between the bars and the light edges; the arc centres are also
            ' lowered by it.
            dPartOffset = 1.5

            ' Only the six-lite type draws; every other type falls to Case Else and its DLO is
            ' left as it is.
            Select Case g_WinType
            Case WindowTypes.w6Lite     'handle 6 lites separately (Lite 3 & Lite 4 Seg grilles
                '             assumed)
                SetCurrDLO(nDLO)
                'draw center bar
                g_cTGData.MouseX = (m_dLightRight + m_dLightLeft) * 0.5
                ' Horizontal bar at the light's centre X, placed dPartOffset plus half a bar above
                ' the light bottom.
                g_cTGData.MouseY = m_dLightBottom + dPartOffset + dOffset
                DrawFullBar(BarWorkTypes.bwHVA, dlo)
                'draw vertical center bar
                g_cTGData.MouseX = m_dLightLeft + dPartOffset + dOffset
                g_cTGData.MouseY = (m_dLightBottom + m_dLightTop) * 0.5
                DrawFullBar(BarWorkTypes.bwHVB, dlo)
                'draw bars for verticals
                g_cTGData.MouseX = m_dLightLeft + (m_dLightRight - m_dLightLeft) * 0.333 + dOffset
                ' With the X just set, three vertical bars sit at the first third of the width, 2
                ' apart. For a light from 0 to 30 with a 0.75 bar they are at 10.365, 8.365 and
                ' 12.365 (30 × 0.333 = 9.99, plus 0.375).
                g_cTGData.MouseY = (m_dLightBottom + m_dLightTop) * 0.5
                DrawFullBar(BarWorkTypes.bwHVB, dlo)
                g_cTGData.MouseX = m_dLightLeft + (m_dLightRight - m_dLightLeft) * 0.333 + dOffset - 2
                g_cTGData.MouseY = (m_dLightBottom + m_dLightTop) * 0.5
                DrawFullBar(BarWorkTypes.bwHVB, dlo)
                g_cTGData.MouseX = m_dLightLeft + (m_dLightRight - m_dLightLeft) * 0.333 + dOffset + 2
                g_cTGData.MouseY = (m_dLightBottom + m_dLightTop) * 0.5
                DrawFullBar(BarWorkTypes.bwHVB, dlo)
                ' Mirror group measured from the right edge; with the same numbers the bars are at
                ' 19.635, 17.635 and 21.635.
                g_cTGData.MouseX = m_dLightRight - (m_dLightRight - m_dLightLeft) * 0.333 - dOffset
                g_cTGData.MouseY = (m_dLightBottom + m_dLightTop) * 0.5
                DrawFullBar(BarWorkTypes.bwHVB, dlo)
                g_cTGData.MouseX = m_dLightRight - (m_dLightRight - m_dLightLeft) * 0.333 - dOffset - 2
                g_cTGData.MouseY = (m_dLightBottom + m_dLightTop) * 0.5
                DrawFullBar(BarWorkTypes.bwHVB, dlo)
                g_cTGData.MouseX = m_dLightRight - (m_dLightRight - m_dLightLeft) * 0.333 - dOffset + 2
                g_cTGData.MouseY = (m_dLightBottom + m_dLightTop) * 0.5
                DrawFullBar(BarWorkTypes.bwHVB, dlo)
                'draw bars for horizontals
                g_cTGData.MouseX = m_dLightRight - dPartOffset - dOffset
                ' Last vertical bar, dPartOffset plus half a bar inside the right edge, matching
                ' the one placed near the left edge.
                g_cTGData.MouseY = (m_dLightBottom + m_dLightTop) * 0.5
                DrawFullBar(BarWorkTypes.bwHVB, dlo)

                ' These defaults are replaced at once by the centre, radius and angles of the arc
                ' that Top points to.
                dStart = m_dLightLeft
                dEnd = m_dLightRight
                With GetArcEntity(Top)
                    dCenterX = .Center.X
                    dCenterY = .Center.Y
                    dRadius = .Radius
                    dStart = .StartAngle
                    dEnd = .EndAngle
                End With

                ' When the arc radius, less dPartOffset, is no more than half the light width, a
                ' straight horizontal bar is drawn half a bar below the end Y of the Left line.
                ' For example, a width of 30 and a radius of 16 give 14.5 <= 15, so the straight
                ' bar is used.
                If dRadius - dPartOffset <= Abs(m_dLightRight - m_dLightLeft) * 0.5 Then
                    g_cTGData.MouseX = (m_dLightRight + m_dLightLeft) * 0.5
                    g_cTGData.MouseY = GetLineEntity(Left).[End].Y - dOffset
                    DrawFullBar(BarWorkTypes.bwHVA, dlo)
                Else
                    dTopX = StartArcX(Top, 0)
                    dTopY = StartArcY(Top, 0)
                    dBottomX = EndArcX(Top, 0)
                    dBottomY = EndArcY(Top, 0)
                    ' An arc end lying past the light edge is clipped to the angle where the arc
                    ' meets that edge, from x = centre X + r·cos(angle). With centre X 15, right
                    ' edge 30 and radius 20, the start becomes arccos(15/20) ≈ 0.723 radians.
                    If dTopX > m_dLightRight Then
                        dStart = ArcCosine(Abs(dCenterX - m_dLightRight) / dRadius, AngleMeasurement.amRadians)
                    End If
                    ' Same clip on the left side, taken from PI so the angle falls in the left
                    ' half: PI − 0.723 ≈ 2.419 radians.
                    If dBottomX < m_dLightLeft Then
                        dEnd = PI - ArcCosine(Abs(dCenterX - m_dLightLeft) / dRadius, AngleMeasurement.amRadians)
                    End If
                    ' Both arcs keep the frame arc's centre X, radius and clipped angles. The
                    ' first is lowered by dPartOffset and the second by a further bar width, and
                    ' the pair is partnered as one bar.
                    dCenterY = dCenterY - dPartOffset
                    Bar1 = g_cTGData.CreateArc(dCenterX, dCenterY, dStart, dEnd, dRadius, True, True, False)
                    dCenterY = dCenterY - g_dCurrentBarSize
                    Bar2 = g_cTGData.CreateArc(dCenterX, dCenterY, dStart, dEnd, dRadius, True, True, False)
                    g_cTGData.SaveBarPartnership(Bar1, Bar2)
                End If
            Case Else
                'NOP, no radius grids for other configs at this time
            End Select
        Next

        Exit Sub

ErrHandler:
        ' ErrMustStop decides whether Resume runs the failing statement again; otherwise ErrorIn
        ' is called with the routine's name and the sub ends.
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.Draw_SpeciaPrairieGrids", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the extended segment grille for a six-lite window. It draws a horizontal bar under
    ''' the spring line, equally spaced vertical bars below it and horizontal bars below those. It
    ''' then adds an arc bar between two chosen verticals and radial bars from that arc to the frame
    ''' arc. temp(4) is the layout type, and temp(2) plus one is the number of radial bars. Returns
    ''' False for other window types, for a lite count of zero or less, or when the first bar fails
    ''' to draw.
    ''' </summary>
    Private Function Ext_Seg_Grills(ByVal temp() As Double) As Boolean

On Error GoTo ErrHandler
        Dim nBar1 As Integer
        Dim dX(,) As Double
        Dim dY(,) As Double
        Dim Bar1 As Integer
        Dim Bar2 As Integer
        Dim dSpcX As Double
        Dim dSpcY As Double
        Dim i As Integer
        Dim ok As Boolean
        Dim dTemp As Double
        Dim aOffset As Integer
        Dim aChord As Integer
        Dim dSpace As Double
        Dim dOffset As Double
        Dim dCenter As Double
        Dim dRadius As Double
        Dim dChord As Double
        Dim nAOffset As Integer
        Dim nAChord As Integer
        Dim cdIdx As Integer = 0
        Dim vnOffset As Double
        Dim hnOffset As Double
        Dim hmnOffset As Double
        Dim dtch As Double
        Dim nSpace As Double
        Dim dIncrement As Double
        Dim cTemp As String
        Dim SegCnt As Integer
        Dim hdx As Integer
        Dim vdx As Integer
        Dim vDelta As Double
        Dim dLRad As Double
        Dim drad As Double
        Dim Right As Integer
        Dim Right2 As Integer
        Dim Left As Integer
        Dim Left2 As Integer
        Dim Top As Integer
        Dim Top2 As Integer
        Dim Bottom As Integer
        Dim Bottom2 As Integer
        Dim dBottom As Double
        Dim dTop As Double
        Dim dTopY As Double
        Dim dBottomY As Double
        Dim dCenterX As Double
        Dim dCenterY As Double
        Dim dVertSpace As Double
        Dim dHorSpace As Double
        Dim dWidth As Double
        Dim vTemp As Double
        Dim aSpace As Double
        Dim DLOLeft As Double
        Dim DLORight As Double
        Dim DLOBottom As Double
        Dim DLOTop As Double
        Dim bHorz As Boolean
        Dim bVert As Boolean
        Dim nAngle As Double
        Dim N As Integer
        Dim nLights As Integer
        Dim dRPtr As Integer
        Dim dCPtr As Integer
        Dim dAPtr As Integer
        Dim lbl As Integer
        Dim point(,) As Double
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim dAX As Double
        Dim dAY As Double
        Dim dBX As Double
        Dim dBY As Double
        Dim dCX As Double
        Dim dCY As Double
        Dim dDX As Double
        Dim dDY As Double
        Dim T As Integer
        Dim H As Integer
        Dim dTempY As Double
        Dim dTmpRadius As Double
        Dim dWork As Double
        Dim dTmp As Double
        Dim pathDiagram As Integer
        Dim dOffset2 As Double
        Dim dOffset1 As Double
        Dim nR As Integer
        Dim nC As Integer
        Dim dXOffset As Double
        Dim dYOffset As Double
        Dim V As Integer
        Dim B As Integer
        Dim mV As Integer
        Dim rIdx As Integer
        Dim dNotches(,) As Double
        Dim sections As Integer
        Dim LType As Double
        Dim lilBar As IBLLineItem
        Dim Lite3 As Boolean
        Dim Lite4 As Boolean
        Dim cTemp2(,) As Object
        Dim dLitesWA As Double

        ok = True
        LType = temp(4)

        Lite3 = False
        Lite4 = False

        lilBar = g_clsLineItems(g_sKeyName)


        ' RadiusLights is read as a two-dimensional Object array, and only element (0,0) is
        ' inspected, as text. IndependentArcs clears ok, which moves the arc ends to the
        ' index1/index2 table and forces the arc to be drawn. 3Arcs sets Lite3 and WagonWheel sets
        ' Lite4. A value that is not such an array leaves all three flags as initialised.
        cTemp2 = TryCast(lilBar.RadiusLights, Object(,))

        If Not cTemp2 Is Nothing Then
            cTemp = cTemp2(0, 0).ToString
            If cTemp.Contains("IndependentArcs") Then
                ok = False
            End If
            If cTemp.Contains("3Arcs") Then
                Lite3 = True
            End If
            If cTemp.Contains("WagonWheel") Then
                Lite4 = True
            End If
        End If

        ' Half a bar width, rounded to three decimals.
        dOffset2 = RndDbl(g_dCurrentBarSize / 2, 3)
        'determine the center of the grids first and draw the center grid

        SetCurrDLO(0)
        With g_DLOData(0)
            Right = .ptr_Right
            Right2 = .ptr_Right2
            Left = .ptr_Left
            Left2 = .ptr_Left2
            Top = .ptr_Top
            Top2 = .ptr_Top2
            Bottom = .ptr_Bottom
            Bottom2 = .ptr_Bottom2
        End With

        DLOLeft = m_dLightLeft
        DLORight = m_dLightRight
        DLOBottom = m_dLightBottom
        DLOTop = m_dLightTop

        'get center coordinate info
        dCenterX = GetEntityInfoDouble(Top, EntityInfoTypes.eiArcCenterX)
        dCenterY = GetEntityInfoDouble(Top, EntityInfoTypes.eiArcCenterY)
        dRadius = GetEntityInfoDouble(Top, EntityInfoTypes.eiArcRadius)

        ' The frame line heights are each taken as the absolute difference of a line's start and
        ' end Y; dVertSpace holds the Left height and dHorSpace the Right height.
        dBottomY = GetEntityInfoDouble(Left, EntityInfoTypes.eiLineStartPointY)
        dTopY = GetEntityInfoDouble(Left, EntityInfoTypes.eiLineEndPointY)
        dVertSpace = System.Math.Abs(dBottomY - dTopY)

        dBottomY = GetEntityInfoDouble(Right, EntityInfoTypes.eiLineStartPointY)
        dTopY = GetEntityInfoDouble(Right, EntityInfoTypes.eiLineEndPointY)
        dHorSpace = System.Math.Abs(dBottomY - dTopY)

        ' Only six-lite windows get this grille; other types return False before anything is
        ' drawn.
        If g_WinType <> WindowTypes.w6Lite Then
            Return False
        End If


        ' The spring line is the top of the shorter side. With the light bottom at 0 and sides of
        ' 40 and 42, it is 40. dYOffset keeps this value for the arc radius later, because dLRad
        ' is reused.
        If dVertSpace <= dHorSpace Then
            dLRad = m_dLightBottom + dVertSpace
        Else
            dLRad = m_dLightBottom + dHorSpace
        End If
        dYOffset = dLRad

        dCenter = (DLOLeft + DLORight) * 0.5
        ' Mouse Y for the first horizontal bar, half a bar below the spring line.
        dTop = dLRad - dOffset2

        'light 7
        nLights = lilBar.LitesHA

        ' Bars are one fewer than lites, except that a count of 1 stays 1.
        If nLights > 1 Then nLights = nLights - 1   'adjust bar lites to work properly
        If nLights <= 0 Then
            Return False
        End If

        g_cTGData.MouseX = dCenter
        g_cTGData.MouseY = dTop
        'save the vertical drop for the next chord of bars
        vnOffset = dTop - dOffset2
        g_BarWork = BarWorkTypes.bwRadius
        ' DrawFullBar returns the new bar's handle; 0 is treated as failure and ends the routine.
        aOffset = DrawFullBar(BarWorkTypes.bwHVA)
        g_cTGData.DeselectBar(aOffset)
        If aOffset = 0 Then
            Return False
        End If

        '***********************************************************************
        'Draw the horizontal bars
        nLights = lilBar.LitesWA

        If nLights > 1 Then nLights = nLights - 1   'adjust bar lites to work properly

        If nLights <= 0 Then
            Return False
        End If
        g_cTGData.MouseY = dCenter
        ' Equal glass gaps across the width. With width 30, LitesWA 4 and a 0.75 bar, nLights is 3
        ' and the bars take 2.25, so each of the 4 gaps is 27.75 / 4 = 6.9375. dSpcY holds this
        ' horizontal gap here and is reused as a Y later.
        dWidth = Abs(m_dLightLeft - m_dLightRight)
        dHorSpace = nLights * g_dCurrentBarSize
        dSpcY = (dWidth - dHorSpace) / (nLights + 1)

        If ok = True Then
            If lilBar.LitesWA > 2 Then
                For i = 1 To nLights
                    ' Bar i starts at left + gap·i + bar·(i − 1). From a light left of 0 the three
                    ' bars start at 6.9375, 14.625 and 22.3125, and the middle one spans 14.625 to
                    ' 15.375 around the centre of 15. The first X is kept in dSpcX and the last in
                    ' dXOffset; these are the two ends of the arc bar.
                    dLRad = m_dLightLeft + (dSpcY + g_dCurrentBarSize) * i
                    dLRad = dLRad - g_dCurrentBarSize
                    aOffset = DrawBarSegment(m_dLightBottom, vnOffset, dLRad, 4)  ' Lefts
                    g_cTGData.DeselectBar(aOffset)
                    If i = 1 Then
                        dSpcX = dLRad
                    End If
                    If i = nLights Then
                        dXOffset = dLRad
                    End If
                Next
            End If
        Else
            Dim index1 As Integer = 0
            Dim index2 As Integer = 0
            Dim bAlternateModelStyle As Boolean = False

            ' index1 and index2 name the vertical bars, counted from 1, whose X values become the
            ' arc ends. They are chosen by bar count, LType, Lite3 and Lite4. An index of 0
            ' matches no bar and leaves the placement to the checks below. Equal nonzero pairs
            ' occur only with Lite4. Counts outside 2 to 8 set bAlternateModelStyle, which uses
            ' fixed fractions instead.
            Select Case nLights
            Case 2  'Lefts   IndependentArcs   1 Rt, 2 Lft  vert arc image has the right one in front
            'Event image only has one mutin or vert in front, using 2 mutins and 2 verts
                If LType = 0 Then
                    index1 = 1
                    index2 = 2
                End If
                If Lite4 AndAlso LType = 0 Then
                    index1 = 0
                    index2 = 0
                End If

            Case 3 'Lefts 3Arcs 1 lft 2 Rt, image same but has twice as many muntin bars as verts for 3 banks
                If Lite3 Then
                    If LType = 1 Then   'Lefts3
                        index1 = 1
                        index2 = 3
                    End If
                Else
                    If LType = 0 Then
                        If Lite4 Then
                            index1 = 2
                            index2 = 2
                        Else
                            index1 = 1
                            index2 = 3
                        End If
                    ElseIf LType = 1 Then
                        If Lite4 Then
                            index1 = 1
                            index2 = 3
                        End If
                    End If

                End If
            Case 4  '4Arcs "3 arc grille Image not good for this style  vert in front"
                If Lite3 Then
                    If LType = 0 Then
                        If Lite4 Then
                            index1 = 0
                            index2 = 0
                        Else
                            index1 = 2
                            index2 = 3
                        End If
                    ElseIf LType = 1 Then
                        index1 = 1
                        index2 = 4
                    End If
                Else
                    If LType = 0 Then
                        index1 = 1
                        index2 = 4
                    End If
                End If
                ' For Lite4, these assignments override whatever the Lite3 test above chose.
                If Lite4 AndAlso LType = 0 Then
                    index1 = 0
                    index2 = 0
                ElseIf Lite4 AndAlso LType = 1 Then
                    index1 = 1
                    index2 = 4
                End If
            Case 5  '5Arcs
                If Lite3 Then
                    If LType = 0 Then
                        index1 = 2
                        index2 = 4
                    ElseIf LType = 1 Then
                        index1 = 1
                        index2 = 5
                    End If
                    If Lite4 AndAlso LType = 0 Then
                        index1 = 3
                        index2 = 3
                    End If
                Else
                    If LType = 0 Then
                        index1 = 1
                        index2 = 5
                    End If
                    If Lite4 AndAlso LType = 0 Then
                        index1 = 3
                        index2 = 3
                    End If

                End If
                If Lite4 AndAlso LType = 0 Then
                    index1 = 3
                    index2 = 3
                End If
            Case 6
                If Lite3 Then
                    Select Case LType
                    Case 0
                        index1 = 3
                        index2 = 4
                    Case 1
                        index1 = 2
                        index2 = 5
                    Case 2
                        index1 = 1
                        index2 = 6
                    End Select
                    If Lite4 AndAlso LType = 0 Then
                        index1 = 0
                        index2 = 0
                    End If
                Else
                    If LType = 0 Then
                        index1 = 2
                        index2 = 5
                    End If
                    If Lite4 AndAlso LType = 0 Then
                        index1 = 0
                        index2 = 0
                    End If
                End If

            Case 7
                If Lite3 Then
                    Select Case LType
                    Case 0
                        index1 = 3
                        index2 = 5
                    Case 1
                        index1 = 2
                        index2 = 6
                    Case 2
                        index1 = 1
                        index2 = 7
                    End Select
                Else
                    If LType = 0 Then
                        index1 = 3
                        index2 = 5
                    ElseIf LType = 1 Then
                        index1 = 1
                        index2 = 7
                    End If
                End If
                If Lite4 AndAlso LType = 0 Then
                    index1 = 4
                    index2 = 4
                End If
            Case 8
                If Lite3 Then
                    Select Case LType
                    Case 0
                        index1 = 3
                        index2 = 6
                    Case 1
                        index1 = 2
                        index2 = 7
                    Case 2
                        index1 = 1
                        index2 = 8
                    End Select
                    If Lite4 AndAlso LType = 0 Then
                        index1 = 0
                        index2 = 0
                    End If
                Else
                    Select Case LType
                    Case 0
                        index1 = 3
                        index2 = 6
                    Case 1
                        index1 = 1
                        index2 = 8
                    End Select
                    If Lite4 AndAlso LType = 0 Then
                        index1 = 0
                        index2 = 0
                    End If
                End If
            Case Else
                bAlternateModelStyle = True
            End Select

            ' Each pass draws vertical bar index3 with the same spacing as the standard branch,
            ' provided LitesWA is above 1, and then updates the arc ends.
            For index3 As Integer = 1 To nLights
                dLitesWA = lilBar.LitesWA
                If dLitesWA > 1 Then    'window not neutral obstruction
                    dLRad = m_dLightLeft + (dSpcY + g_dCurrentBarSize) * index3
                    dLRad = dLRad - g_dCurrentBarSize
                    aOffset = DrawBarSegment(m_dLightBottom, vnOffset, dLRad, 4)  ' Left
                    g_cTGData.DeselectBar(aOffset)
                End If
                If nLights >= 2 AndAlso Not bAlternateModelStyle Then


                    Select Case LType
                    Case 0
                        ' When index1 equals index2, only the first Case matches, so dXOffset is
                        ' left to the checks that follow.
                        Select Case index3
                        Case index1
                            dSpcX = dLRad
                        Case index2
                            dXOffset = dLRad
                        End Select
                        ' A Lite4 pair of equal indexes, including 0 and 0, gives an arc span of 1
                        ' centred on dCenter, so 14.5 to 15.5 for a centre of 15. Otherwise, a
                        ' zero index1 with no end found yet uses 0.8 and 1.2 times dCenter, which
                        ' gives 12 and 18 for a centre of 15.
                        If index1 = index2 And Lite4 Then
                            dSpcX = dCenter - 0.5
                            dXOffset = dCenter + 0.5

                        Else
                            If index1 = 0 AndAlso dSpcX = 0 Then
                                dSpcX = dCenter * 0.8
                                dXOffset = dCenter * 1.2
                            End If
                        End If
                    Case 1
                        Select Case index3
                        Case index1
                            dSpcX = dLRad
                        Case index2
                            dXOffset = dLRad
                        End Select
                        ' If no index matched, dSpcX becomes 0.75 of the current bar X. dXOffset
                        ' then mirrors it about the light centre, because right − (dSpcX − left)
                        ' lies as far in from the right as dSpcX lies from the left.
                        If index1 = 0 AndAlso dSpcX = 0 Then
                            dSpcX = dLRad * 0.75
                        End If
                        If index2 = 0 AndAlso dXOffset = 0 Then
                            dXOffset = m_dLightRight - (dSpcX - m_dLightLeft)
                        End If
                    Case 2
                        Select Case index3
                        Case index1
                            dSpcX = dLRad
                        Case index2
                            dXOffset = dLRad
                        End Select
                        ' Same fallback rule, using half the current bar X.
                        If index1 = 0 AndAlso dSpcX = 0 Then
                            dSpcX = dLRad * 0.5
                        End If
                        If index2 = 0 AndAlso dXOffset = 0 Then
                            dXOffset = m_dLightRight - (dSpcX - m_dLightLeft)
                        End If
                    End Select
                Else

                    ' Bar counts below 2, and the alternate style, use fixed multiples of dCenter
                    ' chosen by temp(4). A centre of 15 gives about 10 and 20 for type 0, 7 and 23
                    ' for type 1, and 4 and 26 for type 2; any other type leaves both ends
                    ' unchanged.
                    Select Case temp(4)
                    Case 0
                        dSpcX = dCenter * 0.66667
                        dXOffset = dCenter * 1.33334
                    Case 1
                        dSpcX = dCenter * 0.46667
                        dXOffset = dCenter * 1.53334
                    Case 2
                        dSpcX = dCenter * 0.26667
                        dXOffset = dCenter * 1.73334
                    End Select
                End If
            Next
        End If

        'light 6
        nLights = lilBar.LitesHA
        If nLights > 1 Then nLights = nLights - 1   'adjust bar lites to work properly
        ' A second half-bar drop puts dTop at the bottom edge of the first horizontal bar, and the
        ' height below it is split into equal gaps. With a spring line of 40, a bottom of 0, a
        ' 0.75 bar and LitesHA 3: dTop is 39.25, there are 2 bars, and the gap is (39.25 − 1.5) /
        ' 3 ≈ 12.583, so the mouse Y values are about 13.333 and 26.667.
        dTop = dTop - dOffset2
        dVertSpace = Abs(dTop - m_dLightBottom)
        dHorSpace = nLights * g_dCurrentBarSize
        dSpcY = (dVertSpace - dHorSpace) / (nLights + 1)
        ' A LitesHA of 1 or less draws no lower horizontal bars.
        If lilBar.LitesHA > 1 Then
            For i = 1 To nLights
                dTop = m_dLightBottom + (dSpcY + g_dCurrentBarSize) * i
                g_cTGData.MouseY = dTop
                aOffset = DrawFullBar(BarWorkTypes.bwHVA)
                g_cTGData.DeselectBar(aOffset)
            Next
        End If

        nLights = lilBar.LitesWA
        ' With fewer than three lites across, the standard style has no arc and returns True here;
        ' IndependentArcs always goes on to the arc.
        If nLights < 3 Then
            If ok = True Then
                Return True
            End If
        End If

        'need to add the bar on the edge of the arc
        '***************************************************************

        dLRad = System.Math.Pow(System.Math.Abs(dSpcX - dCenterX), 2)
        ' dWork is the distance from the frame arc centre to (dSpcX, dYOffset), the left arc end
        ' on the spring line, so the arc bar is concentric with the frame arc and passes through
        ' that point. With a centre of (15, 40) and dSpcX 6.9375, it is 8.0625.
        dTop = System.Math.Pow(System.Math.Abs(dYOffset - dCenterY), 2)
        dWork = System.Math.Sqrt(dTop + dLRad)
        dTmp = System.Math.Abs(dRadius - dWork)
        '***************************************************************
        'Draw arc across mullins so that the inside of the arcs and the
        'outside of the arcs could be calculated.  The bar will be deleted
        'in the later code if the 2 bar option is selected.

        'drop a temp. arc right next to the vertical (on the
        '          left), then get the y value of both the top
        '          and bottom of the bar.
        'first do the arc next to the left vertical bar

        aOffset = g_cTGData.CreateTmpArc(dCenterX, dCenterY, 160, 30, dWork, 2, False)
        ' ArcYPoint reads a temporary arc's Y at a given X, and each temporary arc is deleted
        ' straight after. dSpcY becomes the outer arc's height at dSpcX. vnOffset becomes the
        ' height of an arc one bar smaller in radius, taken at dSpcX plus a bar.
        dSpcY = ArcYPoint(aOffset, dSpcX, True, -1)
        g_cTGData.DeleteBar(False, aOffset)

        'now do the arc next to the right vert bar
        aOffset = g_cTGData.CreateTmpArc(dCenterX, dCenterY, 160, 30, dWork - g_dCurrentBarSize, 2, False)
        vnOffset = ArcYPoint(aOffset, dSpcX + g_dCurrentBarSize, True, -1)
        g_cTGData.DeleteBar(False, aOffset)

        '*****************************************************************
        dLRad = dSpcX - dOffset2
        ' The outer arc runs from half a bar left of dSpcX to half a bar right of dXOffset at
        ' height dSpcY, with radius dWork. The inner arc runs from half a bar inside each end at
        ' height vnOffset, with radius dWork minus a bar. These calls pass two end X values, a
        ' shared Y and False as the first flag, whereas the other routines pass a centre, two
        ' angles and True.
        dRadius = dXOffset + dOffset2
        aOffset = g_cTGData.CreateArc(dLRad, dSpcY, dRadius, dSpcY, dWork, False, True, False)
        dLRad = dSpcX + dOffset2
        dRadius = dXOffset - dOffset2
        aChord = g_cTGData.CreateArc(dLRad, vnOffset, dRadius, vnOffset, dWork - g_dCurrentBarSize, False, True, False)
        g_cTGData.SaveBarPartnership(aOffset, aChord)

        '*****************************************************************
        sections = CInt(temp(2))
        ' temp(2) plus one spokes are requested from GetSectSpokes, between the outer arc aOffset
        ' and the frame arc Top. Columns 1 to sections of the result are read as two end points,
        ' using rows 0–1 and rows 2–3.
        sections = sections + 1
        dNotches = GetSectSpokes(sections, dCenterX, dCenterY, aOffset, Top)
        ' IsArray is False for a Nothing result, so no spokes are drawn in that case.
        If IsArray(dNotches) Then

            For N = 1 To sections
                dX1 = dNotches(0, N)
                dY1 = dNotches(1, N)
                dX2 = dNotches(2, N)
                dY2 = dNotches(3, N)

                ' Bar_Points returns four corners in columns 0 to 3. Whatever the variable names
                ' suggest, CreateBarsHVA receives row 0 and then row 1 of each column in turn:
                ' dAX,dBY is column 0, dAY,dBX column 1, dCX,dDY column 2 and dDX,dCY column 3.
                point = Bar_Points(dX1, dY1, dX2, dY2)
                dAX = point(0, 0)
                dBY = point(1, 0)

                dAY = point(0, 1)
                dBX = point(1, 1)

                dCX = point(0, 2)
                dDY = point(1, 2)

                dDX = point(0, 3)
                dCY = point(1, 3)

                g_cTGData.CreateBarsHVA(dAX, dBY, dAY, dBX, dCX, dDY, dDX, dCY, BarWorkTypes.bwCircleRadial)
            Next
        End If

        lilBar = Nothing


        ' Success depends on the outer arc handle; a handle of 0 or less reaches Exit Function and
        ' returns False.
        If aOffset > 0 Then Return True
        Exit Function

ErrHandler:
        ' Resume runs the failing statement again when ErrMustStop says so; otherwise ErrorIn is
        ' called and the function returns False.
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.Ext_Seg_Grills", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Draws a segment grille: a semicircular arc bar centred on the middle of the Bottom line,
    ''' then radial bars between it and the arc that Top points to. temp(3) says how temp(4) sets
    ''' the arc radius, and temp(2) plus one is the spoke count passed to GetSpokes.
    ''' </summary>
    Private Function Seg_Grills(ByVal temp() As Double) As Boolean

On Error GoTo ErrHandler
        Dim nBar1 As Integer
        Dim dX(,) As Double
        Dim dY(,) As Double
        Dim Bar1 As Integer
        Dim Bar2 As Integer
        Dim dSpcX As Double
        Dim dSpcY As Double
        Dim i As Integer
        Dim ok As Boolean
        Dim dTemp As Double
        Dim aOffset As Integer
        Dim aChord As Integer
        Dim dSpace As Double
        Dim dOffset As Double
        Dim dCenter As Double
        Dim dRadius As Double
        Dim dChord As Double
        Dim nAOffset As Integer
        Dim nAChord As Integer
        Dim cdIdx As Integer = 0
        Dim vnOffset As Double
        Dim hnOffset As Double
        Dim hmnOffset As Double
        Dim dtch As Double
        Dim nSpace As Double
        Dim dIncrement As Double
        Dim dStart As Double
        Dim dEnd As Double
        Dim cTemp As String
        Dim SegCnt As Integer
        Dim hdx As Integer
        Dim vdx As Integer
        Dim vDelta As Double
        Dim dLRad As Double
        Dim drad As Double
        Dim Right As Integer
        Dim Right2 As Integer
        Dim Left As Integer
        Dim Left2 As Integer
        Dim Top As Integer
        Dim Top2 As Integer
        Dim Bottom As Integer
        Dim Bottom2 As Integer
        Dim DLOLeft As Double
        Dim DLORight As Double
        Dim dBottom As Double
        Dim dTop As Double
        Dim dTopX As Double
        Dim dTopY As Double
        Dim dBottomX As Double
        Dim dBottomY As Double
        Dim dCenterX As Double
        Dim dCenterY As Double
        Dim vTemp As Double
        Dim dHorSpace As Double
        Dim dVertSpace As Double
        Dim aSpace As Double
        Dim DLOBottom As Double
        Dim DLOTop As Double
        Dim bHorz As Boolean
        Dim bVert As Boolean
        Dim nAngle As Double
        Dim N As Integer
        Dim dRPtr As Integer
        Dim dCPtr As Integer
        Dim dAPtr As Integer
        Dim lbl As Integer
        Dim point(,) As Double
        Dim dX1 As Double
        Dim dY1 As Double
        Dim dX2 As Double
        Dim dY2 As Double
        Dim dAX As Double
        Dim dAY As Double
        Dim dBX As Double
        Dim dBY As Double
        Dim dCX As Double
        Dim dCY As Double
        Dim dDX As Double
        Dim dDY As Double
        Dim T As Integer
        Dim H As Integer
        Dim dTempY As Double
        Dim dTmpRadius As Double
        Dim dWork As Double
        Dim dTmp As Double
        Dim dOffset1 As Double
        Dim dOffset2 As Double
        Dim nR As Integer
        Dim nC As Integer
        Dim dXOffset As Double
        Dim dYOffset As Double
        Dim V As Integer
        Dim B As Integer
        Dim mV As Integer
        Dim rIdx As Integer
        Dim dNotches(,) As Double
        Dim sections As Integer
        Dim OrgWorkType As WindowTypes


        dStart = 0
        dEnd = 0
        dOffset2 = RndDbl(g_dCurrentBarSize / 2, 3)
        'determine the center of the grids first and draw the center grid

        SetCurrDLO(0)
        With g_DLOData(0)
            Right = .ptr_Right
            Right2 = .ptr_Right2
            Left = .ptr_Left
            Left2 = .ptr_Left2
            Top = .ptr_Top
            Top2 = .ptr_Top2
            Bottom = .ptr_Bottom
            Bottom2 = .ptr_Bottom2
        End With

        dBottomY = m_dLightBottom
        dTopY = m_dLightTop
        dTopX = m_dLightLeft
        dBottomX = m_dLightRight

        'get center coordinate info
        dCenterX = GetEntityInfoDouble(Top, EntityInfoTypes.eiArcCenterX)
        dCenterY = GetEntityInfoDouble(Top, EntityInfoTypes.eiArcCenterY)
        dRadius = GetEntityInfoDouble(Top, EntityInfoTypes.eiArcRadius)

        ' Mode 0: temp(4) is the grille radius and must leave more than 2 below the frame radius,
        ' otherwise False is returned. Modes 1 and 5: temp(4) is the distance down from the frame
        ' radius. Mode 2: temp(4) is a percentage taken off the frame radius, so 25 on a radius of
        ' 20 gives 15. Any other mode leaves dLRad at 0.
        If temp(3) = 0 Then
            If dRadius - temp(4) <= 2 Then
                Return False
            End If
            dLRad = temp(4)
            drad = dRadius - temp(4)
        ElseIf temp(3) = 1 Or temp(3) = 5 Then
            dLRad = dRadius - temp(4)
            drad = temp(4)
        ElseIf temp(3) = 2 Then
            dTemp = 1 - temp(4) / 100
            dLRad = dRadius * dTemp
            drad = dRadius - dLRad
        End If

        ' The arc centre is the X midpoint of the Bottom line at that line's end Y; dVertSpace
        ' holds this midpoint X here. Both arcs sweep from 0 to PI, the inner one a bar width
        ' smaller, and the two are partnered.
        dBottomY = GetEntityInfoDouble(Bottom, EntityInfoTypes.eiLineEndPointY)

        dBottomX = GetEntityInfoDouble(Bottom, EntityInfoTypes.eiLineStartPointX)
        dTopX = GetEntityInfoDouble(Bottom, EntityInfoTypes.eiLineEndPointX)

        dVertSpace = (dBottomX + dTopX) * 0.5

        nAOffset = g_cTGData.CreateArc(dVertSpace, dBottomY, 0, Math.PI, dLRad, True, True, False)
        dLRad = dLRad - g_dCurrentBarSize
        aOffset = g_cTGData.CreateArc(dVertSpace, dBottomY, 0, Math.PI, dLRad, True, True, False)
        g_cTGData.SaveBarPartnership(nAOffset, aOffset)
        'light 6
        sections = CInt(temp(2))  'get number of horz bars
        sections = sections + 1
        ' Spokes are computed twice: once from the frame arc centre, and once from the sill
        ' midpoint with g_WinType switched for that single call and restored after it. Start
        ' points come from the first set and end points from the second.
        dNotches = GetSpokes(sections, dCenterX, dCenterY, nAOffset, Top)
        OrgWorkType = g_WinType
        g_WinType = -100 'created this indexing for sectored spoke pattern circular window
        dX = GetSpokes(sections, dVertSpace, dBottomY, nAOffset, Top)
        g_WinType = OrgWorkType
        If IsArray(dNotches) AndAlso IsArray(dX) Then
            'test line to tell orientation of the end cap muntin at the "sill"
            'give cEndBars A True or False value for m_barsTerminateAtShoulder
            If m_barsTerminateAtShoulder Then
                ' Both branches draw sections − 1 spokes. At the shoulder, column N of the first
                ' set pairs with column N + 1 of the second. For temp(2) = 3 the pairs are (1,2),
                ' (2,3) and (3,4).
                For N = 1 To sections - 1
                    'strip off the DHView start-end point data
                    dX1 = dNotches(0, N)
                    dY1 = dNotches(1, N)
                    dX2 = dX(2, N + 1)
                    dY2 = dX(3, N + 1)

                    ' Call to function to acquire the top left/right & bottom right/left points of a muntin on a separate line for better readability
                    point = Bar_Points(dX1, dY1, dX2, dY2)
                    dAX = point(0, 0)
                    dBY = point(1, 0)

                    dAY = point(0, 1)
                    dBX = point(1, 1)

                    dCX = point(0, 2)
                    dDY = point(1, 2)

                    dDX = point(0, 3)
                    dCY = point(1, 3)

                    ' Call to create Bar HVA with fully populated corner points
                    g_cTGData.CreateBarsHVA(dAX, dBY, dAY, dBX, dCX, dDY, dDX, dCY, BarWorkTypes.bwCircleRadial)
                Next

            Else
                ' Otherwise, columns 2 to sections are paired with the same column: (2,2), (3,3)
                ' and (4,4) for temp(2) = 3.
                For N = 2 To sections

                    ' Strip off the DHView start-end point data to acquire the actual muntins starting location of the muntins radians
                    dX1 = dNotches(0, N)
                    dY1 = dNotches(1, N)
                    dX2 = dX(2, N)
                    dY2 = dX(3, N)


                    ' Call to function to acquire the top left/right & bottom right/left points of a muntin on a separate line for better readability
                    point = Bar_Points(dX1, dY1, dX2, dY2)
                    dAX = point(0, 0)
                    dBY = point(1, 0)

                    dAY = point(0, 1)
                    dBX = point(1, 1)

                    dCX = point(0, 2)
                    dDY = point(1, 2)

                    dDX = point(0, 3)
                    dCY = point(1, 3)

                    ' Call to create Bar HVA with fully populated corner points
                    g_cTGData.CreateBarsHVA(dAX, dBY, dAY, dBX, dCX, dDY, dDX, dCY, BarWorkTypes.bwCircleRadial)
                Next
            End If
        End If

        ' The return value reflects only the outer arc handle; the spoke drawing does not change
        ' it.
        If nAOffset > 0 Then Return True
        Exit Function

ErrHandler:
        ' Resume runs the failing statement again when ErrMustStop says so; otherwise ErrorIn is
        ' called and the function returns False.
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("clsBus_BarRules.Seg_Grills", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


End Class
