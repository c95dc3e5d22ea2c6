' Draws arched windows whose outline is the upper half of an ellipse standing on the bottom edge
' of the component bounds, closed by a straight sill line. The abstract base builds that outline
' and an empty opening list in its constructor. Each sealed subclass then runs its own Initialize,
' which calls CreateOpenings to add the glazed opening traced inside the frame. Draw sets the
' drawing extents, paints the openings and then the outline, so the frame edge lands on top of the
' glass.
Option Strict On

Namespace Drawings
    Public MustInherit Class Ellipse
        Inherits DrawingElements.Component
        ''' <summary>
        ''' Openings added by CreateOpenings; Initialize creates this list empty, so it exists
        ''' before any subclass adds to it.
        ''' </summary>
        Private m_dloList As Collections.Generic.List(Of DrawingElements.Component)
        ''' <summary>
        ''' Outer frame outline, in order the elliptical arc and then the sill line, built once from
        ''' Bounds in CreateOutline.
        ''' </summary>
        Private m_drawingPath As Collections.Generic.List(Of Geometry.Curve)

        Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            ' Runs after the Component constructor, so Bounds is already set; subclass
            ' constructors rely on this having built the outline and the list before they call
            ' CreateOpenings.
            Initialize(componentInfo)
        End Sub

        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' A mull component leaves the surface extents as they are; otherwise the extents
            ' become this component's bounds before anything is drawn.
            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If
            ' Openings are drawn first and the outline last, so the outer curves stay on top.
            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next

            For Each curve As Geometry.Curve In m_drawingPath
                curve.Draw(Surface)
            Next
        End Sub

        Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim framingWidth As Double = componentInfo.FramingWidth
            ' The ellipse is centred on the middle of the bottom edge, so radius A spans half the
            ' width and radius B the full height.
            Dim center As Geometry.PointF = New Geometry.PointF((Me.Bounds.Left + Me.Bounds.Right) / 2, Me.Bounds.Bottom)
            ' Inner edge of the frame, with both radii reduced by framingWidth; for Bounds 0..100
            ' wide, 0..50 high and framingWidth 5 the radii are 45 and 45.
            Dim outerEllipse As Geometry.EllipseSegment = New Geometry.EllipseSegment(center, Me.Bounds.Width / 2 - framingWidth, Me.Bounds.Height - framingWidth)
            ' Sill line framingWidth in from the bottom edge, spanning the full width so it
            ' crosses the inner ellipse on both sides.
            Dim line As Geometry.LineSegment = New Geometry.LineSegment(Me.Bounds.Left, Me.Bounds.Bottom + framingWidth, Me.Bounds.Right, Me.Bounds.Bottom + framingWidth)

            ' With the numbers above (centre (50, 0), line at y 5) the crossings lie at x = 50 ±
            ' √2000, about 5.28 and 94.72.
            Dim intersections() As Geometry.PointF = outerEllipse.IntersectsLine(line)
            System.Diagnostics.Debug.Assert(intersections IsNot Nothing)
            ' Angles are measured from the ellipse centre; in the example they are about 0.111 rad
            ' on the right and 3.030 rad on the left, so the sweep is about ±2.92 rad depending on
            ' which crossing comes first.
            Dim startAngle As Double = Math.Atan2(intersections(0).Y - center.Y, intersections(0).X - center.X)
            Dim endAngle As Double = Math.Atan2(intersections(1).Y - center.Y, intersections(1).X - center.X)
            Dim angle As Double = endAngle - startAngle
            ' Rebuilds the inner ellipse as only the arc between the two crossings, so it meets
            ' the sill rather than running below it.
            outerEllipse = New Geometry.EllipseSegment(center, Me.Bounds.Width / 2 - framingWidth, Me.Bounds.Height - framingWidth, startAngle, angle)
            ' The chord between the same two points closes the arc into the glass outline.
            line = New Geometry.LineSegment(intersections(0), intersections(1))

            Dim windowPath As List(Of Geometry.Curve) = New List(Of Geometry.Curve)
            windowPath.Add(outerEllipse)
            windowPath.Add(line)
            ' The branch depends on how many DLOInfo entries componentInfo holds, not on the
            ' dloPositions passed in; a single entry is looked up under the Center key.
            If componentInfo.DLOInfoCollection.Count = 1 Then
                Dim dloInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
                ' The opening's bounds are the component bounds inset by framingWidth on every
                ' side, while windowPath gives its exact arc-and-chord shape.
                m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Ellipse, Geometry.RectangleF.Inflate(Me.Bounds, -framingWidth, -framingWidth), windowPath, dloInfo))
            Else
                CreateClippedEllipse(outerEllipse, outerEllipse.Center.X - outerEllipse.RadiusA, outerEllipse.Center.X - outerEllipse.RadiusA * 0.5F)
                System.Diagnostics.Debug.Assert(False)
            End If
        End Sub

        Private Function CreateClippedEllipse(ByVal sourceEllipse As Geometry.EllipseSegment, ByVal leftBorder As Double, ByVal rightBorder As Double) As Geometry.EllipseSegment
            ' Vertical line at x = rightBorder spanning the ellipse's full vertical extent,
            ' centre.Y ± RadiusB, so any crossing with the ellipse at that x lies on it.
            Dim clippingline As Geometry.LineSegment = New Geometry.LineSegment(rightBorder, sourceEllipse.Center.Y - sourceEllipse.RadiusB, rightBorder, sourceEllipse.Center.Y + sourceEllipse.RadiusB)
            Dim intersections() As Geometry.PointF = sourceEllipse.IntersectsLine(clippingline)
            System.Diagnostics.Debug.Assert(intersections IsNot Nothing)
            Return Nothing
        End Function

        Private Sub CreateOutline(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Dim ellipseCenter As Geometry.PointF = New Geometry.PointF(Me.Bounds.Left + (Me.Bounds.Width * 0.5F), Me.Bounds.Bottom)
            m_drawingPath = New List(Of Geometry.Curve)
            With m_drawingPath
                ' Radii of half the width and the full height make the curve reach the top edge at
                ' mid-width and the side edges at the bottom corners.
                .Add(New Geometry.EllipseSegment(ellipseCenter, Me.Bounds.Width * 0.5F, Me.Bounds.Height))
                ' Sill along the whole bottom edge closes the outline.
                .Add(New Geometry.LineSegment(Me.Bounds.Left, Me.Bounds.Bottom, Me.Bounds.Right, Me.Bounds.Bottom))
            End With
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            ' The outline comes first because it needs only Bounds; the list is created here so
            ' subclass CreateOpenings calls can add to it.
            CreateOutline(componentInfo)
            m_dloList = New List(Of DrawingElements.Component)
        End Sub
    End Class

    <DrawingType(DrawingTypes.Ellipse1W)> _
    Friend NotInheritable Class Ellipse1W
        Inherits Ellipse
        Private Shadows Const thisDrawingType As DrawingTypes = DrawingTypes.Ellipse1W

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            ' By now the base constructor has built the outline and the empty opening list that
            ' CreateOpenings needs.
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Overloads Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Ellipse1W)
            ' Requests a single centre opening.
            MyBase.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Center})
        End Sub
    End Class

    <DrawingType(DrawingTypes.Ellipse2W)> _
    Friend NotInheritable Class Ellipse2W
        Inherits Ellipse
        Private Shadows Const thisDrawingType As DrawingTypes = Drawings.DrawingTypes.Ellipse2W

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Overloads Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Ellipse2W)
            ' Requests left and right openings; CreateOpenings still chooses its branch from the
            ' DLOInfo count.
            MyBase.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Right})
        End Sub
    End Class

End Namespace
