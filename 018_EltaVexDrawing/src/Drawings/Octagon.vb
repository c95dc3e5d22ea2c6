' Draws a component outlined as an octagon with four equal corner cuts sized from the shorter side
' of its bounds, plus one centre DLO inset by the framing width. Initialize must build the outline
' before the DLO, because the DLO's border is derived from m_drawingPath. Draw renders the DLO
' first and the outline over it.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry

Namespace Drawings

    <DrawingType(DrawingTypes.Octagon)> Friend NotInheritable Class Octagon
        Inherits Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Octagon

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
            ' The centre point guides CreateConstantWidthBorder in offsetting the outline inward
            ' by the sash width.
            Dim centerPt As PointF = New PointF(bnds.X + bnds.Width / 2, bnds.Y + bnds.Height / 2)

            Dim crvList As List(Of Curve) = Figure.CreateConstantWidthBorder(m_drawingPath, centerPt, sashWidth)

            ' The DLO's bounds are the component's bounds shrunk by sashWidth on every side.
            Return DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, RectangleF.Inflate(Me.Bounds, -sashWidth, -sashWidth), crvList, dloInfo)
        End Function

        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim pts As New List(Of PointF)
            Dim v As Double

            If Me.Bounds.Width < Me.Bounds.Height Then
                ' The corner cut is half the shorter side times (1 − tan 22.5°). For a 100 by 100
                ' bound that is 0.5 × 100 × 0.5858 ≈ 29.29, leaving a middle edge of about 41.42,
                ' the same as each diagonal edge.
                v = 0.5 * Me.Bounds.Width * (1 - Math.Tan(0.5 * Math.PI / 4))
            Else
                v = 0.5 * Me.Bounds.Height * (1 - Math.Tan(0.5 * Math.PI / 4))
            End If
            ' The eight vertices run up the left edge, across the top, down the right edge and
            ' back along the bottom, each corner replaced by a diagonal of run v.
            pts.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom + v))
            pts.Add(New PointF(Me.Bounds.Left, Me.Bounds.Top - v))
            pts.Add(New PointF(Me.Bounds.Left + v, Me.Bounds.Top))
            pts.Add(New PointF(Me.Bounds.Right - v, Me.Bounds.Top))
            pts.Add(New PointF(Me.Bounds.Right, Me.Bounds.Top - v))
            pts.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom + v))
            pts.Add(New PointF(Me.Bounds.Right - v, Me.Bounds.Bottom))
            pts.Add(New PointF(Me.Bounds.Left + v, Me.Bounds.Bottom))


            m_drawingPath = Figure.CreatePolygon(pts)
            Return
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Octagon)

            CreateOutline(componentInfo)
            m_dloList = New List(Of Component)

            ' The component's framing width is used as the sash width for the centre DLO.
            m_dloList.Add(CreateCenterDLO( _
                componentInfo.DLOInfoCollection(DLO.DLOPositions.Center), _
                componentInfo.FramingWidth))
        End Sub

    End Class

End Namespace
