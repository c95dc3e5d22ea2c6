' Builds and draws parallelogram-shaped window components. The abstract base computes a four-point
' outline from the component info's shoulder height or shoulder width and its two orientations,
' and stores it as a polygon path. It then fills a collection of openings that sit inside a
' constant-width border derived from that path. A concrete subclass runs after the base
' constructor, so the outline and the empty collection already exist when it calls CreateOpenings.
' Draw renders the openings first and the outline curves last.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

Namespace Drawings

    ''' <summary>
    ''' Public base-class for derived private drawing classes.
    ''' </summary>
    <GuidAttribute("FBDDDCB9-BFB3-4D52-BB21-E639A8554F94"), _
    ClassInterfaceAttribute(ClassInterfaceType.AutoDual) _
    > _
    Public MustInherit Class Parallelogram
        Inherits DrawingElements.Component

#Region "Fields"

        ''' <summary>
        ''' Openings added by CreateOpenings. The collection is created empty in Initialize and
        ''' drawn before the outline.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        ''' <summary>
        ''' Closed outline built by CreateOutline. CreateOpenings derives its border from it, so it
        ''' must be set before openings are created.
        ''' </summary>
        Private drawingPath As Geometry.Curves

#End Region

#Region "Constructors"

        Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(componentInfo)
            Initialize(componentInfo)

        End Sub

        Protected Sub New(ByVal x As Double, _
                          ByVal y As Double, _
                          ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)

        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Sets the surface's extents to Bounds unless IsMullComponent is set. It then draws every
        ''' opening and the outline curves last, so the outline comes last in draw order.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

            For Each dlo As DrawingElements.Component In dloList
                dlo.Draw(Surface)
            Next

            For Each line As Geometry.Curve In drawingPath
                line.Draw(Surface)
            Next

        End Sub

        ''' <summary>
        ''' Builds a border of frame width inside the outline, using the centre of Bounds as the
        ''' reference point. With more than one opening info it hands the border to
        ''' CreatePolygonLites. Otherwise it adds a single polygon opening whose rectangle is Bounds
        ''' inflated by -frameWidth on both axes.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, _
                                     ByVal dloPositions() As DLO.DLOPosition)

            Dim frameWidth As Double = componentInfo.FramingWidth

            Dim viewRect As Geometry.RectangleF = Me.Bounds
            Dim centerPoint As New Geometry.PointF(viewRect.X + (viewRect.Width / 2), _
                                                   viewRect.Y + (viewRect.Height / 2))
            viewRect = Nothing
            Dim borderCurves As Geometry.Curves = Geometry.Figure.CreateConstantWidthBorder(drawingPath, centerPoint, frameWidth)

            If componentInfo.DLOInfoCollection.Count > 1 Then
                Decorators.Decorator.CreatePolygonLites(dloList, borderCurves, componentInfo, dloPositions)
            Else
                ' dloPositions is used only in the branch above. Here the Center entry is always
                ' read, whatever positions the subclass passed.
                Dim dloInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
                dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, Geometry.RectangleF.Inflate(Bounds, -frameWidth, -frameWidth), borderCurves, dloInfo))
            End If

        End Sub

        ''' <summary>
        ''' Chooses one of four point sets. A shoulder height or width whose read throws falls back
        ''' to zero, and the asserts expect exactly one of them to be non-zero. Points are offset
        ''' upward from Bottom and downward from Top, so Top is taken as the larger Y.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

            Dim Slope As HorizontalOrientation
            Dim Shoulder As Double, ShoulderWidth As Double
            Try
                Shoulder = componentInfo.ShoulderHeight
            Catch
                Shoulder = 0.0#
            End Try
            Try
                ShoulderWidth = componentInfo.ShoulderWidth
            Catch
                ShoulderWidth = 0.0#
            End Try
            Slope = componentInfo.HorizontalOrientation
            Dim Direction As VerticalOrientation = componentInfo.VerticalOrientation
            ' Only one of these can be specified :
            Debug.Assert(Slope = HorizontalOrientation.Left Or Slope = HorizontalOrientation.Right)
            Debug.Assert(Direction = VerticalOrientation.Down Or Direction = VerticalOrientation.Up)
            Debug.Assert(ShoulderWidth = 0.0# Xor Shoulder = 0.0#)
            Dim points(3) As Geometry.PointF

            With Bounds
                ' Shoulder-height form, where both vertical edges are Shoulder long. Take Left 0,
                ' Right 10, Bottom 0, Top 20 and Shoulder 5. Left with Down, or Right with Up,
                ' gives (0,0), (0,5), (10,20), (10,15), rising to the right. The other
                ' combinations give (0,20), (10,5), (10,0), (0,15), falling to the right.
                If ShoulderWidth = 0.0# Then
                    ' Depending on the combination of the Slope and Direction, determine which of the
                    '  two shoulder configurations should be drawn:
                    If Slope = HorizontalOrientation.Left And Direction = VerticalOrientation.Down OrElse _
                      Slope = HorizontalOrientation.Right And Direction = VerticalOrientation.Up Then
                        ' Draw this Parallelogram as COMMONLY VIEWED (i.e. vertical edges shortest).
                        points(0) = New Geometry.PointF(.Left, .Bottom)
                        points(1) = New Geometry.PointF(.Left, .Bottom + Shoulder)
                        points(2) = New Geometry.PointF(.Right, .Top)
                        points(3) = New Geometry.PointF(.Right, .Top - Shoulder)
                    Else
                        ' Draw this Parallelogram as ITS INVERSE (i.e. vertical edges longest).
                        points(0) = New Geometry.PointF(.Left, .Top)
                        points(1) = New Geometry.PointF(.Right, .Bottom + Shoulder)
                        points(2) = New Geometry.PointF(.Right, .Bottom)
                        points(3) = New Geometry.PointF(.Left, .Top - Shoulder)
                    End If
                Else
                    ' Depending on the combination of the Slope and Direction, determine which of the
                    '  two shoulder configurations should be drawn:
                    If Slope = HorizontalOrientation.Left And Direction = VerticalOrientation.Down OrElse _
                      Slope = HorizontalOrientation.Right And Direction = VerticalOrientation.Up Then
                        ' Draw this Parallelogram as COMMONLY VIEWED.
                        points(0) = New Geometry.PointF(.Left, .Bottom)
                        ' Shoulder-width form, where both horizontal edges are ShoulderWidth long.
                        ' With the same Bounds and a width of 3 the points are (0,0), (7,20),
                        ' (10,20), (3,0). The inverse form below gives (0,20), (3,20), (10,0),
                        ' (7,0).
                        points(1) = New Geometry.PointF(.Right - ShoulderWidth, .Top)
                        points(2) = New Geometry.PointF(.Right, .Top)
                        points(3) = New Geometry.PointF(.Left + ShoulderWidth, .Bottom)
                    Else
                        ' Draw this Parallelogram as ITS INVERSE.
                        points(0) = New Geometry.PointF(.Left, .Top)
                        points(1) = New Geometry.PointF(.Left + ShoulderWidth, .Top)
                        points(2) = New Geometry.PointF(.Right, .Bottom)
                        points(3) = New Geometry.PointF(.Right - ShoulderWidth, .Bottom)
                    End If
                End If


            End With

            ' Create the path
            drawingPath = Geometry.Figure.CreatePolygon(points)

        End Sub

        ''' <summary>
        ''' Builds the outline before creating the empty collection, because the subclass adds
        ''' openings only after this has run.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            ' Set the Outline
            CreateOutline(componentInfo)
            ' Instantiate our collection
            dloList = New DrawingElements.ComponentCollection

        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Class for 1 light parallelogram windows.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Parallelogram1W)> _
    Friend NotInheritable Class Parallelogram1W
        Inherits Parallelogram

#Region "Constants"

        Private Const thisDrawingType As DrawingType = DrawingType.Parallelogram1W

#End Region

#Region "Constructors"

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(componentInfo)
            ' Perform any initialization as required:
            Initialize(componentInfo)

        End Sub

        Public Sub New(ByVal x As Double, _
                       ByVal y As Double, _
                       ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)

        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' By the time this runs, the base constructor has already run its own Initialize. This one
        ''' asserts the drawing type and requests a single Center opening.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.Parallelogram1W)

            MyBase.CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Center})

        End Sub

#End Region

    End Class

End Namespace
