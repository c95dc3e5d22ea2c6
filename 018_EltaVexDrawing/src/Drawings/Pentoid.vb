' Draws a five-sided window made by cutting one corner off the Bounds rectangle with a slant,
' holding a single polygon opening. Initialize first builds the outline from the horizontal and
' vertical orientations, the shoulder height and the shoulder width. CreateCenterDLO then derives
' the opening from that outline and the framing width. Draw sets the extents unless
' IsMullComponent is set, paints the opening, and then strokes the outline over it.
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Diagnostics
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings
    ''' <summary>
    ''' DLO that represent: Pentoid
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Pentoid)> _
    Friend NotInheritable Class Pentoid
        Inherits Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Pentoid

        Private m_dloList As List(Of Component)
        Private m_drawingPath As List(Of Geometry.Curve)

#Region "Constructor"

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region "Overrides"

        ''' <summary>
        ''' Render this drawing element
        ''' </summary>
        ''' <param name="Surface">Supports a graphics context for drawing</param>
        ''' <remarks></remarks>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next
            ' The outline is stroked after the opening so it lies over its edge.
            For Each c As Geometry.Curve In m_drawingPath
                c.Draw(Surface)
            Next
        End Sub

#End Region

#Region "Private"

        ''' <summary>
        ''' Reads m_drawingPath, so it must run after CreateOutline. The border is built at
        ''' sashWidth from the outline around the Bounds center, and the opening rectangle is Bounds
        ''' inflated by minus sashWidth.
        ''' </summary>
        Private Function CreateCenterDLO(ByVal dloInfo As DrawingElementInfo.DLOInfo, ByVal sashWidth As Double) As Component
            Dim center As Geometry.PointF

            With Bounds
                center = New Geometry.PointF(.X + .Width / 2, .Y + .Height / 2)
            End With

            Dim topOutline As List(Of Geometry.Curve) = Geometry.Figure.CreateConstantWidthBorder(m_drawingPath, center, sashWidth)

            ' Create the center dlo and paper
            Return DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, Geometry.RectangleF.Inflate(Bounds, -sashWidth, -sashWidth), topOutline, dloInfo)
        End Function

        ''' <summary>
        ''' shoulderH is the length of the uncut vertical side at the slanted end, measured from
        ''' Bottom for Down and from Top for Up. shoulerW is the horizontal run of the slant.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Dim horizOrient As HorizontalOrientations = componentInfo.HorizontalOrientation
            Dim shoulderH As Double = componentInfo.ShoulderHeight
            Dim shoulerW As Double = componentInfo.ShoulderWidth
            Dim vertOrient As VerticalOrientations = componentInfo.VerticalOrientation

            Dim isValidHoriz As Boolean
            ' Horizontal Orientation must be either left or right for pentoid
            Select Case horizOrient
                Case HorizontalOrientations.Left, HorizontalOrientations.Right
                    isValidHoriz = True
                Case Else
                    isValidHoriz = False
            End Select
            ' Debug.Assert stops only debug builds. Elsewhere, any pair not matched by the first
            ' three branches reaches the final Else.
            Debug.Assert(isValidHoriz)

            Dim isValidVert As Boolean
            ' Vertical Orientation must be either up or down for pentoid
            Select Case vertOrient
                Case VerticalOrientations.Up, VerticalOrientations.Down
                    isValidVert = True
                Case Else
                    isValidVert = False
            End Select
            Debug.Assert(isValidVert)

            ' Define the region
            Dim points As New List(Of Geometry.PointF)
            If (horizOrient = HorizontalOrientations.Left AndAlso _
                vertOrient = VerticalOrientations.Down) Then
                ' Example with Bounds 0 to 100 wide, 0 to 80 high, shoulderH 50 and shoulerW 30:
                ' (0,0), (0,50), (30,80), (100,80), (100,0). This cuts the Left-Top corner.
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom))
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderH))
                points.Add(New Geometry.PointF(Bounds.Left + shoulerW, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom))

            ElseIf (horizOrient = HorizontalOrientations.Left AndAlso _
                vertOrient = VerticalOrientations.Up) Then
                ' Left/Up runs the slant from shoulerW in from the left on the bottom edge to
                ' shoulderH below the top on the left side.
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom))
                points.Add(New Geometry.PointF(Bounds.Left + shoulerW, Bounds.Bottom))
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Top - shoulderH))

            ElseIf (horizOrient = HorizontalOrientations.Right AndAlso _
                vertOrient = VerticalOrientations.Down) Then
                ' Mirror of Left/Down: the slant runs from (Right - shoulerW, Top) to (Right,
                ' Bottom + shoulderH), cutting the Right-Top corner.
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom))
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right - shoulerW, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderH))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom))

            Else
                ' Right/Up, and any unmatched pair: the slant runs from (Right, Top - shoulderH)
                ' down to (Right - shoulerW, Bottom).
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom))
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Top - shoulderH))
                points.Add(New Geometry.PointF(Bounds.Right - shoulerW, Bounds.Bottom))

            End If

            m_drawingPath = Geometry.Figure.CreatePolygon(points)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Pentoid)

            ' Initialize the component extents and drawing path
            CreateOutline(componentInfo)

            m_dloList = New List(Of Component)
            ' Needs a Center entry in the DLO info collection. The framing width serves as the
            ' sash width.
            m_dloList.Add(CreateCenterDLO(componentInfo.DLOInfoCollection(DLO.DLOPositions.Center), componentInfo.FramingWidth))
        End Sub

#End Region

    End Class

End Namespace
