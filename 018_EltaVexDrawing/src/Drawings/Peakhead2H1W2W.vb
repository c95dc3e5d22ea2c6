' Draws a peaked window split into one pentagonal top opening over two rectangular bottom
' openings, separated by a mullion. Initialize builds the fixed peak-up outline from Bounds and
' the shoulder height, and then creates the opening list. CreateOpenings then derives every
' opening from the Top, BottomLeft and BottomRight DLO infos, the frame width and the mullion
' width. Draw sets the extents unless IsMullComponent is set, paints the three openings, and then
' strokes the outline over them.
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Diagnostics
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings
    ''' <summary>
    ''' DLO that represent: Peakhead 2H 1W 2W
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Peakhead2H1W2W)> _
        Friend NotInheritable Class Peakhead2H1W2W
        Inherits Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Peakhead2H1W2W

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
            ' Extents are left unchanged for a mullion component.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next
            For Each c As Geometry.Curve In m_drawingPath
                c.Draw(Surface)
            Next
        End Sub
#End Region

#Region "Private"

        ''' <summary>
        ''' All three DLO infos are indexed without a check, so the collection must hold Top,
        ''' BottomLeft and BottomRight.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim frameWidth As Double = componentInfo.FramingWidth
            Dim mullW As Double = componentInfo.MullionWidth

            Dim topDLOInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
            Dim botLeftDLOInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomLeft)
            Dim botRightDLOInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomRight)

            'shoulder height
            Dim shoulderH As Double = componentInfo.ShoulderHeight
            Dim halfShoulderW As Double = Bounds.Width / 2
            ' Example with Bottom 0, Top 100, bottom-left opening height 40, frameWidth 3 and
            ' mullW 2: the crest is 0 + 40 - 3 + 1 = 38, which is the lower edge of the top sash.
            Dim frameCrestY As Double = Bounds.Bottom + botLeftDLOInfo.OpeningHeight - frameWidth + mullW / 2 'crest bottom of the arch

            'sash 
            Dim polyPoints As New List(Of Geometry.PointF)
            polyPoints.Add(New Geometry.PointF(Bounds.Left, frameCrestY))
            polyPoints.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderH))
            polyPoints.Add(New Geometry.PointF(Bounds.Left + halfShoulderW, Bounds.Top))
            polyPoints.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderH))
            polyPoints.Add(New Geometry.PointF(Bounds.Right, frameCrestY))
            ' Same shoulders and peak as the outer outline, but the lower corners are raised to
            ' frameCrestY.
            Dim sashOutline As List(Of Geometry.Curve) = Geometry.Figure.CreatePolygon(polyPoints)

            'center
            Dim org As New Geometry.PointF((Bounds.Right + Bounds.Left) / 2, (Bounds.Top + frameCrestY) / 2)
            Dim topOutline As List(Of Geometry.Curve) = Geometry.Figure.CreateConstantWidthBorder(sashOutline, org, frameWidth)
            ' Continuing the example: Y is 38 + 3 = 41 and the height is 100 - 3 - 40 - 1 = 56, so
            ' the rectangle reaches 97, which is frameWidth below Top.
            Dim rfPolygon As New Geometry.RectangleF(polyPoints(0).X + frameWidth, polyPoints(0).Y + frameWidth, Bounds.Width - frameWidth * 2, Bounds.Top - Bounds.Bottom - frameWidth - botLeftDLOInfo.OpeningHeight - mullW / 2)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, rfPolygon, topOutline, topDLOInfo))

            'BL
            Dim rfBL As New Geometry.RectangleF(Bounds.Left + frameWidth, Bounds.Bottom + frameWidth, botLeftDLOInfo.OpeningWidth - frameWidth - mullW / 2, botLeftDLOInfo.OpeningHeight - frameWidth - mullW / 2)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rfBL, botLeftDLOInfo))

            'BR
            Dim rfBR As New Geometry.RectangleF(Bounds.Left + frameWidth + rfBL.Width + mullW, Bounds.Bottom + frameWidth, botRightDLOInfo.OpeningWidth - frameWidth - mullW / 2, botRightDLOInfo.OpeningHeight - frameWidth - mullW / 2)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rfBR, botRightDLOInfo))
        End Sub

        ''' <summary>
        ''' Always the peak-up pentagon with the peak at the horizontal center; there is no
        ''' orientation choice here.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Dim points As New List(Of Geometry.PointF)
            Dim shoulderH As Double = componentInfo.ShoulderHeight
            Dim halfShoulderW As Double = Bounds.Width / 2

            ' Define the region
            'Shoulder
            points.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom))
            points.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderH))
            points.Add(New Geometry.PointF(Bounds.Left + halfShoulderW, Bounds.Top))
            'Shoulder
            points.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderH))
            points.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom))


            m_drawingPath = Geometry.Figure.CreatePolygon(points)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Peakhead2H1W2W)

            CreateOutline(componentInfo)

            ' Initialize the component extents and drawing path
            m_dloList = New List(Of Component)
            ' The list must exist before CreateOpenings appends to it.
            CreateOpenings(componentInfo, _
                New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.BottomLeft, DLO.DLOPositions.BottomRight})
        End Sub

#End Region

    End Class

End Namespace
