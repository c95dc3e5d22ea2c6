Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Decorators
Imports System.Diagnostics

Namespace Drawings

    ''' <summary>
    ''' Represents the base class for all parallelogram types.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class Parallelogram
        Inherits EltaVex.Drawing.DrawingElements.Component

        ''' <summary>
        ''' Opening components built by CreateOpenings. Draw renders them before the outline curves.
        ''' </summary>
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Closed outline built by CreateOutline. CreateOpenings derives the frame border from it,
        ''' so it must exist before any opening is built.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

#Region "Constructor/Destructor"
        ''' <summary>
        ''' Initializes a DrawingElement of the specified type.
        ''' </summary>
        ''' <param name="componentInfo"></param>
        ''' <remarks></remarks>
        Protected Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            ' Builds the outline and an empty opening list. Each subclass calls CreateOpenings
            ' from its own Initialize only after this constructor returns, and depends on both
            ' being in place.
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Initializes a DrawingElement of the specified type at a specific position.
        ''' </summary>
        ''' <param name="componentInfo"></param>
        ''' <remarks></remarks>
        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub
#End Region

#Region "Base Class Overrides"
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Only a standalone component sets the surface extents to its own Bounds. A mull
            ' component leaves them unchanged.
            If (Not Me.IsMullComponent) Then Surface.SetDrawingExtents(Bounds)
            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next
            ' The outline is drawn after every opening, so it is always the last thing drawn.
            For Each curve As Curve In m_drawingPath
                curve.Draw(Surface)
            Next
        End Sub
#End Region

        ''' <summary>
        ''' Creates the openings based on the specific locations.
        ''' </summary>
        ''' <param name="componentInfo"></param>
        ''' <param name="dloPositions"></param>
        ''' <remarks></remarks>
        ''' <exception cref="ArgumentException">dlo positions on the array that are outside the drawing will generate and exception</exception>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions As DLO.DLOPositions())
            ' The border is offset FramingWidth from m_drawingPath, with the center of Bounds
            ' passed as the reference point.
            Dim FramingWidth As Double = componentInfo.FramingWidth
            Dim frameCurves As List(Of Curve)
            With Me.Bounds
                Dim center As New Geometry.PointF(.X + .Width / 2, .Y + .Height / 2)
                frameCurves = Figure.CreateConstantWidthBorder(Me.m_drawingPath, center, FramingWidth)
            End With


            ' With several opening infos, the Decorator splits the frame into lites at the given
            ' dloPositions.
            If componentInfo.DLOInfoCollection.Count > 1 Then
                Call Decorator.CreatePolygonLites(m_dloList, frameCurves, componentInfo, dloPositions)
            Else
                ' With one info or none, a single opening is built from the Center entry, whatever
                ' dloPositions holds.
                Dim dloInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
                ' The rectangle is Bounds inset by FramingWidth. The polygon's shape comes from
                ' frameCurves.
                m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, RectangleF.Inflate(Me.Bounds, -FramingWidth, -FramingWidth), frameCurves, dloInfo))
            End If
        End Sub
#Region "Private Methods"
        ''' <summary>
        ''' Builds four corners from Bounds. The slant comes either from ShoulderHeight (the left
        ''' and right edges are that tall) or from ShoulderWidth (the top and bottom edges are that
        ''' wide).
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim ShoulderHeight As Double
            ' A shoulder value that throws on read counts as 0, so only the other value shapes the
            ' outline.
            Try
                ShoulderHeight = componentInfo.ShoulderHeight
            Catch
                ShoulderHeight = 0
            End Try
            Dim ShoulderWidth As Double
            Try
                ShoulderWidth = componentInfo.ShoulderWidth
            Catch
                ShoulderWidth = 0
            End Try
            Dim HorizontalOrientation As HorizontalOrientations = componentInfo.HorizontalOrientation
            Dim VerticalOrientation As VerticalOrientations = componentInfo.VerticalOrientation
            'Need extract here because parallel shoulder types were
            'combined in with other horizontal and vertical types.
            Select Case HorizontalOrientation
                ' Debug.Assert fires only in debug builds. In release, any other orientation falls
                ' through to the Else branches below.
                Case HorizontalOrientations.Left, HorizontalOrientations.Right
                Case Else
                    Debug.Assert(False)
            End Select
            Select Case VerticalOrientation
                Case VerticalOrientations.Down, VerticalOrientations.Up
                Case Else
                    Debug.Assert(False)
            End Select
            ' Exactly one shoulder dimension is meant to be nonzero. If both are zero, the first
            ' branch adds coincident point pairs.
            Debug.Assert(ShoulderWidth = 0 Xor ShoulderHeight = 0)

            Dim points As New List(Of PointF)
            With Me.Bounds
                If ShoulderWidth = 0 Then
                    ' Left+Down and Right+Up give the same shape. The other two combinations give
                    ' its mirror image.
                    If HorizontalOrientation = HorizontalOrientations.Left AndAlso VerticalOrientation = VerticalOrientations.Down OrElse _
                       HorizontalOrientation = HorizontalOrientations.Right AndAlso VerticalOrientation = VerticalOrientations.Up Then
                        ' The left edge rises ShoulderHeight from Bottom, and the right edge drops
                        ' ShoulderHeight from Top.
                        points.Add(New PointF(.Left, .Bottom))
                        points.Add(New PointF(.Left, .Bottom + ShoulderHeight))
                        points.Add(New PointF(.Right, .Top))
                        points.Add(New PointF(.Right, .Top - ShoulderHeight))
                    Else
                        points.Add(New PointF(.Left, .Top))
                        points.Add(New PointF(.Right, .Bottom + ShoulderHeight))
                        points.Add(New PointF(.Right, .Bottom))
                        points.Add(New PointF(.Left, .Top - ShoulderHeight))
                    End If
                Else
                    If HorizontalOrientation = HorizontalOrientations.Left AndAlso VerticalOrientation = VerticalOrientations.Down OrElse _
                       HorizontalOrientation = HorizontalOrientations.Right AndAlso VerticalOrientation = VerticalOrientations.Up Then
                        ' Example: Left 0, Right 100, ShoulderWidth 30. The bottom edge runs from
                        ' 0 to 30 and the top edge from 70 to 100.
                        points.Add(New PointF(.Left, .Bottom))
                        points.Add(New PointF(.Right - ShoulderWidth, .Top))
                        points.Add(New PointF(.Right, .Top))
                        points.Add(New PointF(.Left + ShoulderWidth, .Bottom))
                    Else
                        ' Mirror of the case above: with the same numbers, the top edge runs from
                        ' 0 to 30 and the bottom edge from 70 to 100.
                        points.Add(New PointF(.Left, .Top))
                        points.Add(New PointF(.Left + ShoulderWidth, .Top))
                        points.Add(New PointF(.Right, .Bottom))
                        points.Add(New PointF(.Right - ShoulderWidth, .Bottom))
                    End If
                End If
            End With

            ' The point order sets the polygon's edge sequence. Reordering the points changes the
            ' shape.
            Me.m_drawingPath = Figure.CreatePolygon(points)
        End Sub

        ''' <summary>
        ''' Runs inside the base constructor, before any subclass Initialize. The list must exist
        ''' before CreateOpenings adds to it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            CreateOutline(componentInfo)
            m_dloList = New List(Of Component)
        End Sub
#End Region
    End Class

#Region "Parallelogram1W"
    ''' <summary>
    ''' Represents a drawing with 1 lite.
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Parallelogram1W)> _
    Friend NotInheritable Class Parallelogram1W
        Inherits Parallelogram

        ''' <summary>
        ''' Must match the DrawingType attribute on this class. Initialize asserts that
        ''' componentInfo agrees.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Parallelogram1W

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

#Region "Private Methods"
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            ' A single lite, so only the Center position is passed.
            Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Center})
        End Sub
#End Region

    End Class
#End Region

#Region "Parallelogram2W"
    ''' <summary>
    ''' Represents a drawing with 2 lites.
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Parallelogram2W)> _
    Friend NotInheritable Class Parallelogram2W
        Inherits Parallelogram

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Parallelogram2W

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

#Region "Private Methods"
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            ' Positions are listed left to right, one per lite.
            Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Right})
        End Sub
#End Region

    End Class

#End Region

#Region "Parallelogram3W"
    ''' <summary>
    ''' Represents a drawing with 3 lites.
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Parallelogram3W)> _
    Friend NotInheritable Class Parallelogram3W
        Inherits Parallelogram

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Parallelogram3W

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

#Region "Private Methods"
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            ' Three lites, left to right, with Center in the middle.
            Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Center, DLO.DLOPositions.Right})
        End Sub
#End Region

    End Class
#End Region

#Region "Parallelogram4W"
    ''' <summary>
    ''' Represents a drawing with 4 lites.
    ''' </summary>
    ''' <remarks></remarks>
    <DrawingType(DrawingTypes.Parallelogram4W)> _
    Friend NotInheritable Class Parallelogram4W
        Inherits Parallelogram

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Parallelogram4W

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

#Region "Private Methods"
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            ' Four lites, left to right.
            Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.CenterLeft, _
                                                                     DLO.DLOPositions.CenterRight, DLO.DLOPositions.Right})
        End Sub
#End Region

    End Class
#End Region

End Namespace
