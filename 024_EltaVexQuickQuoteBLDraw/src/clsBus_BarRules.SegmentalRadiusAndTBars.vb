' These routines draw bar geometry into the current drawing for a DLO. They cover radial bars for
' united segmental windows, T-bars driven by the packed m_sBarString, and several lite types drawn
' into one DLO. The lite-type path first writes lites-high and lites-wide counts into the current
' line item and member fields with LH_LW_Setup, then hands off to the default or top-half drawing
' routines. Shared state includes g_DLOData, g_cTGData, m_Bar_Adjust and the m_dLight bounds, and
' errors are routed to HuntERR31, which may ask for the failing line to be resumed.
Imports System.Drawing.Imaging
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Partial Friend Class clsBus_BarRules

    ''' <summary>
    ''' Draws bars only when the window type is SegmentalUnited, using the right, left, top-arc and
    ''' bottom entities of DLO 0. Concentric arcs around the bottom midpoint come first, then
    ''' straight bars from the top arc or the side lines down toward the centre.
    ''' </summary>
    Private Sub DrawUnitedSegmentalRadius(ByVal liteType As String)

        If g_WinType <> WindowTypes.SegmentalUnited Then Exit Sub

        Dim tmpLine As DxfLine = Nothing
        ' The first two characters of liteType must be digits, giving the vertical and horizontal
        ' counts, or the Integer conversion fails; the letters C, O and H may appear anywhere.
        Dim totVert As Integer = liteType.Substring(0, 1)
        Dim totHoriz As Integer = liteType.Substring(1, 1)
        Dim looper As Integer
        Dim vertCnt As Integer
        Dim vertOffset As Double
        Dim arc As DxfArc = Nothing
        Dim horizLine As DxfArc = Nothing
        Dim tmpHorizCnt As Double
        Dim isContoured As Boolean = liteType.Contains("C")
        Dim isOgee As Boolean = liteType.Contains("O")
        Dim isHorizontal As Boolean = liteType.Contains("H")
        Dim rightLine As DxfLine = GetLineEntity(g_DLOData(0).ptr_Right)
        Dim leftLine As DxfLine = GetLineEntity(g_DLOData(0).ptr_Left)
        Dim halfArc As DxfArc = GetArcEntity(g_DLOData(0).ptr_Top)
        Dim bottomLine As DxfLine = GetLineEntity(g_DLOData(0).ptr_Bottom)
        Dim radus As Double
        Dim arcAng As Double
        Dim vertX As Double
        Dim vertY As Double
        Dim horizY As Double
        Dim xOffset As Double
        Dim tmpX As Double
        Dim tmpY As Double
        vertCnt = 0

        ' This is the bottom midpoint only when Start is the left end; for a bottom line from X 0
        ' to 40 it gives 20.
        tmpHorizCnt = ((Math.Abs(bottomLine.End.X - bottomLine.Start.X) / 2) + bottomLine.Start.X)


        ' Both the arcs and the vertical bars are drawn only inside this branch, so a liteType
        ' without H draws nothing.
        If isHorizontal Then
            horizY = 0
            tmpLine = Nothing
            FindOutsideLine(leftLine.End.X, BLDraw.modBLDGlobals.MidevioLineTypes.Horizontal, 0, tmpLine, 3, True, True)

            vertOffset = Math.Abs(bottomLine.End.X - tmpHorizCnt) / (totHoriz + 1)

            ' The spacing is capped so the outermost arc stays under the top arc: with radius 30,
            ' bottom Y 0 and centre Y 20 the limit is 10, so three arcs at step 5 (total 15)
            ' shrink to step 10/4 = 2.5.
            If vertOffset * totHoriz > halfArc.Radius - Math.Abs(bottomLine.End.Y - halfArc.Center.Y) Then
                vertOffset = (halfArc.Radius - Math.Abs(bottomLine.End.Y - halfArc.Center.Y)) / (totHoriz + 1)
            End If

            Dim horizLookAng As Double = 3.14
            Dim tmpVertLine As DxfLine = Nothing

            For vertCnt = 1 To totHoriz
                horizY = (vertCnt * (vertOffset))
                ' A temporary half circle (angles 0 to about pi) of growing radius is built only
                ' to find where it crosses the bottom line; the real arc is then created from
                ' those two crossing points and the centre.
                horizLine = New DxfArc(New Point3D(tmpHorizCnt, tmpLine.Start.Y, 0), horizY, 0, horizLookAng)
                tmpVertLine = GetIntersectionOfArcAndLine(horizLine, bottomLine)

                ' For ogee, the first and smallest arc is kept so the vertical bars can end on it
                ' instead of at the bottom midpoint.
                If isOgee AndAlso vertCnt = 1 Then
                    arc = GetArcEntity(g_cTGData.CreateArcFrom2PointsAndCP(tmpVertLine.Start.X, tmpVertLine.Start.Y, tmpVertLine.End.X, tmpVertLine.End.Y, tmpHorizCnt, tmpLine.Start.Y))
                Else
                    g_cTGData.CreateArcFrom2PointsAndCP(tmpVertLine.Start.X, tmpVertLine.Start.Y, tmpVertLine.End.X, tmpVertLine.End.Y, tmpHorizCnt, tmpLine.Start.Y)
                End If
            Next

            If totVert > 0 Then
                ' The top arc's span is split evenly; an arc from 0 to pi with two bars gives a
                ' step of pi/3, placing bar ends at pi/3 and 2pi/3.
                arcAng = (halfArc.EndAngle - halfArc.StartAngle) / (totVert + 1)
                radus = 0
                vertX = 0
                vertY = 0
                tmpX = 0
                tmpY = 0

                ' radus holds an angle step along the kept ogee arc, not a length, so each bar's
                ' lower end moves along that arc in step with its upper end.
                If isOgee AndAlso arc IsNot Nothing Then radus = (arc.EndAngle - arc.StartAngle) / (totVert + 1)

                For looper = 1 To totVert

                    If isContoured Then
                        ' Contoured shapes pin the first bar to the right line's end and the last
                        ' to the left line's end, both at the left line's end height, skipping the
                        ' point on the arc.
                        If looper = 1 OrElse looper = totVert Then
                            vertX = IIf(looper = 1, rightLine.End.X, leftLine.End.X)
                            vertY = leftLine.End.Y
                            GoTo SkipStdMath
                        End If
                    End If

                    vertX = halfArc.Center.X + (halfArc.Radius * Math.Cos((arcAng * looper) + halfArc.StartAngle))
                    vertY = halfArc.Center.Y + (halfArc.Radius * Math.Sin((arcAng * looper) + halfArc.StartAngle))
SkipStdMath:
                    If isOgee AndAlso arc IsNot Nothing Then
                        tmpX = arc.Center.X + (arc.Radius * Math.Cos((radus * looper) + arc.StartAngle))
                        tmpY = arc.Center.Y + (arc.Radius * Math.Sin((radus * looper) + arc.StartAngle))
                    Else
                        tmpX = (tmpHorizCnt)
                        tmpY = (bottomLine.Start.Y)
                    End If

                    g_cTGData.CreateLine(vertX, vertY, tmpX, tmpY, g_oDXFReader.Layers("BARLAYER"), g_oDXFReader.LineTypes("Continuous"), EntityColors.Blue)
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Compares the DLO's horizontal extent with its vertical extent from GetDloExtents; equal
    ''' sizes return False.
    ''' </summary>
    Private Function DloWiderThanTall(ByVal dloIndex As Integer) As Boolean

        On Error GoTo ERROR_DloWiderThanTall
        Dim dTt As Double = 0, dBt As Double = 0, dLt As Double = 0, dRt As Double = 0
        Call g_cTGData.GetDloExtents(dloIndex, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, dTt, dBt, dLt, dRt, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

        Return (Math.Abs(dRt - dLt) > Math.Abs(dTt - dBt))

ERROR_DloWiderThanTall:
        ' ErrMustStop decides whether to retry the failing line with Resume; otherwise the error
        ' is logged with the DLO index.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DloWiderThanTall(dloIndex)", dloIndex, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Function DrawTBars(ByVal dlo As Integer, ByVal offset As Boolean) As Integer

        'Draw the T-Bars which define the bar
        'adjustuments for cottage siding

        On Error GoTo ERROR_DrawTBars
        Dim dBarDrop As Double
        Dim dVal As Double = 0
        Dim dHorizSpcing As Double = 0

        Dim i As Integer, j As Integer
        Dim sTmp As String = String.Empty
        Dim vVals() As String = Nothing
        Dim iRet As Integer = 0

        ' Half the bar size, rounded to three decimals, lowers horizontal-type bars so they sit
        ' centred below the spacing line.
        dBarDrop = modMathUtils.RndDbl(g_dCurrentBarSize / 2, 3)

        If offset Then
            ' A zero adjustment is replaced with 2 and kept in m_Bar_Adjust, so later offset calls
            ' reuse it.
            If m_Bar_Adjust = 0 Then _
               m_Bar_Adjust = 2
            dVal = m_Bar_Adjust
        Else
            dVal = 0
        End If

        dHorizSpcing = 3 + dVal

        Call SetCurrDLO(dlo)
        ' In m_sBarString, index 1 picks the mode, index 2 holds the bar count, and each following
        ' part holds one position. For example, with T at index 1, 2 at index 2 and 10 and 20 at
        ' indexes 3 and 4, two bars are drawn at 10 and 20 below the light top.
        vVals = Split(m_sBarString, "_")
        j = CInt(vVals(2))

        For i = 1 To j
            sTmp = vVals(i + 2)
            ' StrComp with CompareMethod.Text matches T in either case; any other mode places bars
            ' by X offset from the light left.
            If 0 = StrComp(vVals(1), "T", CompareMethod.Text) Then
                g_cTGData.MouseX = (m_dLightRight + m_dLightLeft) * 0.5
                g_cTGData.MouseY = m_dLightTop - Val(sTmp)
                iRet = DrawFullBar(BarWorkTypes.Vertical)
            Else
                g_cTGData.MouseX = (m_dLightLeft + Val(sTmp))
                g_cTGData.MouseY = m_dLightTop - dHorizSpcing - dBarDrop
                iRet = DrawFullBar(BarWorkTypes.Horizontal)
            End If
        Next i
        ' Only the last DrawFullBar result is returned; a count of zero returns 0.
        DrawTBars = iRet

        Exit Function
ERROR_DrawTBars:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DrawTBars(dlo,offset)", New Object() {dlo, offset}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        DrawTBars = 0
    End Function

    ''' <summary>
    ''' Draws each lite type that matches EVEN or TDP into the DLO after dlotoDraw; other entries
    ''' are skipped.
    ''' </summary>
    Private Sub DoMultLitetypes_In_1DLO(ByVal litetypes() As String, ByVal dlotoDraw As Integer)

        On Error GoTo ERROR_DoMultLitetypes_In_1DLO

        Dim i As Integer = 0

        ' The flag stays True for the whole loop, so routines called from here can see that
        ' several lite types are being drawn into one DLO.
        m_DoMultLitetypes_In_1DLO = True

        For i = 0 To litetypes.Length - 1

            'get the litehigh anbd litewide info if needed.

            'did i do the FULL opening first ? always
            Select Case True
                Case litetypes(i) Like "EVEN*"
                    LH_LW_Setup(litetypes, i, dlotoDraw)
                    DrawDefaultBars(dlotoDraw + 1, False, False, 0, 0)
                ' TDP entries also pass through Parse_Values before Do_Top_Half.
                Case litetypes(i) Like "TDP*"
                    LH_LW_Setup(litetypes, i, dlotoDraw)
                    Parse_Values(litetypes(i))
                    Do_Top_Half(dlotoDraw + 1, False)
            End Select

        Next i

        m_DoMultLitetypes_In_1DLO = False

        Exit Sub
ERROR_DoMultLitetypes_In_1DLO:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.DoMultLitetypes_In_1DLO(litetypes,dlotoDraw)", New Object() {litetypes, dlotoDraw}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Splits the chosen lite-type string on underscores. Part 1 becomes lites high and part 2
    ''' becomes lites wide for slot dloToDraw + 1 (A, B or C); slots outside 1 to 3 and parts beyond
    ''' 2 are ignored. For example, "EVEN_3_2" with dloToDraw 0 sets LitesHA to 3 and LitesWA to 2.
    ''' </summary>
    Private Sub LH_LW_Setup(ByVal liteDetails() As String, ByVal liteTypes As Integer, ByVal dloToDraw As Integer)

        On Error GoTo ERROR_LH_LW_Setup

        Dim j As Integer = 0
        Dim liteData() As String = Nothing
        Dim lineitemObj As IBLLineItem

        liteData = Split(liteDetails(liteTypes), "_")

        'no need to build these attributes again. 
        'Medium/Full will be built just once.
        If liteData.Length > 1 Then
            lineitemObj = g_clsLineItems(g_sKeyName)
            For j = 1 To liteData.Length - 1
                Select Case j
                    Case 1
                        Select Case dloToDraw + 1
                            Case 1
                                lineitemObj.LitesHA = liteData(j)
                                ' The member field is read back from the line item after
                                ' assignment, so it holds whatever the line item stored.
                                m_lLitesHighA = lineitemObj.LitesHA
                            Case 2
                                lineitemObj.LitesHB = liteData(j)
                                m_lLitesHighB = lineitemObj.LitesHB
                            Case 3
                                lineitemObj.LitesHC = liteData(j)
                                m_lLitesHighC = lineitemObj.LitesHC
                        End Select
                    Case 2
                        Select Case dloToDraw + 1
                            Case 1
                                lineitemObj.LitesWA = liteData(j)
                                m_lLitesWideA = lineitemObj.LitesWA
                            Case 2
                                lineitemObj.LitesWB = liteData(j)
                                m_lLitesWideB = lineitemObj.LitesWB
                            Case 3
                                lineitemObj.LitesWC = liteData(j)
                                m_lLitesWideC = lineitemObj.LitesWC
                        End Select
                End Select
            Next j
            lineitemObj = Nothing
        End If

        Exit Sub
ERROR_LH_LW_Setup:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("clsBus_BarRules.LH_LW_Setup(liteDetails,liteTypes,dlotoDraw)", New Object() {liteDetails, liteTypes, dloToDraw}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
