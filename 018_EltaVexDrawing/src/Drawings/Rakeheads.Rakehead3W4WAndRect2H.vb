' Builds the drawing elements for rakehead and rectangular multi-pane window units, and each class
' is tied to its drawing type by the DrawingType attribute. The two rakehead classes pass a
' left-to-right list of opening positions to the shared Rakehead base, which creates the openings.
' Each rectangular class has an Initialize method, run once from either constructor. It reads
' framing width, mullion width and per-position pane info from the component info, then lays out a
' row of side-by-side panes and a full-width pane on the other side of a horizontal transom.
' Initialize fills the pane list and the transom arrays that Draw later reads, so Draw relies on
' construction having finished.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings

#Region "Rakehead3W"
    '*************************************************************************************************
    '* Rakehead3W class
    '*************************************************************************************************
    <DrawingType(DrawingTypes.Rakehead3W)> _
    Friend NotInheritable Class Rakehead3W
        Inherits Rakehead

        ''' <summary>
        ''' Repeats the drawing type given in the class attribute; Initialize asserts the incoming
        ''' info against the same enum value.
        ''' </summary>
        Const thisDrawingType As DrawingTypes = DrawingTypes.Rakehead3W

#Region "Constructors"

        ''' <summary>
        ''' MyBase.New must be the first statement, so the base has already taken the component info
        ''' before Initialize creates the openings.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Same as the other constructor, but it also passes an x, y position through to the base
        ''' before the openings are created.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Creates three openings, and the array order Left, Center, Right is the order handed to
        ''' CreateOpenings. Debug.Assert only runs in debug builds, so in release a mismatched
        ''' drawing type is not reported here.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(DrawingTypes.Rakehead3W = componentInfo.DrawingType)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Center, DLO.DLOPositions.Right})
        End Sub

#End Region
    End Class


#End Region

#Region "Rakehead4W"
    '*************************************************************************************************
    '* Rakehead4W class
    '*************************************************************************************************
    <DrawingType(DrawingTypes.Rakehead4W)> _
    Friend NotInheritable Class Rakehead4W
        Inherits Rakehead

        ''' <summary>
        ''' Repeats the drawing type given in the class attribute, as in the three-wide rakehead.
        ''' </summary>
        Const thisDrawingType As DrawingTypes = DrawingTypes.Rakehead4W

#Region "Constructors"

        ''' <summary>
        ''' The base constructor runs before Initialize, so the openings are added to an
        ''' already-initialised base.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Positioned variant; the x, y values go only to the base, and the openings are built the
        ''' same way.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Creates four openings. CenterLeft and CenterRight sit between the outer Left and Right
        ''' positions, in the order the array gives them.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(DrawingTypes.Rakehead4W = componentInfo.DrawingType)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, _
                                                                  DLO.DLOPositions.CenterLeft, _
                                                                  DLO.DLOPositions.CenterRight, _
                                                                  DLO.DLOPositions.Right})
        End Sub

#End Region
    End Class


#End Region

#Region "Rect2H1W2W"
    '*************************************************************************************************
    '* Rect2H1W2W class
    '*************************************************************************************************
    <DrawingType(DrawingTypes.Rect2H1W2W)> _
    Friend NotInheritable Class Rect2H1W2W
        Inherits DrawingElements.Component

        ''' <summary>
        ''' Repeats the drawing type given in the class attribute; Initialize asserts the info's
        ''' type against the same enum value.
        ''' </summary>
        Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2H1W2W
        ''' <summary>
        ''' Pane components built by Initialize. Draw paints them in list order before it draws the
        ''' frame lines over them.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        ''' <summary>
        ''' Copied from the component info in Initialize. Draw needs the framing width to inset the
        ''' inner outline and to trim the transom lines to the frame.
        ''' </summary>
        Private m_framingWidth, m_mullionWidth As Double
        ''' <summary>
        ''' Height of the lower edge of each transom. Draw pairs entry n here with entry n of
        ''' m_transomTop, so both arrays must have the same length.
        ''' </summary>
        Private m_transomBottom() As Double
        Private m_transomTop() As Double

#Region "Constructors"

        ''' <summary>
        ''' Builds the unit at the base's default position; Initialize then lays out every pane from
        ''' the info.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Positioned variant. Bounds come from the base, and Initialize derives all pane
        ''' rectangles from them.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Paints the panes first, then the outer outline, the inner framing outline and each
        ''' transom as two horizontal lines. This order puts the frame lines over the pane drawings.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim Dlo As DrawingElements.Component
            Dim n As Integer

            ' Only a free-standing unit sets the surface extents to its own bounds; a mulled
            ' component leaves the extents untouched.
            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            '* Draw each DLO
            For Each Dlo In m_dloList
                Dlo.Draw(Surface)
            Next Dlo

            With Surface
                '* Draw the outer boundary of the unit
                .DrawRectangle(Me.Bounds)

                '* Draw the inner framing
                .DrawRectangle(RectangleF.Inflate(Me.Bounds, -m_framingWidth, -m_framingWidth))

                '* Draw the transom
                If Not m_transomBottom Is Nothing Then
                    ' Each line runs between the inner framing edges at a fixed height. On a unit
                    ' spanning x 0 to 100 with framing 3, it goes from 3 to 97.
                    For n = 0 To m_transomBottom.Length - 1
                        .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomBottom(n), Me.Bounds.Right - m_framingWidth, m_transomBottom(n))
                        .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomTop(n), Me.Bounds.Right - m_framingWidth, m_transomTop(n))
                    Next n
                End If
            End With
        End Sub


        ''' <summary>
        ''' Adds one rectangular pane with the given bounds, but only when the info holds that
        ''' position; a missing position is skipped without error. This lets one call pattern cover
        ''' every optional mid-rail pane.
        ''' </summary>
        Private Sub CreateMidRailDLO(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPosition As DLO.DLOPositions, _
                         ByVal dloBounds As Geometry.RectangleF)
            Dim DLOInfoCollection As DrawingElementInfo.DLOInfoCollection = componentInfo.DLOInfoCollection

            If DLOInfoCollection.ContainsKey(dloPosition) Then
                m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, dloBounds, DLOInfoCollection(dloPosition)))
            End If
        End Sub


        ''' <summary>
        ''' Lays out two panes side by side on the lower row and one full-width pane above them,
        ''' then optional mid-rail splits, then the transom. The bounds are chained: each later pane
        ''' is placed from the edges of one already computed, so the order of the bounds statements
        ''' matters.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(DrawingTypes.Rect2H1W2W = componentInfo.DrawingType)
            Dim dloBoundsVert, dloBoundsSpecial, dloBoundsHor As Geometry.RectangleF
            Dim byBuildUnit As Boolean
            Dim mullionWidth As Double

            ' Both widths must be stored before the bounds below are computed, because every
            ' rectangle subtracts them.
            m_framingWidth = componentInfo.FramingWidth
            m_mullionWidth = componentInfo.MullionWidth

            '****
            '* Since this is a basic drawing (byBuildUnit = true), we will build out each
            '* sub-dlo of the split top DLO in mid
            byBuildUnit = CBool(0 = (componentInfo.DrawingOptions And DrawingOptions.BuildUnit))
            ' byBuildUnit is true when the BuildUnit flag is clear. Only then do horizontal gaps
            ' between side-by-side panes include the mullion; otherwise neighbouring panes touch
            ' with no gap. Vertical gaps always use the full m_mullionWidth.
            If byBuildUnit Then
                mullionWidth = Me.m_mullionWidth
            Else
                mullionWidth = 0R
            End If

            Dim dloVertLeft As DrawingElementInfo.DLOInfo
            Dim dloVertRight As DrawingElementInfo.DLOInfo
            Dim dloHorTop As DrawingElementInfo.DLOInfo

            ' The list is created before any pane is added. The Left, Right and Top infos below
            ' are read by index with no ContainsKey check, unlike the mid-rail positions, so the
            ' info must hold all three.
            Me.m_dloList = New List(Of DrawingElements.Component)

            '* Get the dlo info for each possible dlo
            dloVertLeft = componentInfo.DLOInfoCollection(DLO.DLOPositions.Left)
            dloVertRight = componentInfo.DLOInfoCollection(DLO.DLOPositions.Right)
            dloHorTop = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)

            '* For each DLO, create the appropriate bounds, taking mullion width into account
            dloBoundsVert = New Geometry.RectangleF( _
                                Me.Bounds.Left + m_framingWidth, _
                                Me.Bounds.Bottom + m_framingWidth, _
                                dloVertLeft.OpeningWidth - 0.5 * mullionWidth - m_framingWidth, _
                                dloVertLeft.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
            ' The left pane above starts inside the frame and loses half a mullion and one framing
            ' width from each opening size. With Bounds at 0,0, framing 3, mullion 2 and a 50 by
            ' 40 Left opening, it spans x 3 to 49 and y 3 to 39. This right pane starts one
            ' mullion further along, at x 51, on the same bottom. With the mullion zeroed, the
            ' left pane would end at 50 and this one would start there.
            dloBoundsSpecial = New Geometry.RectangleF( _
                                dloBoundsVert.Right + mullionWidth, _
                                dloBoundsVert.Bottom, _
                                dloVertRight.OpeningWidth - 0.5 * mullionWidth - m_framingWidth, _
                                dloVertRight.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
            ' The top pane sits one full mullion above the left pane's top, at y 41 in the
            ' example. It is two framing widths narrower than its opening because it reaches the
            ' frame on both sides.
            dloBoundsHor = New Geometry.RectangleF( _
                                dloBoundsVert.Left, _
                                dloBoundsVert.Top + m_mullionWidth, _
                                dloHorTop.OpeningWidth - 2.0 * m_framingWidth, _
                                dloHorTop.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            '* Finally, create the dlos
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsVert, _
                    dloVertLeft))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsSpecial, _
                    dloVertRight))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsHor, _
                    dloHorTop))

            ' Mid-rail panes are built only when the info asks for a mid-rail. They are added
            ' after the three main panes, so Draw paints them later, on top.
            If componentInfo.MidRailRequired Then
                ' Receives the lower part of the left pane from the first CreateMidrailBounds
                ' call; dloBoundsVert2 receives the upper part.
                Dim dloBoundsVert1 As Geometry.RectangleF = Nothing
                Dim dloBoundsVert2 As New Geometry.RectangleF

                '* Get the dlo bounds for the left dlo
                DrawingElement.CreateMidrailBounds(dloBoundsVert, componentInfo.MidRailPosition, _
                                                   componentInfo.MidRailHeight, dloBoundsVert1, _
                                                   dloBoundsVert2)

                ' The right pane is split the same way. Despite the Hor names, these two hold the
                ' lower and upper parts of the right pane, not of the top pane.
                Dim dloBoundsHor1, dloBoundsHor2 As New Geometry.RectangleF

                '* Get the dlo bounds for the right dlo
                DrawingElement.CreateMidrailBounds(dloBoundsSpecial, componentInfo.MidRailPosition, _
                                                   componentInfo.MidRailHeight, dloBoundsHor1, _
                                                   dloBoundsHor2)
                '* Now, create the appropriate dlos
                CreateMidRailDLO(componentInfo, DLO.DLOPositions.LowerLeft, dloBoundsVert1)
                CreateMidRailDLO(componentInfo, DLO.DLOPositions.UpperLeft, dloBoundsVert2)
                CreateMidRailDLO(componentInfo, DLO.DLOPositions.LowerCenterRight, dloBoundsHor1)
                CreateMidRailDLO(componentInfo, DLO.DLOPositions.UpperCenterRight, dloBoundsHor2)
                ' The center-left positions reuse the left pane's split bounds, and the
                ' center-right and right positions both use the right pane's. Each split can feed
                ' two position pairs, and only positions present in the info produce a pane.
                CreateMidRailDLO(componentInfo, DLO.DLOPositions.LowerCenterLeft, dloBoundsVert1)
                CreateMidRailDLO(componentInfo, DLO.DLOPositions.UpperCenterLeft, dloBoundsVert2)
                CreateMidRailDLO(componentInfo, DLO.DLOPositions.LowerRight, dloBoundsHor1)
                CreateMidRailDLO(componentInfo, DLO.DLOPositions.UpperRight, dloBoundsHor2)
            End If

            '* Transom
            ReDim m_transomBottom(0)
            ' There is one transom. Its lower and upper lines sit half a mullion either side of
            ' the left pane's opening height, so a height of 40 and a mullion of 2 give 39 and 41 above Bounds.Bottom.
            ' The arrays hold one entry, but Draw walks any length as long as both arrays match.
            ReDim m_transomTop(0)
            m_transomBottom(0) = Me.Bounds.Bottom + dloVertLeft.OpeningHeight - 0.5 * m_mullionWidth
            m_transomTop(0) = Me.Bounds.Bottom + dloVertLeft.OpeningHeight + 0.5 * m_mullionWidth
        End Sub

#End Region
    End Class


#End Region

#Region "Rect2H1W3W"
    '*************************************************************************************************
    '* Rect2H1W3W class
    '*************************************************************************************************
    <DrawingType(DrawingTypes.Rect2H1W3W)> _
    Friend NotInheritable Class Rect2H1W3W
        Inherits DrawingElements.Component

        ''' <summary>
        ''' Repeats the drawing type given in the class attribute for the three-wide variant.
        ''' </summary>
        Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2H1W3W
        ''' <summary>
        ''' Filled by Initialize with four main panes and any mid-rail panes, in that order, and
        ''' painted by Draw in the same order.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        Private m_framingWidth, m_mullionWidth As Double
        ''' <summary>
        ''' Single-entry transom arrays set at the end of Initialize; Draw walks them in step.
        ''' </summary>
        Private m_transomBottom() As Double
        Private m_transomTop() As Double

#Region "Constructors"

        ''' <summary>
        ''' Initialize must run here because Draw needs the pane list and transom arrays it fills.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Positioned variant; the layout is computed from the base's bounds after the base
        ''' constructor has run.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Uses the same drawing order as the two-wide unit: panes, outer outline, inner framing,
        ''' then transom lines over them.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim Dlo As DrawingElements.Component
            Dim n As Integer

            ' Extents are set only for a unit drawn on its own, not for one mulled into a larger
            ' drawing.
            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            '* Draw each DLO
            For Each Dlo In m_dloList
                Dlo.Draw(Surface)
            Next Dlo

            With Surface
                '* Draw the outer boundary of the unit
                .DrawRectangle(Me.Bounds)

                '* Draw the inner framing
                .DrawRectangle(RectangleF.Inflate(Me.Bounds, -m_framingWidth, -m_framingWidth))

                '* Draw the transom
                If Not m_transomBottom Is Nothing Then
                    ' Reads m_transomTop at the same index as m_transomBottom, so the two arrays
                    ' must be the same length. Initialize sizes each to one entry.
                    For n = 0 To m_transomBottom.Length - 1
                        .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomBottom(n), Me.Bounds.Right - m_framingWidth, m_transomBottom(n))
                        .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomTop(n), Me.Bounds.Right - m_framingWidth, m_transomTop(n))
                    Next n
                End If
            End With
        End Sub


        ''' <summary>
        ''' When the info has either position, this splits outerBounds at the mid-rail position and
        ''' height and adds a pane for each position it has. When the info has neither position, nothing
        ''' is added.
        ''' </summary>
        Private Sub CreateMidRailDLO(ByVal outerBounds As RectangleF, ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositionLower As DLO.DLOPositions, _
                         ByVal dloPositionUpper As DLO.DLOPositions)
            Dim dloBoundsUpper, dloBoundsLower As RectangleF
            Dim DLOInfoCollection As DrawingElementInfo.DLOInfoCollection = componentInfo.DLOInfoCollection

            ' Testing both keys up front skips the split entirely when neither pane exists. When
            ' only one exists, the split still runs and only that half is used.
            If DLOInfoCollection.ContainsKey(dloPositionLower) OrElse DLOInfoCollection.ContainsKey(dloPositionUpper) Then

                ' create midrail bounds
                dloBoundsLower = Nothing
                dloBoundsUpper = Nothing
                ' The lower and upper rectangles are taken from the last two arguments after this
                ' call. Both halves come from the same outer bounds, so they always stay aligned
                ' with each other.
                DrawingElement.CreateMidrailBounds(outerBounds, componentInfo.MidRailPosition, componentInfo.MidRailHeight, dloBoundsLower, dloBoundsUpper)

                ' create DLOs
                If DLOInfoCollection.ContainsKey(dloPositionLower) Then
                    m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, dloBoundsLower, DLOInfoCollection(dloPositionLower)))
                End If
                If DLOInfoCollection.ContainsKey(dloPositionUpper) Then
                    m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, dloBoundsUpper, DLOInfoCollection(dloPositionUpper)))
                End If
            End If
        End Sub

        ''' <summary>
        ''' Lays out three side-by-side panes on the lower row and one full-width pane above them.
        ''' Each lower pane is split by a mid-rail where the info holds those positions, and then
        ''' the transom is recorded.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(DrawingTypes.Rect2H1W3W = componentInfo.DrawingType)
            Dim dloBoundsVert, dloBoundsSpecial, dloBoundsHor As Geometry.RectangleF
            Dim byBuildUnit As Boolean
            Dim mullionWidth As Double

            m_framingWidth = componentInfo.FramingWidth
            m_mullionWidth = componentInfo.MullionWidth

            '****
            '* Since this is a basic drawing (byBuildUnit = true), we will build out each
            '* sub-dlo of the split top DLO in mid
            byBuildUnit = CBool(0 = (componentInfo.DrawingOptions And DrawingOptions.BuildUnit))
            ' As in the two-wide unit, horizontal gaps use the mullion only when the BuildUnit
            ' flag is clear. Vertical sizes always subtract half of m_mullionWidth.
            If byBuildUnit Then
                mullionWidth = Me.m_mullionWidth
            Else
                mullionWidth = 0R
            End If

            Dim dloCenter As DrawingElementInfo.DLOInfo
            Dim dloLeft As DrawingElementInfo.DLOInfo
            Dim dloRight As DrawingElementInfo.DLOInfo
            Dim dloHorTop As DrawingElementInfo.DLOInfo

            ' Center, Left, Right and Top are then read by index without a ContainsKey check, so
            ' the info must hold all four.
            m_dloList = New List(Of DrawingElements.Component)

            '* Get the dlo info for each possible dlo
            dloCenter = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
            dloLeft = componentInfo.DLOInfoCollection(DLO.DLOPositions.Left)
            dloRight = componentInfo.DLOInfoCollection(DLO.DLOPositions.Right)
            dloHorTop = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)

            '* For each DLO, create the appropriate bounds, taking mullion width into account
            dloBoundsVert = New Geometry.RectangleF( _
                                Me.Bounds.Left + m_framingWidth, _
                                Me.Bounds.Bottom + m_framingWidth, _
                                dloLeft.OpeningWidth - mullionWidth * 0.5 - m_framingWidth, _
                                dloLeft.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
            ' The center pane loses half a mullion on each side and no framing, because it touches
            ' no frame edge. A center opening 30 wide with a mullion of 2 gives a pane 28 wide, or
            ' 30 when the mullion is zeroed.
            dloBoundsSpecial = New Geometry.RectangleF( _
                                dloBoundsVert.Right + mullionWidth, _
                                dloBoundsVert.Bottom, _
                                dloCenter.OpeningWidth - mullionWidth, _
                                dloCenter.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
            ' The right pane starts one mullion past the center pane's right edge. Like the left
            ' pane, it loses half a mullion and one framing width.
            Dim dloBoundsVert3 As New Geometry.RectangleF( _
                                dloBoundsSpecial.Right + mullionWidth, _
                                dloBoundsSpecial.Bottom, _
                                dloRight.OpeningWidth - mullionWidth * 0.5 - m_framingWidth, _
                                dloRight.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
            ' The top pane spans from frame to frame and starts one full mullion above the left
            ' pane's top. Its width therefore ignores the horizontal mullions between the lower
            ' panes.
            dloBoundsHor = New Geometry.RectangleF( _
                                dloBoundsVert.Left, _
                                dloBoundsVert.Top + m_mullionWidth, _
                                dloHorTop.OpeningWidth - (2.0 * m_framingWidth), _
                                dloHorTop.OpeningHeight - (0.5 * m_mullionWidth) - m_framingWidth)

            '* Finally, create the dlos
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsVert, _
                    dloLeft))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsSpecial, _
                    dloCenter))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsVert3, _
                    dloRight))
            ' The top pane is added last among the main panes, so the mid-rail panes that follow
            ' are the only ones painted after it.
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsHor, _
                    dloHorTop))

            ' add midrail dlos
            CreateMidRailDLO(dloBoundsVert, componentInfo, DLO.DLOPositions.LowerLeft, DLO.DLOPositions.UpperLeft)
            ' No MidRailRequired check guards these calls. Each call splits only the pane whose
            ' bounds it is given, and adds halves only for positions the info holds.
            CreateMidRailDLO(dloBoundsSpecial, componentInfo, DLO.DLOPositions.LowerCenter, DLO.DLOPositions.UpperCenter)
            CreateMidRailDLO(dloBoundsVert3, componentInfo, DLO.DLOPositions.LowerRight, DLO.DLOPositions.UpperRight)

            '* Transom
            ReDim m_transomBottom(0)
            ReDim m_transomTop(0)
            ' The transom is placed from the left pane's opening height; the center and right
            ' heights only size their own panes.
            m_transomBottom(0) = Me.Bounds.Bottom + dloLeft.OpeningHeight - 0.5 * m_mullionWidth
            m_transomTop(0) = Me.Bounds.Bottom + dloLeft.OpeningHeight + 0.5 * m_mullionWidth
        End Sub

#End Region
    End Class


#End Region

#Region "Rect2H1W4W"
    '*************************************************************************************************
    '* Rect2H1W4W class
    '*************************************************************************************************
    <DrawingType(DrawingTypes.Rect2H1W4W)> _
    Friend NotInheritable Class Rect2H1W4W
        Inherits DrawingElements.Component

        ''' <summary>
        ''' Repeats the drawing type given in the class attribute for the four-wide variant.
        ''' </summary>
        Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2H1W4W
        ''' <summary>
        ''' Holds exactly five panes after Initialize, in the order left, center-left, center-right,
        ''' right, then top.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        Private m_framingWidth, m_mullionWidth As Double
        Private m_transomBottom() As Double
        Private m_transomTop() As Double

#Region "Constructors"

        ''' <summary>
        ''' Initialize fills the pane list and the transom arrays that Draw reads.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Positioned variant; pane rectangles are derived from the bounds the base sets up.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Same drawing order as the other rectangular units: panes first, then outlines and
        ''' transom lines over them.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim Dlo As DrawingElements.Component
            Dim n As Integer

            ' A mulled component leaves the surface extents alone; only a unit drawn on its own
            ' claims them.
            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            '* Draw each DLO
            For Each Dlo In m_dloList
                Dlo.Draw(Surface)
            Next Dlo

            With Surface
                '* Draw the outer boundary of the unit
                .DrawRectangle(Me.Bounds)

                '* Draw the inner framing
                .DrawRectangle(RectangleF.Inflate(Me.Bounds, -m_framingWidth, -m_framingWidth))

                '* Draw the transom
                If Not m_transomBottom Is Nothing Then
                    ' Both lines of the transom span between the inner framing edges. The loop
                    ' uses m_transomBottom's length for both arrays.
                    For n = 0 To m_transomBottom.Length - 1
                        .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomBottom(n), Me.Bounds.Right - m_framingWidth, m_transomBottom(n))
                        .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomTop(n), Me.Bounds.Right - m_framingWidth, m_transomTop(n))
                    Next n
                End If
            End With
        End Sub


        ''' <summary>
        ''' Lays out four side-by-side panes and one full-width top pane and records one transom.
        ''' This unit builds no mid-rail panes.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(DrawingTypes.Rect2H1W4W = componentInfo.DrawingType)
            Dim dloBoundsL, dloBoundsR, dloBoundsHor, dloBoundsC1, dloBoundsC2 As Geometry.RectangleF
            Dim byBuildUnit As Boolean
            Dim mullionWidth As Double

            m_framingWidth = componentInfo.FramingWidth
            m_mullionWidth = componentInfo.MullionWidth

            '****
            '* Since this is a basic drawing (byBuildUnit = true), we will build out each
            '* sub-dlo of the split top DLO in mid
            byBuildUnit = CBool(0 = (componentInfo.DrawingOptions And DrawingOptions.BuildUnit))
            If byBuildUnit Then
                mullionWidth = Me.m_mullionWidth
            Else
                mullionWidth = 0R
            End If


            '* Get the dlo info for each possible dlo
            Dim dloCL As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerCenterLeft)
            ' The lower-row panes are keyed by the Lower positions rather than Left, Right or
            ' Center. They are read by index without a ContainsKey check, so the info must hold
            ' all five positions.
            Dim dloCR As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerCenterRight)
            Dim dloVL As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerLeft)
            Dim dloVR As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerRight)
            Dim dloHorTop As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)

            '* For each DLO, create the appropriate bounds, taking mullion width into account
            dloBoundsL = New Geometry.RectangleF( _
                                Me.Bounds.Left + m_framingWidth, _
                                Me.Bounds.Bottom + m_framingWidth, _
                                dloVL.OpeningWidth - 0.5 * mullionWidth - m_framingWidth, _
                                dloVL.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
            ' The inner panes C1 and C2 each lose one whole mullion and no framing. With a mullion
            ' of 2, openings 25 wide give panes 23 wide, spaced one mullion apart after the left
            ' pane.
            dloBoundsC1 = New Geometry.RectangleF( _
                                dloBoundsL.Right + mullionWidth, _
                                dloBoundsL.Bottom, _
                                dloCL.OpeningWidth - mullionWidth, _
                                dloCL.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
            dloBoundsC2 = New Geometry.RectangleF( _
                                dloBoundsC1.Right + mullionWidth, _
                                dloBoundsC1.Bottom, _
                                dloCR.OpeningWidth - mullionWidth, _
                                dloCR.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
            ' The right pane follows C2 by one mullion and, like the left pane, loses half a
            ' mullion and one framing width.
            dloBoundsR = New Geometry.RectangleF( _
                                dloBoundsC2.Right + mullionWidth, _
                                dloBoundsC2.Bottom, _
                                dloVR.OpeningWidth - 0.5 * mullionWidth - m_framingWidth, _
                                dloVR.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
            ' The top pane starts one full mullion above the left pane's top and spans frame to
            ' frame.
            dloBoundsHor = New Geometry.RectangleF( _
                                dloBoundsL.Left, _
                                dloBoundsL.Top + m_mullionWidth, _
                                dloHorTop.OpeningWidth - (2.0 * m_framingWidth), _
                                dloHorTop.OpeningHeight - (0.5 * m_mullionWidth) - m_framingWidth)
            '* Finally, create the dlos
            m_dloList = New List(Of DrawingElements.Component)
            ' The list is created only after all the bounds are computed. Panes go in left to
            ' right, then the top pane.
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsL, _
                    dloVL))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsC1, _
                    dloCL))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsC2, _
                    dloCR))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsR, _
                    dloVR))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsHor, _
                    dloHorTop))
            '* Transom
            ReDim m_transomBottom(0)
            ReDim m_transomTop(0)
            ' The transom height comes from the center-left opening. A height of 40 with a mullion
            ' of 2 puts the two lines at 39 and 41 above Bounds.Bottom.
            m_transomBottom(0) = Me.Bounds.Bottom + dloCL.OpeningHeight - 0.5 * m_mullionWidth
            m_transomTop(0) = Me.Bounds.Bottom + dloCL.OpeningHeight + 0.5 * m_mullionWidth
        End Sub

#End Region
    End Class

#End Region

#Region "Rect2H2W1W"
    '*************************************************************************************************
    '* Rect2H2W1W class
    '*************************************************************************************************
    <DrawingType(DrawingTypes.Rect2H2W1W)> _
    Friend NotInheritable Class Rect2H2W1W
        Inherits DrawingElements.Component

        ''' <summary>
        ''' Repeats the drawing type given in the class attribute for the inverted layout.
        ''' </summary>
        Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2H2W1W
        ''' <summary>
        ''' Holds three panes after Initialize, bottom first, so Draw paints the bottom pane before
        ''' the upper row.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        Private m_framingWidth, m_mullionWidth As Double
        Private m_transomBottom() As Double
        Private m_transomTop() As Double

#Region "Constructors"

        ''' <summary>
        ''' Initialize runs after the base constructor and fills everything Draw reads.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Positioned variant; the layout is derived from the base's bounds.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Same drawing order as the other rectangular units, with the transom here lying between
        ''' the bottom pane and the upper row.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim Dlo As DrawingElements.Component
            Dim n As Integer

            ' Extents are set only when the unit is not part of a mulled assembly.
            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            '* Draw each DLO
            For Each Dlo In m_dloList
                Dlo.Draw(Surface)
            Next Dlo

            With Surface
                '* Draw the outer boundary of the unit
                .DrawRectangle(Me.Bounds)

                '* Draw the inner framing
                .DrawRectangle(RectangleF.Inflate(Me.Bounds, -m_framingWidth, -m_framingWidth))

                '* Draw the transom
                If Not m_transomBottom Is Nothing Then
                    ' The transom lines are trimmed to the inner framing on both sides and drawn
                    ' at the two stored heights.
                    For n = 0 To m_transomBottom.Length - 1
                        .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomBottom(n), Me.Bounds.Right - m_framingWidth, m_transomBottom(n))
                        .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomTop(n), Me.Bounds.Right - m_framingWidth, m_transomTop(n))
                    Next n
                End If
            End With
        End Sub


        ''' <summary>
        ''' Inverts the other rectangular layouts: one full-width pane on the bottom row and two
        ''' side-by-side panes above it, with no mid-rail panes.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(DrawingTypes.Rect2H2W1W = componentInfo.DrawingType)
            Dim dloBoundsBottom, dloBoundsLeft, dloBoundsRight As Geometry.RectangleF
            Dim byBuildUnit As Boolean
            Dim mullionWidth As Double

            m_framingWidth = componentInfo.FramingWidth
            m_mullionWidth = componentInfo.MullionWidth

            '****
            '* Since this is a basic drawing (byBuildUnit = true), we will build out each
            '* sub-dlo of the split top DLO in mid
            byBuildUnit = CBool(0 = (componentInfo.DrawingOptions And DrawingOptions.BuildUnit))
            ' Only the gap between the two upper panes depends on this. The gap between the bottom
            ' pane and the upper row always uses the full m_mullionWidth.
            If byBuildUnit Then
                mullionWidth = Me.m_mullionWidth
            Else
                mullionWidth = 0R
            End If

            Dim dloHorBottom As DrawingElementInfo.DLOInfo
            Dim dloVertLeft As DrawingElementInfo.DLOInfo
            Dim dloVertRight As DrawingElementInfo.DLOInfo

            ' Bottom, Left and Right are then read by index without a ContainsKey check, so the
            ' info must hold all three.
            Me.m_dloList = New List(Of DrawingElements.Component)

            '* Get the dlo info for each possible dlo
            dloHorBottom = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)
            dloVertLeft = componentInfo.DLOInfoCollection(DLO.DLOPositions.Left)
            dloVertRight = componentInfo.DLOInfoCollection(DLO.DLOPositions.Right)

            '* For each DLO, create the appropriate bounds, taking mullion width into account
            dloBoundsBottom = New Geometry.RectangleF( _
                                Me.Bounds.Left + m_framingWidth, _
                                Me.Bounds.Bottom + m_framingWidth, _
                                dloHorBottom.OpeningWidth - (2.0 * m_framingWidth), _
                                dloHorBottom.OpeningHeight - (0.5 * m_mullionWidth) - m_framingWidth)

            ' The upper-left pane starts at the bottom pane's left edge, one full mullion above
            ' its top. With Bounds at 0,0, framing 3, mullion 2 and a bottom opening 40 high, the
            ' bottom pane spans y 3 to 39 and this pane starts at y 41.
            dloBoundsLeft = New Geometry.RectangleF( _
                                dloBoundsBottom.Left, _
                                dloBoundsBottom.Top + m_mullionWidth, _
                                dloVertLeft.OpeningWidth - mullionWidth * 0.5 - m_framingWidth, _
                                dloVertLeft.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            ' The upper-right pane shares the upper-left pane's bottom and starts one horizontal
            ' mullion gap to its right, or right at its edge when the mullion is zeroed.
            dloBoundsRight = New Geometry.RectangleF( _
                                dloBoundsLeft.Right + mullionWidth, _
                                dloBoundsLeft.Bottom, _
                                dloVertRight.OpeningWidth - mullionWidth * 0.5 - m_framingWidth, _
                                dloVertRight.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            '* Finally, create the dlos
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsBottom, _
                    dloHorBottom))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsLeft, _
                    dloVertLeft))
            m_dloList.Add( _
                DrawingElement.CreateDLO( _
                    DLO.DLOTypes.Rectangle, _
                    dloBoundsRight, _
                    dloVertRight))

            '* Transom
            ReDim m_transomBottom(0)
            ReDim m_transomTop(0)
            ' The transom follows the bottom opening height. In the example above its lines sit at
            ' 39 and 41, matching the gap between the bottom pane and the upper row.
            m_transomBottom(0) = Me.Bounds.Bottom + dloHorBottom.OpeningHeight - 0.5 * m_mullionWidth
            m_transomTop(0) = Me.Bounds.Bottom + dloHorBottom.OpeningHeight + 0.5 * m_mullionWidth
        End Sub

#End Region
    End Class

#End Region

End Namespace
