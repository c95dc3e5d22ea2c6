' Builds the bar geometry for a radius (arched) sector from the current line item and its first
' DLO record: horizontal leg bars, vertical bars, spokes, hub arcs and side supports, all passed
' to g_cTGData.CreateBarsHVA or CreateArcFrom2PointsAndCP. The constructor captures the sector
' outline (bottom line, two leg lines and the top arc) and derived sizes into fields that every
' Draw method reads. Calls depend on one another through shared fields. DrawOpenBottomSectorHub
' sets the hub arcs and diagonal intersection points that DrawOpenBottomSectorVertLinesAndSpokes
' reads, and that the "DivideHubLeg" branch of DrawOpenBottomSectorHorzLines needs.
' DrawOpenBottomSectorHorzLines records the id of the last horizontal bar it creates, which the
' vertical-bar pass reads when BarTopsAtTopHorzBar is set. DrawSpokesOnly appends the two edge-bar
' angles to a caller list that DrawArcsToSpokes can then take as its spokeAngles.
Imports EltaVex.QuickQuote.Interfaces.BLDraw
Imports WW.Cad.Model
Imports WW.Cad.Model.Entities
Imports WW.Math

''' <summary>
''' Each instance reads the line item and DLO globals once, in New, so later changes to those
''' globals are not seen by an instance that already exists.
''' </summary>
Public Class RadiusSectorOps

  ''' <summary>
  ''' Lite counts and lite type copied from the current line item; m_litesHigh drives the horizontal
  ''' bar count and m_litesWide the DLO spacing.
  ''' </summary>
  Protected m_litesHigh As Integer = 0
  Protected m_litesWide As Integer = 0
  Protected m_liteType As String = String.Empty

  'TG_Door6Panel.dlo
  Protected m_ptrBottom As Integer = 0
  ''' <summary>
  ''' Entity pointers of the sector outline, taken from the first DLO record and turned into the
  ''' line and arc entities below.
  ''' </summary>
  Protected m_ptrLeft As Integer = 0
  Protected m_ptrRight As Integer = 0
  Protected m_ptrTop As Integer = 0
  Protected m_bottomLine As DxfLine = Nothing
  Protected m_leftLine As DxfLine = Nothing
  Protected m_rightLine As DxfLine = Nothing
  Protected m_topArc As DxfArc = Nothing
  ''' <summary>
  ''' Half of the current bar size, used to place a bar's two long edges either side of its centre
  ''' position.
  ''' </summary>
  Protected m_halfBarSize As Double = 0.0
  Protected m_leftEndY As Double = 0.0
  Protected m_leftStartY As Double = 0.0
  Protected m_legBtmY As Double = 0.0
  Protected m_legTopY As Double = 0.0
  Protected m_legHeight As Double = 0.0
  ''' <summary>
  ''' Vertical spacing between horizontal leg bars; it stays 0 when there are no lites high.
  ''' </summary>
  Protected m_legStep As Double = 0.0
  Protected m_btmStartX As Double = 0.0
  Protected m_btmEndX As Double = 0.0
  ''' <summary>
  ''' When True, the inner vertical bars of the open bottom sector stop at the end Y of the bar
  ''' whose id is in m_topHorzBar instead of at the hub inner arc.
  ''' </summary>
  Protected m_barTopsAtTopHorzBar As Boolean = False
  Protected m_topHorzBar As Integer = 0

  'For Open Bottom Sector Hub
  Protected m_hubInnerArc As DxfArc = Nothing
  ''' <summary>
  ''' Filled by DrawOpenBottomSectorHub: the hub arcs, the bottom X of the outside and inside edges
  ''' of the left and right vertical bars, and where those edges meet the diagonals from the leg
  ''' tops to the hub centre.
  ''' </summary>
  Protected m_hubOuterArc As DxfArc = Nothing
  Protected m_leftInsideBottomX As Double = 0.0
  Protected m_leftOutsideBottomX As Double = 0.0
  Protected m_leftInsideIntersectX As Double = 0.0
  Protected m_leftInsideIntersectY As Double = 0.0
  Protected m_rightInsideIntersectX As Double = 0.0
  Protected m_rightInsideIntersectY As Double = 0.0
  Protected m_leftOutsideIntersectX As Double = 0.0
  Protected m_leftOutsideIntersectY As Double = 0.0
  Protected m_rightOutsideIntersectX As Double = 0.0
  Protected m_rightOutsideIntersectY As Double = 0.0
  Protected m_rightInsideBottomX As Double = 0.0
  Protected m_rightOutsideBottomX As Double = 0.0
  ''' <summary>
  ''' Bottom width divided by m_litesWide; the vertical bar and inner bar positions are whole
  ''' multiples of it from m_btmStartX.
  ''' </summary>
  Protected m_dloStep As Double = 0.0

  ''' <summary>
  ''' Copies the line item and DLO pointers, resolves the outline entities, then derives the leg and
  ''' bottom extents that every drawing method uses.
  ''' </summary>
  Public Sub New()

    With g_clsLineItems(g_sKeyName)
      m_litesHigh = .LitesHA
      m_litesWide = .LitesWA
      m_liteType = .LiteType
    End With

    With g_DLOData(0)
      m_ptrLeft = .ptr_Left
      m_ptrRight = .ptr_Right
      m_ptrTop = .ptr_Top
      m_ptrBottom = .ptr_Bottom
    End With

    ' The top arc must resolve as well, because the Y extents and the Draw methods dereference
    ' these entities without checks.
    m_bottomLine = GetLineEntity(m_ptrBottom)
    m_leftLine = GetLineEntity(m_ptrLeft)
    m_rightLine = GetLineEntity(m_ptrRight)

    'This is always 180 degrees going from NW to NE
    m_topArc = GetArcEntity(m_ptrTop)
    ' The leg's bottom and top Y come from the left line only; the right leg is assumed to match
    ' it.
    m_halfBarSize = (g_dCurrentBarSize / 2.0)
    m_leftEndY = m_leftLine.[End].Y
    m_leftStartY = m_leftLine.Start.Y
    ' Min and Max make the results independent of which endpoint of the left line is its start.
    m_legBtmY = Math.Min(m_leftStartY, m_leftEndY)
    m_legTopY = Math.Max(m_leftStartY, m_leftEndY)
    m_legHeight = m_legTopY - m_legBtmY

    ' Same for the bottom line: m_btmStartX is its left X and m_btmEndX its right X, whatever the
    ' drawing direction.
    m_btmEndX = Math.Max(m_bottomLine.Start.X, m_bottomLine.[End].X)
    m_btmStartX = Math.Min(m_bottomLine.Start.X, m_bottomLine.[End].X)

    ' With a leg height of 30 and 2 lites high the step is 30 / 3 = 10, which gives bars at 10 and
    ' 20 above the leg bottom.
    If m_litesHigh > 0 Then
      m_legStep = (m_legHeight / (m_litesHigh + 1))
    End If

  End Sub

  ''' <summary>
  ''' Read by DrawOpenBottomSectorVertLinesAndSpokes; set it before that call if the vertical bars
  ''' should end at the top horizontal bar.
  ''' </summary>
  Public Property BarTopsAtTopHorzBar() As Boolean
    Get
      Return m_barTopsAtTopHorzBar
    End Get
    Set(ByVal value As Boolean)
      m_barTopsAtTopHorzBar = value
    End Set
  End Property

  ''' <summary>
  ''' Draw the equally spaced, horizontal leg bars.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub DrawOpenBottomSectorHorzLines(ByVal arcYPositions As List(Of Double))

    ' Draws nothing without lites high, leaving m_topHorzBar unchanged.
    If m_litesHigh <= 0 Then
      Exit Sub
    End If

    ' For one lite high with at least two supplied Y values, draws a single, possibly sloped, bar
    ' whose top edge runs from (left, Y0) to (right, Y1) and whose bottom edge lies one full bar
    ' size lower.
    If m_litesHigh = 1 AndAlso
      arcYPositions IsNot Nothing AndAlso
      arcYPositions.Count > 1 Then

      m_topHorzBar = g_cTGData.CreateBarsHVA(m_btmStartX, arcYPositions(0), m_btmEndX, arcYPositions(1), m_btmEndX, arcYPositions(1) - g_dCurrentBarSize, m_btmStartX, arcYPositions(0) - g_dCurrentBarSize, BarWorkTypes.WorkType_Default)

    Else

      ' For "DivideHubLeg" types the step is recomputed from the Y of the hub inner arc's end
      ' point, so DrawOpenBottomSectorHub must run first or m_hubInnerArc is Nothing.
      If m_liteType.EndsWith("DivideHubLeg") Then
        Dim pt As DxfPoint = ArcCoord(m_hubInnerArc, m_hubInnerArc.EndAngle)
        If pt IsNot Nothing Then
          m_legStep = (pt.Position.Y / (m_litesHigh + 1))
        End If
      End If

      ' Each bar is centred at legBtmY + i * step, spanning the full bottom width; with step 10
      ' and 2 lites, centres at +10 and +20. The id of the last, highest bar is kept in
      ' m_topHorzBar.
      For i As Integer = 1 To m_litesHigh
        Dim yCoord As Double = m_legBtmY + (i * m_legStep)
        m_topHorzBar = g_cTGData.CreateBarsHVA(m_btmStartX, yCoord + m_halfBarSize, m_btmEndX, yCoord + m_halfBarSize,
                                               m_btmEndX, yCoord - m_halfBarSize, m_btmStartX, yCoord - m_halfBarSize, BarWorkTypes.WorkType_Default)
      Next

    End If

  End Sub

  ''' <summary>
  ''' Exception (modification) for Open Bottom Sector Hub.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub DrawOpenBottomSectorHub()

    ' The hub centre starts at the bottom middle of the sector and is raised above the horizontal
    ' bars, then to the top arc centre if that is higher.
    Dim centerX As Double = ((m_btmStartX + m_btmEndX) / 2)
    Dim centerY As Double = m_legBtmY

    ' Raising by litesHigh * step plus half a bar puts the centre at the top edge of the highest
    ' horizontal bar.
    If m_litesHigh > 1 Then
      centerY += ((m_litesHigh * m_legStep) + m_halfBarSize)
    End If

    If m_topArc.Center.Y > centerY Then
      centerY = m_topArc.Center.Y
    End If

    ' Example: a bottom width of 60 and 3 lites wide give m_dloStep 20; with bar size 1 the left
    ' bar edges sit at start+19.5 and start+20.5 and the right ones at end-20.5 and end-19.5.
    Dim btmWidth As Double = Math.Max(m_btmStartX, m_btmEndX) - Math.Min(m_btmStartX, m_btmEndX)
    If m_litesWide > 0 Then
      m_dloStep = (btmWidth / m_litesWide)
    End If

    m_leftOutsideBottomX = (m_btmStartX + m_dloStep - m_halfBarSize)
    ' Each call intersects the diagonal from a leg top corner to the hub centre with a vertical
    ' line at one bar edge X, spanning ±99999; the result is read back from the last two arguments
    ' into the intersection fields.
    GetIntersectionOf2LinesEx(m_btmStartX, m_legTopY, centerX, centerY, m_leftOutsideBottomX, 99999.0, m_leftOutsideBottomX, -99999.0, m_leftOutsideIntersectX, m_leftOutsideIntersectY)
    m_leftInsideBottomX = (m_btmStartX + m_dloStep + m_halfBarSize)
    GetIntersectionOf2LinesEx(m_btmStartX, m_legTopY, centerX, centerY, m_leftInsideBottomX, 99999.0, m_leftInsideBottomX, -99999.0, m_leftInsideIntersectX, m_leftInsideIntersectY)
    m_rightInsideBottomX = (m_btmEndX - m_dloStep - m_halfBarSize)
    GetIntersectionOf2LinesEx(m_btmEndX, m_legTopY, centerX, centerY, m_rightInsideBottomX, 99999.0, m_rightInsideBottomX, -99999.0, m_rightInsideIntersectX, m_rightInsideIntersectY)
    m_rightOutsideBottomX = (m_btmEndX - m_dloStep + m_halfBarSize)
    GetIntersectionOf2LinesEx(m_btmEndX, m_legTopY, centerX, centerY, m_rightOutsideBottomX, 99999.0, m_rightOutsideBottomX, -99999.0, m_rightOutsideIntersectX, m_rightOutsideIntersectY)

    'm_hubOuterArc receives arc data.
    Dim ptrOuterArc As Integer = g_cTGData.CreateArcFrom2PointsAndCP(m_leftOutsideIntersectX, m_leftOutsideIntersectY,
                                                                     m_rightOutsideIntersectX, m_rightOutsideIntersectY,
                                                                     m_topArc.Center.X, m_topArc.Center.Y)

    ' Both hub arcs run from the left to the right intersection points around the top arc centre,
    ' the outer one through the outside edges and the inner one through the inside edges.
    m_hubOuterArc = GetArcEntity(ptrOuterArc)

    Dim ptrInnerArc As Integer = g_cTGData.CreateArcFrom2PointsAndCP(m_leftInsideIntersectX, m_leftInsideIntersectY,
                                                                     m_rightInsideIntersectX, m_rightInsideIntersectY,
                                                                     m_topArc.Center.X, m_topArc.Center.Y)

    m_hubInnerArc = GetArcEntity(ptrInnerArc)

  End Sub

  ''' <summary>
  ''' Version for radius jamb corners.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub DrawCenterRadiusHub()
    ' Uses a hub radius of 2.0.
    DrawCenterRadiusHub(2.0)
  End Sub

  Public Sub DrawCenterRadiusHub(ByVal hubRadius As Double)

    ' The half-circle hub sits on the bottom middle of the sector at the leg bottom Y.
    Dim centerX As Double = ((m_btmStartX + m_btmEndX) / 2)
    Dim centerY As Double = m_legBtmY

    Dim hubArc As New DxfArc(New Point3D(centerX, centerY, 0.0), hubRadius, 0.0, 3.14) '1/2 circle

    ' The chord of the half circle, from centre minus radius to centre plus radius at the centre
    ' Y, is passed along with the arc.
    g_cTGData.CreateSolidArcHubHatch(hubArc, centerX - hubArc.Radius, centerY, centerX + hubArc.Radius, centerY, 0.0, 0.0)

  End Sub


  ''' <summary>
  ''' Draw center spokes from bottom leg at DLO to arc.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub DrawSpokesOnly(ByVal spokeAngles As List(Of Double),
                            ByVal drawBarsToShoulder As Boolean,
                            ByVal barsStartAtHub As Boolean,
                            ByVal ArcEndX As List(Of Tuple(Of Double, Double)),
                            ByVal innerARcDistanceToDlo As Double)


    Dim i As Integer = 0

    Dim spokeAngle As Double = 0.0

    Dim edgeBarLeftX As Double = 0.0
    Dim edgeBarLeftY As Double = 0.0
    Dim edgeBarRightX As Double = 0.0
    Dim edgeBarRightY As Double = 0.0
    Dim dx As Double = 0.0
    Dim dy As Double = 0.0

    Dim angleToRads As Double = 0.0
    Dim offsetAngle As Double = 0.0

    Dim leftIntX1 As Double = 0.0
    Dim leftIntY1 As Double = 0.0
    Dim barBtmLeftY As Double = 0.0
    Dim barBtmRightY As Double = 0.0
    Dim arcLeftX As Double = 0.0
    Dim arcLeftY As Double = 0.0
    Dim arcRightX As Double = 0.0
    Dim arcRightY As Double = 0.0

    Dim leftBarLineId As Integer = 0
    Dim rightBarLineId As Integer = 0
    Dim barCount As Integer = 0

    ' The lite count here is element (4, 0) of the RadiusLights table, not m_litesWide; it sets
    ' the spoke angle division below.
    Dim litesWide As Integer = CInt(CType(g_clsLineItems(g_sKeyName).RadiusLights, Object(,))(4, 0))
    Dim rsweepAngle As Double = m_topArc.EndAngle - m_topArc.StartAngle
    ' Equal angular division of the top arc; with a sweep of π and 3 lites the step is π/4.
    Dim arcAngleDeltaRads As Double = rsweepAngle / (litesWide + 1)
    Dim lit_BtmCenter_X As Double = (m_btmStartX + m_btmEndX) / 2
    ' Default inner start of the left edge bar: one full bar size left of the bottom centre, at
    ' the left line's start Y.
    Dim lit_Lft_X As Double = (m_btmStartX + m_btmEndX) / 2.0 - (m_halfBarSize * 2.0)
    Dim lit_TopLft_Y As Double = (m_leftStartY)
    Dim leftSpokeInsideX As Double = ((m_btmStartX + m_btmEndX) / 2)
    Dim leftSpokeInsideY As Double = (m_leftStartY)

    ' When bars start at the hub, the first supplied point left of the midpoint between the two
    ' leg lines replaces the left edge bar's inner start.
    If barsStartAtHub AndAlso ArcEndX IsNot Nothing Then
      For Each locationValue In ArcEndX
        If locationValue.Item1 < (m_leftLine.Start.X + m_rightLine.Start.X) / 2.0 Then
          lit_Lft_X = locationValue.Item1
          lit_TopLft_Y = locationValue.Item2
          Exit For
        End If
      Next

    End If

    Dim lit_Lft_X1 As Double = (m_btmStartX)
    Dim lit_TopLft_Y1 As Double = (m_legTopY)
    Dim leftSpokeOutsideX As Double = 0.0
    Dim leftSpokeOutsideY As Double = 0.0

    ' The right edge bar's inner start defaults to the bottom centre, and to one bar size right of
    ' centre for the inside X; the supplied points can override the start.
    Dim lit_ArcHigh As Double = (m_btmStartX + m_btmEndX) / 2
    Dim lit_TopArcY As Double = (m_leftStartY)
    Dim rightSpokeInsideX As Double = (m_btmStartX + m_btmEndX) / 2.0 + (m_halfBarSize * 2.0)
    Dim rightSpokeInsideY As Double = (m_leftStartY)

    If barsStartAtHub AndAlso ArcEndX IsNot Nothing Then
      For Each locationValue In ArcEndX
        If locationValue.Item1 > (m_leftLine.Start.X + m_rightLine.Start.X) / 2.0 Then
          lit_ArcHigh = locationValue.Item1
          lit_TopArcY = locationValue.Item2
          Exit For
        End If
      Next

    End If


    Dim lit_Rgt_X1 As Double = (m_btmEndX)
    Dim lit_TopRgt_Y1 As Double = (m_legTopY)
    Dim rightSpokeOutsideX As Double = 0.0
    Dim rightSpokeOutsideY As Double = 0.0

    ' With one lite, draws a single vertical bar from the bottom line up to the top arc, between
    ' lit_Lft_X and the bottom centre, and returns without edge bars or spokes.
    If litesWide = 1 Then

      Dim px1a_X As Double = 0.0
      Dim px1a_Y As Double = 0.0
      Dim px1b_X As Double = 0.0
      Dim px1b_Y As Double = 0.0
      Dim px2a_X As Double = 0.0
      Dim px2a_Y As Double = 0.0
      Dim px2b_X As Double = 0.0
      Dim px2b_Y As Double = 0.0
      GetIntersectionOfArcAndLineEx(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, lit_Lft_X, -99999.0, lit_Lft_X, 99999.0, px1a_X, px1a_Y, px1b_X, px1b_Y)
      GetIntersectionOfArcAndLineEx(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, leftSpokeInsideX, -99999.0, leftSpokeInsideX, 99999.0, px2a_X, px2a_Y, px2b_X, px2b_Y)

      Dim litBarTopY1 As Double = 0.0
      Dim litBarTopY2 As Double = 0.0
      ' Of the two circle intersections the higher Y is taken, so the bar ends on the upper part
      ' of the arc.
      If px1a_Y > px1b_Y Then litBarTopY1 = px1a_Y Else litBarTopY1 = px1b_Y
      If px2a_Y > px2b_Y Then litBarTopY2 = px2a_Y Else litBarTopY2 = px2b_Y

      g_cTGData.CreateBarsHVA(lit_Lft_X, m_bottomLine.Start.Y, lit_Lft_X, litBarTopY1, leftSpokeInsideX, m_bottomLine.Start.Y, leftSpokeInsideX, litBarTopY2, BarWorkTypes.WorkType_SubtractionVolume)
      Exit Sub

    End If

    ' not sure how the first 3 conditions combine to cause code to gete to here, when lites = 1.
    ' edge bars sloped is mutually exclusive to wanting spokes only and edgebars ending at shoulder.

    If drawBarsToShoulder = False AndAlso barsStartAtHub = False Then

      Dim lng_Leg_Bar_Sv_ID1 As Double = 0.0
      Dim lng_Leg_Bar_Sv_ID2 As Double = 0.0
      Dim arcY1 As Double = 0.0
      Dim arcY2 As Double = 0.0
      Dim leftIntX2 As Double = 0.0
      Dim leftIntY2 As Double = 0.0
      ' Plain radial spokes: each runs from one bar width at the bottom centre to a point on the
      ' top arc. With step π/4 over a π sweep, the angles π/4, π/2 and 3π/4 are drawn.
      For arcAngle As Double = m_topArc.StartAngle To m_topArc.EndAngle Step arcAngleDeltaRads
        ' skipping first and last spoke
        If Math.Abs(arcAngle - m_topArc.StartAngle) < 0.001 Then
          Continue For
        End If
        If Math.Abs(arcAngle - m_topArc.EndAngle) < 0.001 Then
          Continue For
        End If

        ' Point on the top arc at this angle; the spoke is widened by half a bar in X only, at
        ' both ends.
        leftIntX2 = System.Math.Cos(arcAngle) * (m_topArc.Radius) + m_topArc.Center.X
        leftIntY2 = System.Math.Sin(arcAngle) * (m_topArc.Radius) + m_topArc.Center.Y

        g_cTGData.CreateBarsHVA(lit_BtmCenter_X - m_halfBarSize, m_bottomLine.Start.Y, leftIntX2 - m_halfBarSize, leftIntY2, lit_BtmCenter_X + m_halfBarSize, m_bottomLine.Start.Y, leftIntX2 + m_halfBarSize, leftIntY2, BarWorkTypes.WorkType_SubtractionVolume)

      Next

      Exit Sub

    End If

    ' Left Outline
    ' calculate the intersect point of an arc and a line at which a mull plugin will be inserted
    ' If there is no mull, the fab displays correctly including the line
    ' If there is mull, due to the coordinates of the center, mullwidth and the elevation of the door, the mullplugin will not be centered
    angleToRads = ArcAngle(lit_Lft_X, lit_TopLft_Y, lit_Lft_X1, lit_TopLft_Y1, AngleMeasurement.amRadians)
    ' The left edge bar runs from its inner start to the left leg top. Rotating its direction by
    ' −90° and scaling by a full bar size gives the offset for the parallel second edge.
    offsetAngle = angleToRads - NinetyDegreesInRadians
    dx = Math.Cos(offsetAngle) * g_dCurrentBarSize
    dy = Math.Sin(offsetAngle) * g_dCurrentBarSize
    ' The edge angle is added to the caller's list, left first and then right; DrawArcsToSpokes
    ' reads the first two entries.
    spokeAngles.Add(angleToRads)

    ' The offset edge is intersected with the top arc to find the outer corner, so the bar ends on
    ' the arc and not past it.
    edgeBarLeftX = lit_Lft_X + dx
    edgeBarLeftY = lit_TopLft_Y + dy
    edgeBarRightX = lit_Lft_X1 + dx
    edgeBarRightY = lit_TopLft_Y1 + dy

    leftSpokeInsideX = edgeBarLeftX
    leftSpokeInsideY = edgeBarLeftY
    GetIntersectionOfArcAndLineEx(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, edgeBarLeftX, edgeBarLeftY, edgeBarRightX, edgeBarRightY, leftSpokeOutsideX, leftSpokeOutsideY, 0.0, 0.0)

    ' The first id is not otherwise used; the count of edge bars drawn starts the inner-bar loop.
    leftBarLineId = g_cTGData.CreateBarsHVA(lit_Lft_X, lit_TopLft_Y, lit_Lft_X1, lit_TopLft_Y1, leftSpokeInsideX, leftSpokeInsideY, leftSpokeOutsideX, leftSpokeOutsideY, BarWorkTypes.WorkType_IntersectionVolume)
    barCount += 1


    ' Right Outline
    ' calculate the intersect point of an arc and a line at which a mull plugin will be inserted
    ' If there is no mull, the fab displays correctly including the line
    ' If there is mull, due to the coordinates of the center, mullwidth and the elevation of the door, the mullplugin will not be centered
    angleToRads = ArcAngle(lit_ArcHigh, lit_TopArcY, lit_Rgt_X1, lit_TopRgt_Y1, AngleMeasurement.amRadians)
    ' The right edge mirrors the left: the +90° rotation is applied with dx negated, so the offset
    ' edge lies inside the sector.
    offsetAngle = angleToRads + NinetyDegreesInRadians
    dx = Math.Cos(offsetAngle) * g_dCurrentBarSize
    dy = Math.Sin(offsetAngle) * g_dCurrentBarSize
    spokeAngles.Add(angleToRads)

    edgeBarLeftX = lit_ArcHigh - dx
    edgeBarLeftY = lit_TopArcY + dy
    edgeBarRightX = lit_Rgt_X1 - dx
    edgeBarRightY = lit_TopRgt_Y1 + dy

    rightSpokeInsideX = edgeBarLeftX
    rightSpokeInsideY = edgeBarLeftY
    GetIntersectionOfArcAndLineEx(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, edgeBarLeftX, edgeBarLeftY, edgeBarRightX, edgeBarRightY, 0.0, 0.0, rightSpokeOutsideX, rightSpokeOutsideY)

    rightBarLineId = g_cTGData.CreateBarsHVA(lit_ArcHigh, lit_TopArcY, lit_Rgt_X1, lit_TopRgt_Y1, rightSpokeInsideX, rightSpokeInsideY, rightSpokeOutsideX, rightSpokeOutsideY, BarWorkTypes.WorkType_IntersectionVolume)
    barCount += 1

    ' Sweep from the larger arc angle down to the smaller; the inner spokes are placed by stepping
    ' down from the larger.
    Dim endAngleOfArc As Double = Math.Max(m_topArc.StartAngle, m_topArc.EndAngle)
    Dim sweepAngle As Double = endAngleOfArc - Math.Min(m_topArc.StartAngle, m_topArc.EndAngle)
    Dim spokeAngleDeltaRads As Double = 0.0
    ' With 4 lites, 2 edge bars and a sweep of π, the step is π / 3; with 2 lites or fewer,
    ' m_litesWide minus the edge-bar count is the divisor.
    If litesWide > 2 Then
      spokeAngleDeltaRads = (sweepAngle / (litesWide + 1 - barCount))
    Else
      spokeAngleDeltaRads = (sweepAngle / (m_litesWide - barCount))
    End If

    ' stepping through vertical lite loop
    Dim eh As Integer = litesWide - 1
    ' The last loop index is the larger of lites − 1 and m_litesWide − 2. With 4 lites and
    ' m_litesWide 4, it is 3, so i runs 2 and 3.
    If (m_litesWide - 2) > eh Then
      eh = m_litesWide - 2
    End If

    ' Bottom X positions split the span between the two edge-bar starts. From 10 to 40 with 4
    ' lites: spacing 10, first bar 19.5 to 20.5 with bar size 1.
    Dim barSpacingX As Double = (lit_ArcHigh - lit_Lft_X) / (litesWide + 1 - barCount)
    Dim lit_Lft_X2 As Double = lit_ArcHigh - barSpacingX * (litesWide - barCount) - m_halfBarSize
    Dim lit_Rgt_X2 As Double = lit_ArcHigh - barSpacingX * (litesWide - barCount) + m_halfBarSize

    ' barCount grows by one per bar, so once it reaches the lite count the remaining passes draw
    ' nothing.
    For i = barCount To eh
      If barCount >= litesWide Then
        Continue For
      End If

      barBtmLeftY = m_legBtmY
      barBtmRightY = m_legBtmY
      ' From the hub, later bars move right by the spacing less a bar size, and their bottoms sit
      ' on a circle like the top arc but lowered by innerARcDistanceToDlo.
      If barsStartAtHub Then
        If i > 2 Then
          lit_Lft_X2 += barSpacingX - (m_halfBarSize * 2.0)
          lit_Rgt_X2 = lit_Lft_X2 + g_dCurrentBarSize
        End If

        barBtmLeftY = ArcYPoint2(m_topArc.Center.X, m_topArc.Center.Y - innerARcDistanceToDlo, m_topArc.Radius, lit_Lft_X2, True, -1.0)
        barBtmRightY = ArcYPoint2(m_topArc.Center.X, m_topArc.Center.Y - innerARcDistanceToDlo, m_topArc.Radius, lit_Rgt_X2, True, -1.0)
      End If

      ' Angles count down from the arc's larger end: i = 2 gives end − step, i = 3 gives end −
      ' 2·step.
      spokeAngle = endAngleOfArc - ((i - 1) * spokeAngleDeltaRads)

      ' Within 0.01 of 90° the spoke is vertical, so its top is found straight above each bottom X
      ' on the top arc.
      If ComparisonFunctions.CompareNumbers(spokeAngle, ComparisonFunctions.OperTypes.IsEqualTo, NinetyDegreesInRadians, 0.01) Then
        arcLeftX = lit_Lft_X2
        arcLeftY = ArcYPoint2(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, arcLeftX, True, -1.0)
        arcRightX = lit_Rgt_X2
        arcRightY = ArcYPoint2(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, arcRightX, True, -1.0)
      Else
        ' Otherwise the top end is the arc point at the spoke angle, split half a bar either side,
        ' perpendicular to the spoke. The sign choice keeps left and right consistent on both
        ' sides of 90°.
        leftIntX1 = m_topArc.Center.X + Math.Cos(spokeAngle) * m_topArc.Radius
        leftIntY1 = m_topArc.Center.Y + Math.Sin(spokeAngle) * m_topArc.Radius

        If spokeAngle > NinetyDegreesInRadians Then
          offsetAngle = spokeAngle - NinetyDegreesInRadians
        Else
          offsetAngle = NinetyDegreesInRadians - spokeAngle
        End If

        dx = Math.Cos(offsetAngle) * m_halfBarSize
        dy = Math.Sin(offsetAngle) * m_halfBarSize
        If spokeAngle > NinetyDegreesInRadians Then
          arcLeftX = (leftIntX1 - dx)
          arcLeftY = (leftIntY1 - dy)
          arcRightX = (leftIntX1 + dx)
          arcRightY = (leftIntY1 + dy)
        Else
          arcLeftX = (leftIntX1 - dx)
          arcLeftY = (leftIntY1 + dy)
          arcRightX = (leftIntX1 + dx)
          arcRightY = (leftIntY1 - dy)
        End If
      End If

      ' The bar runs from the bottom pair to the arc pair at each side.
      g_cTGData.CreateBarsHVA(lit_Lft_X2, barBtmLeftY, arcLeftX, arcLeftY, lit_Rgt_X2, barBtmRightY, arcRightX, arcRightY, BarWorkTypes.WorkType_IntersectionVolume)
      barCount += 1

    Next

  End Sub

  ''' <summary>
  ''' Each bar needs a Y at the same index in BarYValues, so that list must be at least as long as
  ''' BarXValues.
  ''' </summary>
  Public Sub DrawArcsToVerticalLines(ByVal BarXValues As List(Of Double), ByVal BarYValues As List(Of Double))
    Dim j As Integer = 0
    Dim barX1 As Double = 0.0
    Dim barY As Double = 0.0
    Dim noncenterPointX As Double = 0.0
    Dim centerArcX2 As Double = 0.0

    For j = 0 To BarXValues.Count - 1
      barY = BarYValues(j)
      barX1 = BarXValues(j)
      noncenterPointX = 0.0
      ' Looks for the mirror bar, one whose distance from the top arc centre X matches within 0.05
      ' but whose X differs; 0.0 is used when none is found.
      For Each barValue In BarXValues
        centerArcX2 = System.Math.Abs(m_topArc.Center.X - barValue)
        If ComparisonFunctions.CompareNumbers(centerArcX2, ComparisonFunctions.OperTypes.IsEqualTo, System.Math.Abs(m_topArc.Center.X - barX1), 0.05) Then
          If barValue <> barX1 Then
            noncenterPointX = barValue
            Exit For
          End If
        End If
      Next

      ' Two arcs around the top arc centre join the bar to its mirror, half a bar below and above
      ' its Y, giving a banded arc one bar thick.
      g_cTGData.CreateArcFrom2PointsAndCP(barX1, barY - m_halfBarSize, noncenterPointX, barY - m_halfBarSize, m_topArc.Center.X, m_topArc.Center.Y)
      g_cTGData.CreateArcFrom2PointsAndCP(barX1, barY + m_halfBarSize, noncenterPointX, barY + m_halfBarSize, m_topArc.Center.X, m_topArc.Center.Y)

    Next
  End Sub

  ''' <summary>
  ''' Returns when spokeAngles is Nothing; otherwise it needs at least two angles and a non-null
  ''' arcEndX, which receives four X values per arc drawn.
  ''' </summary>
  Public Sub DrawArcsToSpokes(ByVal numArcs As Integer, spokeAngles As List(Of Double), arcEndX As List(Of Double))

    If spokeAngles Is Nothing Then

      Return

    End If

    'Face Width
    Dim faceWidth As Double = Math.Max(m_btmStartX, m_btmEndX) - Math.Min(m_btmStartX, m_btmEndX)

    ' The first angle sets the X and Y spread of each arc; the second only scales the spacing k.
    Dim spokeAngle1 As Double = spokeAngles(0)
    Dim spokeAngle2 As Double = spokeAngles(1)

    Dim d As Double = m_leftLine.[End].Y
    Dim width As Double = (faceWidth * 0.5)
    Dim barX1 As Double = 0.0
    Dim barY1 As Double = 0.0
    Dim barX2 As Double = 0.0
    Dim barY2 As Double = 0.0
    Dim barArcX1 As Double = 0.0
    Dim barArcY1 As Double = 0.0
    Dim barArcX2 As Double = 0.0
    Dim barArcY2 As Double = 0.0
    ' The diagonal from the bottom middle to the left line end height is split into numArcs + 1
    ' equal parts.
    Dim hyp As Double = Math.Sqrt((d * d) + (width * width))
    Dim l As Double = hyp / (numArcs + 1)
    Dim k As Double = 0.0
    ' When the half width is smaller than the height, cos(90° − angle) (the sine) scales the
    ' spacing; otherwise the cosine of the second angle does.
    If width < d Then
      k = l * Math.Cos(NinetyDegreesInRadians - spokeAngle2)
    Else
      k = l * Math.Cos(spokeAngle2)
    End If

    ' Checks k is a valid number before any arcs are created and throws NotFiniteNumberException
    ' otherwise.
    If Not ComparisonFunctions.IsValidNumber(k) Then
      Throw New NotFiniteNumberException
    End If

    Dim Point2D1 As New Point2D(width, m_legBtmY)
    Dim Point2D2 As New Point2D(m_leftLine.Start.X, d)
    Dim Point2D3 As New Point2D(faceWidth, d)

    Dim Line1 As New DxfLine(Point2D1, Point2D2)
    Dim Line2 As New DxfLine(Point2D1, Point2D3)

    ' Each arc i is spread symmetrically about the X of Point2D1 plus the fixed 2.69. It is offset
    ' by |cos| of the first angle times k·i, plus or minus half a bar, so arc i grows outward as i
    ' increases.
    For i As Double = 1 To numArcs
      barArcX1 = (Point2D1.X) + 2.69 - System.Math.Abs(System.Math.Cos(spokeAngle1) * ((k * i) - (m_halfBarSize)))
      barX1 = (Point2D1.X) + 2.69 - System.Math.Abs(System.Math.Cos(spokeAngle1) * ((k * i) + (m_halfBarSize)))

      barArcX2 = (Point2D1.X) + 2.69 + System.Math.Abs(System.Math.Cos(spokeAngle1) * ((k * i) + (m_halfBarSize)))
      barX2 = (Point2D1.X) + 2.69 + System.Math.Abs(System.Math.Cos(spokeAngle1) * ((k * i) - (m_halfBarSize)))

      ' The upper arc's Y rises by the sine share of k·i plus half a bar; the lower arc sits one
      ' bar size below it.
      barArcY1 = (Point2D1.Y) + System.Math.Abs(System.Math.Sin(spokeAngle1) * (k * i) + (m_halfBarSize))
      barArcY2 = barArcY1 + (m_halfBarSize)

      barY1 = barArcY1 - (m_halfBarSize * 2.0)
      barY2 = barY1

      g_cTGData.CreateArcFrom2PointsAndCP(barX1, barY1, barX2, barY2, m_topArc.Center.X, m_topArc.Center.Y)
      g_cTGData.CreateArcFrom2PointsAndCP(barArcX1, barArcY1, barArcX2, barArcY2, m_topArc.Center.X, m_topArc.Center.Y)
      ' X values are appended in the order lower left, lower right, upper left, upper right.
      arcEndX.Add(barX1)
      arcEndX.Add(barX2)
      arcEndX.Add(barArcX1)
      arcEndX.Add(barArcX2)

    Next
  End Sub

  ''' <summary>
  ''' For each X, draws a vertical bar from the leg bottom up to a circle shrunk by the bar's
  ''' distance from the nearer leg line. It appends the top Y to vertYPositions, which must not be
  ''' Nothing, in the same order as the X values.
  ''' </summary>
  Public Sub DrawVertBarsAtDistanceToDlo(ByVal vertXPositions As List(Of Double), ByRef vertYPositions As List(Of Double))

    Dim barY1 As Double = 0.0
    Dim arcIntX1 As Double = 0.0
    Dim arcIntX2 As Double = 0.0
    Dim arcIntY1 As Double = 0.0
    Dim arcIntY2 As Double = 0.0

    For Each cX In vertXPositions
      Dim radiusarcYpos As Double = 0
      ' Bars right of the arc centre measure from the right line, others from the left line.
      If cX > m_topArc.Center.X Then
        radiusarcYpos = m_rightLine.Start.X - cX
      Else
        radiusarcYpos = cX - m_leftLine.Start.X
      End If

      arcIntX2 = 0.0
      arcIntX1 = 0.0
      arcIntY1 = 0.0
      arcIntY2 = 0.0

      ' The higher of the two intersections of the vertical line with the shrunken circle becomes
      ' the bar top.
      GetIntersectionOfArcAndLineEx(m_topArc.Center.X, m_topArc.Center.Y, (m_topArc.Radius - radiusarcYpos), cX, -99999.0, cX, 99999.0, arcIntX1, arcIntY1, arcIntX2, arcIntY2)

      If arcIntY1 > arcIntY2 Then
        barY1 = arcIntY1
      Else
        barY1 = arcIntY2
      End If

      g_cTGData.CreateBarsHVA(cX - (m_halfBarSize), m_legBtmY, cX - (m_halfBarSize), barY1, cX + (m_halfBarSize), m_legBtmY, cX + (m_halfBarSize), barY1, BarWorkTypes.WorkType_SubtractionVolume)

      vertYPositions.Add(barY1)
    Next
  End Sub

  ''' <summary>
  ''' Each bar top lies on a straight line from the bottom centre out to the matching leg's end, not
  ''' on the arc.
  ''' </summary>
  Public Sub DrawVertBarsOnly(ByVal endX As List(Of Double))

    ' Seems to be another implementation ensuring the alternate divides don't cycle into neighbour space on LHS.

    Dim cX As Double = 0.0
    Dim barTopLeft_X As Double = 0.0
    Dim barTopLeft_Y As Double = 0.0
    Dim barTopRight_X As Double = 0.0
    Dim barTopRight_Y As Double = 0.0

    ' The centre is taken as half the right line's start X; positions exactly equal to it draw no
    ' bar.
    Dim centreX As Double = m_rightLine.Start.X / 2.0
    For Each cX In endX
      If cX < centreX Then
        GetIntersectionOf2LinesEx(cX, 99999.0, cX, -99999.0, centreX, m_bottomLine.Start.Y, m_leftLine.Start.X, m_leftLine.[End].Y, barTopLeft_X, barTopLeft_Y)
        g_cTGData.CreateBarsHVA(cX - (m_halfBarSize), m_legBtmY, cX - (m_halfBarSize), barTopLeft_Y, cX + (m_halfBarSize), m_legBtmY, cX + (m_halfBarSize), barTopLeft_Y, BarWorkTypes.WorkType_SubtractionVolume)

      ElseIf cX > centreX Then
        ' The right-side case mirrors the left, using the right line's start X and end Y.
        GetIntersectionOf2LinesEx(cX, 99999.0, cX, -99999.0, centreX, m_bottomLine.Start.Y, m_rightLine.Start.X, m_rightLine.[End].Y, barTopRight_X, barTopRight_Y)
        g_cTGData.CreateBarsHVA(cX - (m_halfBarSize), m_legBtmY, cX - (m_halfBarSize), barTopRight_Y, cX + (m_halfBarSize), m_legBtmY, cX + (m_halfBarSize), barTopRight_Y, BarWorkTypes.WorkType_SubtractionVolume)

      End If
    Next

  End Sub

  ''' <summary>
  ''' Draws side support bar for a 1 leg radius sector. This can be Bow1LegLspl, Arch1LegLspl, Arch1Leg.
  ''' </summary>
  ''' <param name="vertBarXPositions">x positions of vertical bars</param>
  ''' <param name="verticalBarTops">y top positions of vertical bars from DrawVertBarsOnly</param>
  ''' <param name="numberOfLitesHigh">Number of lites tall. If the field is blank, use 1.</param>
  ''' <remarks></remarks>
  Public Sub DrawSideSupportBars(vertBarXPositions As List(Of Double),
                                 verticalBarTops As List(Of Double),
                                 numberOfLitesHigh As Integer)

    ' A count of 0 is treated as 1, and empty or missing lists draw nothing.
    If numberOfLitesHigh = 0 Then numberOfLitesHigh = 1
    If vertBarXPositions Is Nothing OrElse vertBarXPositions.Count = 0 Then Exit Sub
    If verticalBarTops Is Nothing OrElse verticalBarTops.Count = 0 Then Exit Sub
    ' Supports run from each outer leg line end X in to the leftmost or rightmost vertical bar.
    Dim leftX As Double = vertBarXPositions.Select(Function(xpos) xpos).Min
    Dim rightX As Double = vertBarXPositions.Select(Function(xpos) xpos).Max

    Dim leftOutX As Double = m_leftLine.[End].X
    Dim rightOutX As Double = m_rightLine.[End].X

    ' The lowest vertical bar top sets the height that is divided into equal steps.
    Dim height As Double = verticalBarTops.Select(Function(barY) barY).Min
    Dim step_ As Double = height / numberOfLitesHigh

    ' should be able to use leg top and bottoms but on a bow sector, sometimes leg tops are outside of desired bows.
    Dim legStartY As Double = (height + m_bottomLine.[End].Y) / 2.0

    ' With height 30 and 3 lites, the step is 10 and bars are centred at Y 10 and 20; with 1 lite
    ' the range is empty and nothing is drawn.
    For barY = step_ To height - step_ Step step_
      Dim barTop As Double = barY + m_halfBarSize
      Dim barBottom As Double = barY - m_halfBarSize
      ' Left supports use the side-surround work type and right supports use the subtraction work
      ' type.
      g_cTGData.CreateBarsHVA(leftOutX, barTop, leftX, barTop, leftOutX, barBottom, leftX, barBottom, BarWorkTypes.WorkType_BarSideSurroundSupport)
      g_cTGData.CreateBarsHVA(rightX, barTop, rightOutX, barTop, rightX, barBottom, rightOutX, barBottom, BarWorkTypes.WorkType_SubtractionVolume)
    Next
  End Sub

  ''' <summary>
  ''' Needs DrawOpenBottomSectorHub first, because it reads the hub arcs and intersection fields.
  ''' When BarTopsAtTopHorzBar is set, it also needs DrawOpenBottomSectorHorzLines first for
  ''' m_topHorzBar.
  ''' </summary>
  Public Sub DrawOpenBottomSectorVertLinesAndSpokes()

    'Left
    g_cTGData.CreateBarsHVA(m_leftOutsideBottomX, m_legBtmY, m_leftOutsideIntersectX, m_leftOutsideIntersectY, m_leftInsideBottomX, m_legBtmY, m_leftInsideIntersectX, m_leftInsideIntersectY, BarWorkTypes.WorkType_SubtractionVolume)
    'Right
    g_cTGData.CreateBarsHVA(m_rightOutsideBottomX, m_legBtmY, m_rightOutsideIntersectX, m_rightOutsideIntersectY, m_rightInsideBottomX, m_legBtmY, m_rightInsideIntersectX, m_rightInsideIntersectY, BarWorkTypes.WorkType_SubtractionVolume)

    ' cbarCount counts the two edge bars drawn next, and the spoke loop starts from it.
    Dim cbarCount As Integer = 0
    Dim p1X As Double = m_leftOutsideIntersectX
    Dim p1Y As Double = m_leftOutsideIntersectY

    Dim x2 As Double = 0.0
    Dim y2 As Double = 0.0
    Dim p3X As Double = m_btmStartX
    Dim p3Y As Double = m_legTopY
    Dim x4 As Double = 0.0
    Dim y4 As Double = 0.0

    ' The left edge bar runs from the left hub intersection to the left leg top. Its parallel
    ' edge, one bar size away, is cut by the hub outer arc at the inner end and by the top arc at
    ' the outer end.
    Dim angle As Double = ArcAngle(p1X, p1Y, p3X, p3Y, AngleMeasurement.amRadians)
    Dim angleToRads As Double = angle - NinetyDegreesInRadians
    Dim Dx As Double = (Math.Cos(angleToRads) * g_dCurrentBarSize)
    Dim Dy As Double = (Math.Sin(angleToRads) * g_dCurrentBarSize)
    Dim x1 As Double = (p1X + Dx)
    Dim y1 As Double = (p1Y + Dy)
    Dim x3 As Double = (p3X + Dx)
    Dim y3 As Double = (p3Y + Dy)

    Dim intX1 As Double = 0.0
    Dim intY1 As Double = 0.0
    Dim intX2 As Double = 0.0
    Dim intY2 As Double = 0.0

    GetIntersectionOfArcAndLineEx(m_hubOuterArc.Center.X, m_hubOuterArc.Center.Y, m_hubOuterArc.Radius, x1, y1, x3, y3, x2, y2, 0.0, 0.0)
    GetIntersectionOfArcAndLineEx(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, x1, y1, x3, y3, x4, y4, 0.0, 0.0)

    g_cTGData.CreateBarsHVA(p1X, p1Y, p3X, p3Y, x2, y2, x4, y4, BarWorkTypes.WorkType_IntersectionVolume)

    cbarCount += 1

    Dim rightP1X As Double = m_rightOutsideIntersectX
    Dim rightP1Y As Double = m_rightOutsideIntersectY

    Dim rightX2 As Double = 0.0
    Dim rightY2 As Double = 0.0
    Dim rightP3X As Double = m_btmEndX
    Dim rightP3Y As Double = m_legTopY
    Dim rightX4 As Double = 0.0
    Dim rightY4 As Double = 0.0
    ' The right edge mirrors the left with a +90° rotation and negated dx, and takes the second
    ' intersection from each arc.
    angle = ArcAngle(rightP1X, rightP1Y, rightP3X, rightP3Y, AngleMeasurement.amRadians)
    angleToRads = angle + NinetyDegreesInRadians
    Dx = (Math.Cos(angleToRads) * g_dCurrentBarSize)
    Dy = (Math.Sin(angleToRads) * g_dCurrentBarSize)
    x1 = (rightP1X - Dx)
    y1 = (rightP1Y + Dy)
    x3 = (rightP3X - Dx)
    y3 = (rightP3Y + Dy)

    GetIntersectionOfArcAndLineEx(m_hubOuterArc.Center.X, m_hubOuterArc.Center.Y, m_hubOuterArc.Radius, x1, y1, x3, y3, 0.0, 0.0, rightX2, rightY2)
    GetIntersectionOfArcAndLineEx(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, x1, y1, x3, y3, 0.0, 0.0, rightX4, rightY4)

    g_cTGData.CreateBarsHVA(rightP1X, rightP1Y, rightP3X, rightP3Y, rightX2, rightY2, rightX4, rightY4, BarWorkTypes.WorkType_IntersectionVolume)

    cbarCount += 1

    ' basically redraw edge bars but with full size bars, not actual thickness, so flush with arc
    If (m_litesWide > 2) OrElse m_barTopsAtTopHorzBar Then
      ' Redraws spokes with full-size bars so they lie flush with the arc; this runs only for more
      ' than two lites wide or when bar tops stop at the top horizontal bar.
      Dim endAngleOfArc As Double = Math.Max(m_topArc.StartAngle, m_topArc.EndAngle)
      Dim sweepAngle As Double = endAngleOfArc - Math.Min(m_topArc.StartAngle, m_topArc.EndAngle)
      Dim litesCount As Integer = 0
      Dim lights As Object(,) = TryCast(g_clsLineItems(g_sKeyName).RadiusLights, Object(,))
      ' As in DrawSpokesOnly, the spoke count comes from element (4, 0) of RadiusLights, not from
      ' m_litesWide.
      litesCount = CInt(lights(4, 0))

      ' for an open bottom sector the last bars will already exist and will usually be at 90 or 135 degrees
      Dim last As Boolean = (litesCount = m_litesWide - 1)
      Dim half As Boolean = m_litesWide < 4
      Dim spokeAngleDelta As Double = 0.0
      ' The divisor is the lite count plus one minus the two edge bars; with two or fewer it is
      ' m_litesWide minus two.
      If litesCount > 2 Then
        spokeAngleDelta = (sweepAngle / (litesCount + 1 - cbarCount))
      Else
        spokeAngleDelta = (sweepAngle / (m_litesWide - cbarCount))
      End If

      ' stepping through vertical lite loop
      Dim eh As Integer = litesCount - 1
      ' The loop ends at the larger of litesCount − 1 and m_litesWide − 2; with m_litesWide 5 and
      ' litesCount 4, i runs 2 and 3.
      If (m_litesWide - 2) > eh Then
        eh = m_litesWide - 2
      End If

      ' Spoke bottoms are spaced evenly between the two outside hub intersections, starting one
      ' spacing in from the left.
      Dim barSpacingX As Double = (rightP1X - p1X) / (litesCount + 1 - cbarCount)
      Dim lit_Lft_X2 As Double = p1X + barSpacingX - m_halfBarSize
      Dim lit_Rgt_X2 As Double = lit_Lft_X2 + g_dCurrentBarSize

      Dim x1_ As Double = lit_Lft_X2
      Dim x3_ As Double = lit_Rgt_X2
      Dim ptn1 As Integer = 2

      Dim barBtmLeftY As Double = 0.0
      Dim barBtmRightY As Double = 0.0
      Dim arcLeftX As Double = 0.0
      Dim arcLeftY As Double = 0.0
      Dim arcRightX As Double = 0.0
      Dim arcRightY As Double = 0.0
      Dim spokeAngle As Double = 0.0

      For i As Integer = cbarCount To eh
        ' For more than three lites wide, inner vertical bars centred at m_btmStartX + i·m_dloStep
        ' are drawn. ptn1 starts at 2, which limits them to m_litesWide − 2 bars.
        If m_litesWide > 3 AndAlso ptn1 < m_litesWide Then

          x1_ = m_btmStartX + (i * m_dloStep) - m_halfBarSize
          x3_ = m_btmStartX + (i * m_dloStep) + m_halfBarSize

          ' Each bar top is the lower intersection with the hub inner arc, or the end Y of the top
          ' horizontal bar when that option is set.
          If Not m_barTopsAtTopHorzBar Then
            GetIntersectionOfArcAndLineEx(m_hubInnerArc.Center.X, m_hubInnerArc.Center.Y, m_hubInnerArc.Radius, x1_, 99999.0, x1_, -99999.0, 0.0, 0.0, intX1, intY1)
          Else
            intY1 = GetEntityInfoDouble(m_topHorzBar, EntityInfoTypes.entityinfo_EndY)
          End If

          If Not m_barTopsAtTopHorzBar Then
            GetIntersectionOfArcAndLineEx(m_hubInnerArc.Center.X, m_hubInnerArc.Center.Y, m_hubInnerArc.Radius, x3_, 99999.0, x3_, -99999.0, 0.0, 0.0, intX2, intY2)
          Else
            intY2 = GetEntityInfoDouble(m_topHorzBar, EntityInfoTypes.entityinfo_EndY)
          End If

          g_cTGData.CreateBarsHVA(x1_, m_legBtmY, x1_, intY1, x3_, m_legBtmY, x3_, intY2, BarWorkTypes.WorkType_SubtractionVolume)

          ptn1 += 1
        End If

        ' Once cbarCount reaches the lite count, only the vertical bars above are drawn on later
        ' passes.
        If cbarCount >= litesCount Then
          Continue For
        End If

        ' From the third index on, each spoke bottom moves right by the spacing less half a bar.
        If i > 2 Then
          lit_Lft_X2 += (barSpacingX - m_halfBarSize)
          lit_Rgt_X2 = lit_Lft_X2 + g_dCurrentBarSize
        End If

        ' Spoke bottoms sit on the hub outer arc, so the spokes start at the hub and not at the
        ' leg bottom.
        barBtmLeftY = ArcYPoint2(m_hubOuterArc.Center.X, m_hubOuterArc.Center.Y, m_hubOuterArc.Radius, lit_Lft_X2, True, -1.0)
        barBtmRightY = ArcYPoint2(m_hubOuterArc.Center.X, m_hubOuterArc.Center.Y, m_hubOuterArc.Radius, lit_Rgt_X2, True, -1.0)

        ' Angles step down from the larger arc angle, one delta per index past the first, as in
        ' DrawSpokesOnly.
        spokeAngle = endAngleOfArc - ((i - 1) * spokeAngleDelta)

        If ComparisonFunctions.CompareNumbers(spokeAngle, ComparisonFunctions.OperTypes.IsEqualTo, NinetyDegreesInRadians, 0.01) Then
          arcLeftX = lit_Lft_X2
          arcLeftY = ArcYPoint2(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, arcLeftX, True, -1.0)
          arcRightX = lit_Rgt_X2
          arcRightY = ArcYPoint2(m_topArc.Center.X, m_topArc.Center.Y, m_topArc.Radius, arcRightX, True, -1.0)
        Else
          x1 = m_topArc.Center.X + Math.Cos(spokeAngle) * m_topArc.Radius
          y1 = m_topArc.Center.Y + Math.Sin(spokeAngle) * m_topArc.Radius

          ' absolute spoke angle vs x-axis is always 90 or less
          If spokeAngle > NinetyDegreesInRadians Then
            angleToRads = spokeAngle - NinetyDegreesInRadians
          Else
            angleToRads = NinetyDegreesInRadians - spokeAngle
          End If

          Dx = (Math.Cos(angleToRads) * m_halfBarSize)
          Dy = (Math.Sin(angleToRads) * m_halfBarSize)
          If spokeAngle > NinetyDegreesInRadians Then
            arcLeftX = (x1 - Dx)
            arcLeftY = (y1 - Dy)
            arcRightX = (x1 + Dx)
            arcRightY = (y1 + Dy)
          Else
            arcLeftX = (x1 - Dx)
            arcLeftY = (y1 + Dy)
            arcRightX = (x1 + Dx)
            arcRightY = (y1 - Dy)
          End If
        End If

        ' Like the edge bars, the spoke uses the intersection work type.
        g_cTGData.CreateBarsHVA(lit_Lft_X2, barBtmLeftY, arcLeftX, arcLeftY, lit_Rgt_X2, barBtmRightY, arcRightX, arcRightY, BarWorkTypes.WorkType_IntersectionVolume)

        cbarCount += 1

      Next
    End If

  End Sub

End Class
