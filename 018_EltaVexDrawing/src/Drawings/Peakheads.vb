' Builds drawings of a peaked header: a five-point outline with vertical sides up to a shoulder
' height and an apex at the horizontal midpoint, divided by horizontal mullions into a polygonal
' top opening above one or two rectangular openings. Each constructor passes the component info to
' the base first; Initialize then builds the outline into m_drawingPath and the openings into
' m_dloList, in that order. Opening heights come from the DLO info for each position and are
' stacked upward from the bottom edge. Draw sets the surface extents unless the component is a
' mull component, paints every opening, then paints the outline.
Imports System.Diagnostics
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.Decorators

Namespace Drawings

#Region "Peakhead1W2H"
    ''' <summary>
    ''' Represents a drawing with a horizontal and vertical division for a single row of a peak header.
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Peakhead1W2H)> _
    Friend NotInheritable Class Peakhead1W2H
        Inherits Component

        ''' <summary>
        ''' Compared with the incoming component info in Initialize, and only in debug builds.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Peakhead1W2H

        ''' <summary>
        ''' Openings added by CreateOpenings; Initialize allocates it just before that call, so it
        ''' is never appended to while Nothing.
        ''' </summary>
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Closed outline from CreateOutline, drawn after the openings in Draw.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

#Region "Constructor/Destructor"
        ''' <summary>
        ''' Initializes a DrawingElement of the specified type.
        ''' </summary>
        ''' <param name="componentInfo"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            ' The base constructor runs first, so Bounds, which Initialize reads for every
            ' coordinate, must already hold the drawing's size.
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Initializes a DrawingElement of the specified type at a specific position.
        ''' </summary>
        ''' <param name="componentInfo"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub
#End Region

#Region "Base Class Overrides"
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Extents come from this drawing's own Bounds only for components that are not mull
            ' components.
            If (Not Me.IsMullComponent) Then Surface.SetDrawingExtents(Bounds)
            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next
            ' Outline curves are sent to the surface last, after every opening.
            For Each curve As Curve In m_drawingPath
                curve.Draw(Surface)
            Next
        End Sub
#End Region

#Region "Private Methods"
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions As DLO.DLOPositions())
            Dim FramingWidth As Double = componentInfo.FramingWidth
            Dim MullionWidth As Double = componentInfo.MullionWidth
            ' Both heights needed for the layout are read from the Top and Bottom entries; the Top
            ' entry is only handed to its opening.
            Dim dloInfoTop As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
            Dim dloInfoBottom As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)

            Dim ShoulderHeight As Double = componentInfo.ShoulderHeight
            Dim X As Double = Bounds.Width / 2
            ' Base of the upper region. Y + FramingWidth is the top of the bottom opening plus one
            ' MullionWidth. With Bottom 0, OpeningHeight 40, FramingWidth 2 and MullionWidth 4, Y
            ' is 40 and the top opening starts at 42.
            Dim Y As Double = Bounds.Bottom + dloInfoBottom.OpeningHeight - FramingWidth + MullionWidth / 2

            Dim points As New List(Of PointF)
            points.Add(New PointF(Bounds.Left, Y))
            points.Add(New PointF(Bounds.Left, Bounds.Bottom + ShoulderHeight))
            points.Add(New PointF(Bounds.Left + X, Bounds.Top))
            points.Add(New PointF(Bounds.Right, Bounds.Bottom + ShoulderHeight))
            points.Add(New PointF(Bounds.Right, Y))

            ' This polygon covers only the upper region: its base sits at Y instead of the bottom
            ' edge, so the border built from it frames just the peaked opening.
            Dim boundsPath As List(Of Curve) = Figure.CreatePolygon(points)

            ' center of PeakHead1W2
            Dim frameCenter As New Geometry.PointF((Bounds.Right + Bounds.Left) / 2, (Bounds.Top + Y) / 2)
            ' Reference point at the horizontal middle, halfway between Y and the apex, inside the
            ' upper region.
            Dim frameCurves As List(Of Curve) = Figure.CreateConstantWidthBorder(boundsPath, frameCenter, FramingWidth)

            ' Create Top Peakhead DLO
            Dim dloBoundsTop As New RectangleF(points(0).X + FramingWidth, points(0).Y + FramingWidth, Bounds.Width - (FramingWidth * 2), Bounds.Top - Bounds.Bottom - FramingWidth - dloInfoBottom.OpeningHeight - (MullionWidth / 2))
            ' With Top 100, its height is 100 - 0 - 2 - 40 - 2 = 56, so it spans 42 to 98,
            ' stopping FramingWidth below the top. It is a polygon opening and is given the frame
            ' curves; the rectangle below gets only its bounds.
            Me.m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, dloBoundsTop, frameCurves, dloInfoTop))

            ' Create Bottom DLO 
            Dim dloBounds As New RectangleF(Bounds.Left + FramingWidth, Bounds.Bottom + FramingWidth, Bounds.Width - (2 * FramingWidth), dloInfoBottom.OpeningHeight - FramingWidth - (MullionWidth / 2))
            ' Same example: starts at 2, height 40 - 2 - 2 = 36, ends at 38. This leaves a 4-unit
            ' mullion from 38 to 42 beneath the top opening.
            Me.m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, dloBounds, dloInfoBottom))
        End Sub

        ''' <summary>
        ''' Full outline from the bottom edge. Bounds 60 wide and 100 high with ShoulderHeight 70
        ''' give (0,0), (0,70), (30,100), (60,70), (60,0).
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim ShoulderHeight As Double = componentInfo.ShoulderHeight
            Dim X As Double = Bounds.Width / 2
            Dim points As New List(Of PointF)
            points.Add(New PointF(Bounds.Left, Bounds.Bottom))
            points.Add(New PointF(Bounds.Left, Bounds.Bottom + ShoulderHeight))
            points.Add(New PointF(Bounds.Left + X, Bounds.Top))
            points.Add(New PointF(Bounds.Right, Bounds.Bottom + ShoulderHeight))
            points.Add(New PointF(Bounds.Right, Bounds.Bottom))
            Me.m_drawingPath = Figure.CreatePolygon(points)
        End Sub

        ''' <summary>
        ''' Initializes the class.
        ''' </summary>
        ''' <param name="componentInfo"></param>
        ''' <remarks></remarks>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            ' Debug-only check; a mismatched type is still built in release builds.
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)

            ' Create Drawing Outline
            Me.CreateOutline(componentInfo)


            ' Create Enclosed Openings
            Me.m_dloList = New List(Of Component)
            ' Must follow CreateOutline and the list allocation. The openings are computed from
            ' Bounds and their own polygon, not from m_drawingPath.
            Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Bottom})

        End Sub
#End Region

    End Class
#End Region

#Region "Peakhead1W3H"
    ''' <summary>
    ''' Represents a drawing with 3 vertical divisions of a single row of a peak header.
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Peakhead1W3H)> _
    Friend NotInheritable Class Peakhead1W3H
        Inherits Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Peakhead1W3H

        Private m_dloList As List(Of Component)
        Private m_drawingPath As List(Of Curve)

#Region "Constructor/Destructor"
        ''' <summary>
        ''' Initializes a DrawingElement of the specified type.
        ''' </summary>
        ''' <param name="componentInfo"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Initializes a DrawingElement of the specified type at a specific position.
        ''' </summary>
        ''' <param name="componentInfo"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub
#End Region

#Region "Base Class Overrides"
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If (Not Me.IsMullComponent) Then Surface.SetDrawingExtents(Bounds)
            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next
            For Each curve As Curve In m_drawingPath
                curve.Draw(Surface)
            Next
        End Sub
#End Region

#Region "Private Methods"
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions As DLO.DLOPositions())
            Dim FramingWidth As Double = componentInfo.FramingWidth
            Dim MullionWidth As Double = componentInfo.MullionWidth
            Dim dloInfoTop As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
            Dim dloInfoCenter As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
            ' All three heights shape the layout: Bottom and Center set where the upper region
            ' begins, and each entry is handed to its own opening.
            Dim dloInfoBottom As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)

            Dim ShoulderHeight As Double = componentInfo.ShoulderHeight
            Dim X As Double = Bounds.Width / 2
            ' Sum of both lower openings. With Bottom 0, bottom 40, center 30, FramingWidth 2 and
            ' MullionWidth 4, Y is 70 and the top opening starts at 72.
            Dim Y As Double = Bounds.Bottom + dloInfoBottom.OpeningHeight + dloInfoCenter.OpeningHeight - FramingWidth + MullionWidth / 2

            Dim points As New List(Of PointF)
            points.Add(New PointF(Bounds.Left, Y))
            points.Add(New PointF(Bounds.Left, Bounds.Bottom + ShoulderHeight))
            points.Add(New PointF(Bounds.Left + X, Bounds.Top))
            points.Add(New PointF(Bounds.Right, Bounds.Bottom + ShoulderHeight))
            points.Add(New PointF(Bounds.Right, Y))

            Dim boundsPath As List(Of Curve) = Figure.CreatePolygon(points)

            ' center of PeakHead1W2
            Dim frameCenter As New Geometry.PointF((Bounds.Right + Bounds.Left) / 2, (Bounds.Top + Y) / 2)
            Dim frameCurves As List(Of Curve) = Figure.CreateConstantWidthBorder(boundsPath, frameCenter, FramingWidth)

            ' Create Top Peakhead DLO
            Dim dloBoundsTop As New RectangleF(points(0).X + FramingWidth, points(0).Y + FramingWidth, Bounds.Width - (FramingWidth * 2), Bounds.Top - Bounds.Bottom - FramingWidth - dloInfoBottom.OpeningHeight - dloInfoCenter.OpeningHeight - (MullionWidth / 2))
            ' Subtracting both lower heights: with Top 120, the height is 120 - 2 - 40 - 30 - 2 =
            ' 46, spanning 72 to 118.
            Me.m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, dloBoundsTop, frameCurves, dloInfoTop))

            ' Create Bottom DLO
            Dim dloBoundsBottom As New RectangleF(Bounds.Left + FramingWidth, Bounds.Bottom + FramingWidth, Bounds.Width - (2 * FramingWidth), dloInfoBottom.OpeningHeight - FramingWidth - (MullionWidth / 2))
            ' Identical to the two-opening layout: 2 to 38 in the example.
            Me.m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, dloBoundsBottom, dloInfoBottom))

            ' Create Middle DLO
            Dim dloBoundsMiddle As New RectangleF(Bounds.Left + FramingWidth, Bounds.Bottom + dloBoundsBottom.Height + MullionWidth + FramingWidth, Bounds.Width - (2 * FramingWidth), dloInfoCenter.OpeningHeight - MullionWidth)
            ' Starts one MullionWidth above the bottom opening: 0 + 36 + 4 + 2 = 42, with height
            ' 30 - 4 = 26, ending at 68. That leaves mullions at 38 to 42 and 68 to 72. It is
            ' added after the bottom opening, so it is drawn after it.
            Me.m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, dloBoundsMiddle, dloInfoCenter))
        End Sub

        ''' <summary>
        ''' Same five-point outline as the two-opening header; only the openings differ.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim ShoulderHeight As Double = componentInfo.ShoulderHeight
            Dim X As Double = Bounds.Width / 2
            Dim points As New List(Of PointF)
            points.Add(New PointF(Bounds.Left, Bounds.Bottom))
            points.Add(New PointF(Bounds.Left, Bounds.Bottom + ShoulderHeight))
            points.Add(New PointF(Bounds.Left + X, Bounds.Top))
            points.Add(New PointF(Bounds.Right, Bounds.Bottom + ShoulderHeight))
            points.Add(New PointF(Bounds.Right, Bounds.Bottom))
            Me.m_drawingPath = Figure.CreatePolygon(points)
        End Sub

        ''' <summary>
        ''' Initializes the class.
        ''' </summary>
        ''' <param name="componentInfo"></param>
        ''' <remarks></remarks>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)

            ' Create Drawing Outline
            Me.CreateOutline(componentInfo)


            ' Create Enclosed Openings
            Me.m_dloList = New List(Of Component)
            ' Runs after CreateOutline and the list allocation, like the two-opening header. The
            ' bottom opening's computed height feeds the middle opening's position.
            Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Center, DLO.DLOPositions.Bottom})

        End Sub
#End Region

    End Class
#End Region

End Namespace
