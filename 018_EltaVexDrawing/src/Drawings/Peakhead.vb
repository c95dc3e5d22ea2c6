' Builds five-sided peaked window drawings. The abstract Peakhead class turns Bounds and the
' shoulder height into a pentagon outline, and the sealed 1W to 4W subclasses fill that outline
' with openings. Construction runs in two stages. The base constructor builds the outline and an
' empty opening list, and then each subclass constructor calls CreateOpenings with its own
' positions. CreateOpenings derives a border from the outline and adds either one polygon opening
' or several lites. Draw sets the extents unless IsMullComponent is set, paints the openings, and
' then strokes the outline over them.
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Diagnostics
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings
    ''' <summary>
    ''' DLO that represent Peakhead - Identified with number of W
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class Peakhead
        Inherits Component

        ''' <summary>
        ''' Child openings, filled only by CreateOpenings after the subclass constructor runs, and
        ''' drawn before the outline.
        ''' </summary>
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Outline curves that CreateOutline builds from Bounds. CreateOpenings reads them, so the
        ''' outline must exist before any opening is built.
        ''' </summary>
        Private m_drawingPath As List(Of Geometry.Curve)

#Region "Constructor"

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            ' Runs after MyBase.New, so Bounds can be read here. The subclass constructor then
            ' adds the openings.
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
            ' Extents are set only when IsMullComponent is false; otherwise the surface keeps
            ' whatever extents it already has.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next
            ' The outline is stroked last so it lies over the edges of the openings.
            For Each c As Geometry.Curve In m_drawingPath
                c.Draw(Surface)
            Next
        End Sub

#End Region

#Region "Protected"

        ''' <summary>
        ''' Must be called after the base constructor, because it reads m_drawingPath and appends to
        ''' m_dloList. dloPositions is used only in the multi-opening branch.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim frameWidth As Double = componentInfo.FramingWidth
            Dim center As Geometry.PointF

            With Bounds
                center = New Geometry.PointF(.X + .Width / 2, .Y + .Height / 2)
            End With

            ' Builds a border at frameWidth from the outline, around the Bounds center, and hands
            ' it to the opening or lites as their shape.
            Dim topOutline As List(Of Geometry.Curve) = Geometry.Figure.CreateConstantWidthBorder(m_drawingPath, center, frameWidth)
            ' More than one DLO info splits the pentagon into lites at the given positions. A
            ' collection with zero or one entry takes the single-opening branch.
            If componentInfo.DLOInfoCollection.Count > 1 Then
                Decorators.Decorator.CreatePolygonLites(m_dloList, topOutline, componentInfo, dloPositions)
            Else
                ' Indexed by Center, so a single-entry collection must hold that key.
                Dim topDLOInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
                m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, Geometry.RectangleF.Inflate(Bounds, -frameWidth, -frameWidth), topOutline, topDLOInfo))
            End If
        End Sub

#End Region

#Region "Private"

        ''' <summary>
        ''' Example with Bounds 0 to 100 wide, 0 to 80 high and shoulderH 50. Down gives (0,0),
        ''' (0,50), (50,80), (100,50), (100,0), with the peak at Top. Up gives (0,80), (100,80),
        ''' (100,30), (50,0), (0,30), with the peak at Bottom.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            Dim orient As VerticalOrientations = componentInfo.VerticalOrientation
            Dim isValidOrient As Boolean
            ' PeakHead window value can only be up or down
            Select Case orient
                Case VerticalOrientations.Down, VerticalOrientations.Up
                    isValidOrient = True
                Case Else
                    isValidOrient = False
            End Select
            ' Debug.Assert stops only debug builds. Elsewhere, any orientation other than Down
            ' falls through to the Up layout.
            Debug.Assert(isValidOrient)

            Dim points As New List(Of Geometry.PointF)
            Dim shoulderH As Double = componentInfo.ShoulderHeight
            ' Adding shoulderH to Bottom moves toward Top, so the arithmetic treats Y as growing
            ' from Bottom to Top.
            If (orient = VerticalOrientations.Down) Then
                ' Define the region
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom))
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderH))
                points.Add(New Geometry.PointF(Bounds.Left + (Bounds.Width / 2), Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderH))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom))
            Else
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Top))
                points.Add(New Geometry.PointF(Bounds.Right, Bounds.Top - shoulderH))
                points.Add(New Geometry.PointF(Bounds.Left + (Bounds.Width / 2), Bounds.Bottom))
                points.Add(New Geometry.PointF(Bounds.Left, Bounds.Top - shoulderH))
            End If

            m_drawingPath = Geometry.Figure.CreatePolygon(points)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            ' Initialize the component extents and drawing path
            CreateOutline(componentInfo)

            m_dloList = New List(Of Component)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' DLO that represent Peakhead: 1W
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Peakhead1W)> _
    Friend NotInheritable Class Peakhead1W
        Inherits Peakhead

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Peakhead1W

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

#Region "Private"

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            ' Each subclass makes the same check: the component info must carry this class's
            ' drawing type.
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Peakhead1W)

            ' A single Center position. With one DLO info, the base class reads the Center entry
            ' directly.
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Center})
        End Sub

#End Region


    End Class

    ''' <summary>
    ''' DLO that represent Peakhead: 2W
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Peakhead2W)> _
    Friend NotInheritable Class Peakhead2W
        Inherits Peakhead

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Peakhead2W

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

#Region "Private"

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Peakhead2W)

            ' Two lites; the positions go to CreatePolygonLites in this order.
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Right})
        End Sub

#End Region


    End Class

    ''' <summary>
    ''' DLO that represent Peakhead: 3W
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Peakhead3W)> _
    Friend NotInheritable Class Peakhead3W
        Inherits Peakhead

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Peakhead3W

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

#Region "Private"

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Peakhead3W)

            ' Three lites, with Center between Left and Right.
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Center, DLO.DLOPositions.Right})
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' DLO that represent Peakhead: 4W
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Peakhead4W)> _
    Friend NotInheritable Class Peakhead4W
        Inherits Peakhead

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Peakhead4W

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

#Region "Private"

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Peakhead4W)

            ' Four lites, with CenterLeft and CenterRight as the two middle ones.
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.CenterLeft, DLO.DLOPositions.CenterRight, DLO.DLOPositions.Right})
        End Sub


#End Region

    End Class
End Namespace
