' Draws a component whose outline has only its two top corners cut, giving a six-sided shape over
' a square bottom, plus one centre DLO inset by the framing width. Initialize builds the outline
' before the DLO, because the DLO's border is derived from m_drawingPath. Draw renders the DLO
' first and the outline over it.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry

Namespace Drawings

    <DrawingType(DrawingTypes.OctagonTop)> Friend NotInheritable Class OctagonTop
        Inherits Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.OctagonTop

        Private m_dloList As List(Of Component)
        Private m_drawingPath As List(Of Curve)

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' A component inside a mull leaves the extents as the mull already set them.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            ' Draw the DLO's
            For Each dlo As Component In m_dloList
                dlo.Draw(Surface)
            Next

            ' Draw the outline
            For Each crv As Curve In m_drawingPath
                crv.Draw(Surface)
            Next
        End Sub

        Private Function CreateCenterDLO(ByVal dloInfo As DLOInfo, ByVal sashWidth As Double) As Component
            Dim bnds As RectangleF = Me.Bounds
            Dim centerPt As PointF = New PointF(bnds.X + bnds.Width / 2, bnds.Y + bnds.Height / 2)

            Dim crvList As List(Of Curve) = Figure.CreateConstantWidthBorder(m_drawingPath, centerPt, sashWidth)

            ' The DLO's bounds are the component's bounds shrunk by sashWidth on every side, and
            ' its curves are the outline offset inward by that width.
            Return DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, RectangleF.Inflate(Me.Bounds, -sashWidth, -sashWidth), crvList, dloInfo)
        End Function

        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim pts As New List(Of PointF)
            Dim v As Double

            If Me.Bounds.Width < Me.Bounds.Height Then
                ' When the bounds are taller than wide, the cut is half the width times (1 − tan
                ' 22.5°): width 60 gives about 17.57.
                v = 0.5 * Me.Bounds.Width * (1 - Math.Tan(0.5 * Math.PI / 4))
            Else
                ' Otherwise the full height is used, with no halving: height 40 gives v ≈ 23.43.
                v = Me.Bounds.Height * (1 - Math.Tan(0.5 * Math.PI / 4))
            End If
            ' Six vertices run up from the square bottom-left corner, across the cut top, down to
            ' the square bottom-right corner.
            pts.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom))
            pts.Add(New PointF(Me.Bounds.Left, Me.Bounds.Top - v))
            pts.Add(New PointF(Me.Bounds.Left + v, Me.Bounds.Top))
            pts.Add(New PointF(Me.Bounds.Right - v, Me.Bounds.Top))
            pts.Add(New PointF(Me.Bounds.Right, Me.Bounds.Top - v))
            pts.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom))

            m_drawingPath = Figure.CreatePolygon(pts)
            Return
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.OctagonTop)

            CreateOutline(componentInfo)
            m_dloList = New List(Of Component)

            ' The component's framing width is used as the sash width for the centre DLO.
            m_dloList.Add(CreateCenterDLO( _
                componentInfo.DLOInfoCollection(DLO.DLOPositions.Center), _
                componentInfo.FramingWidth))
        End Sub

    End Class

End Namespace
