' Builds sloped-head window components and draws their glass openings under the frame outline.
' Each outline is a rectangle with one top or bottom corner cut to a shoulder height. The abstract
' base constructor computes the outline from Bounds. Each sealed subclass constructor then calls
' CreateOpenings with the positions it needs: one centered lite, or a left and right pair. The
' order of calls matters: the base Initialize must fill m_drawingPath and create m_dloList before
' CreateOpenings runs, because CreateOpenings offsets the first and appends to the second. Draw
' paints the openings first and the outline over them.
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings
    Public MustInherit Class Rakehead : Inherits Component
        ''' <summary>
        ''' Openings built by CreateOpenings; the list stays empty until a subclass constructor
        ''' calls it, and it is painted before the outline.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        ''' <summary>
        ''' Closed four-corner outline from CreateOutline, built from Bounds; CreateOpenings also
        ''' offsets it inward to shape the glass border.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

        ''' <summary>
        ''' Initialize runs after MyBase.New, so the outline is built from whatever Bounds the base
        ''' constructor left in place.
        ''' </summary>
        Protected Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Narrows the surface to Bounds unless this is a mull component, then paints openings and
        ''' then outline, so the frame lines lie over the glass.
        ''' </summary>
        Public Overrides Sub Draw(ByVal surface As IDraw)
            ' Set Drawing Extents
            If Not IsMullComponent Then surface.SetDrawingExtents(Bounds)

            'Draw dlos
            For Each dlo As Component In m_dloList
                dlo.Draw(surface)
            Next
            'Draw the drawing path
            For Each drawingPathItem As Geometry.Curve In m_drawingPath
                drawingPathItem.Draw(surface)
            Next
        End Sub

        ''' <summary>
        ''' Offsets the outline inward by framingWidth to get the glass border, then either shares
        ''' it among several lites or uses it whole for one. The branch follows the number of
        ''' entries in DLOInfoCollection, not the length of dloPositions.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim centerPoint As Geometry.PointF
            Dim dloInfo As DLOInfo

            'If there is more than 1 dlo create polygonal lites
            'If there is one, create a single polygonal lite
            With Bounds()
                centerPoint = New PointF(.X + .Width / 2, .Y + .Height / 2)
            End With
            Dim dloBorderSegments As Generic.List(Of Geometry.Curve)
            ' The center of Bounds is passed with the outline and the constant frame width.
            dloBorderSegments = Figure.CreateConstantWidthBorder(m_drawingPath, centerPoint, framingWidth)

            If componentInfo.DLOInfoCollection.Count > 1 Then
                ' With two or more opening infos, the inner border, m_dloList, the info and the
                ' requested positions go to CreatePolygonLites.
                Decorators.Decorator.CreatePolygonLites(m_dloList, dloBorderSegments, componentInfo, dloPositions)
            Else
                ' A single lite takes the Center entry's info. Its rectangle is Bounds inflated by
                ' minus framingWidth on each axis; if Inflate works per side like the framework's
                ' rectangle, 100 by 80 bounds with a frame of 5 give 90 by 70. The polygon border
                ' supplies the sloped edge.
                dloInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
                m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, RectangleF.Inflate(Bounds(), -framingWidth, -framingWidth), dloBorderSegments, dloInfo))
            End If
        End Sub


        ''' <summary>
        ''' The zone picks which side keeps the shoulder. In the Down cases the closing sloped edge
        ''' runs from shoulderHeight above Bottom on that side to the opposite Top corner. In the Up
        ''' cases it runs from shoulderHeight below Top on that side to the opposite Bottom corner.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim outline As Generic.List(Of Geometry.PointF)

            Dim zone As HorizontalOrientations = componentInfo.HorizontalOrientation
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim shape As VerticalOrientations = componentInfo.VerticalOrientation

            ' When Debug.Assert is compiled out, any pair other than Left/Right with Up/Down falls
            ' to the final Else branch.
            Debug.Assert(((zone = HorizontalOrientations.Left OrElse zone = HorizontalOrientations.Right)))
            Debug.Assert(((shape = VerticalOrientations.Up OrElse shape = VerticalOrientations.Down)))

            outline = New Generic.List(Of PointF)()

            'A Rakehead is like a Rectangle except that there is a 45 degree slope on
            'the outside of the component which makes it look like a triangle.
            With Bounds()
                'If it is a up set vertices so that the triangle forms on the top of 
                'the component.  If it is down set the vertices so that the triangle
                'forms on the bottom of the component.
                If zone = HorizontalOrientations.Left AndAlso shape = VerticalOrientations.Down Then
                    ' Example, Left and Down: Bounds from (0,0) to (100,120) with shoulderHeight
                    ' 60 give (0,0), (0,60), (100,120), (100,0), so the slope joins (0,60) to
                    ' (100,120).
                    outline.Add(New PointF(.Left, .Bottom))
                    outline.Add(New PointF(.Left, .Bottom + shoulderHeight))
                    outline.Add(New PointF(.Right, .Top))
                    outline.Add(New PointF(.Right, .Bottom))

                ElseIf zone = HorizontalOrientations.Left AndAlso shape = VerticalOrientations.Up Then
                    outline.Add(New PointF(.Left, .Top - shoulderHeight))
                    outline.Add(New PointF(.Left, .Top))
                    outline.Add(New PointF(.Right, .Top))
                    outline.Add(New PointF(.Right, .Bottom))

                ElseIf zone = HorizontalOrientations.Right AndAlso shape = VerticalOrientations.Down Then
                    outline.Add(New PointF(.Left, .Bottom))
                    outline.Add(New PointF(.Left, .Top))
                    outline.Add(New PointF(.Right, .Bottom + shoulderHeight))
                    outline.Add(New PointF(.Right, .Bottom))

                Else
                    outline.Add(New PointF(.Left, .Bottom))
                    outline.Add(New PointF(.Left, .Top))
                    outline.Add(New PointF(.Right, .Top))
                    outline.Add(New PointF(.Right, .Top - shoulderHeight))
                End If
            End With
            ' CreatePolygon turns the ordered corners into the closed list of curves that Draw
            ' paints and CreateOpenings offsets.
            m_drawingPath = Figure.CreatePolygon(outline)
        End Sub

        ''' <summary>
        ''' The outline is built before the list is created; the subclass constructor calls
        ''' CreateOpenings right after this and needs both.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            CreateOutline(componentInfo)
            m_dloList = New List(Of DrawingElements.Component)
        End Sub
    End Class

    <DrawingType(DrawingTypes.Rakehead1W)>
    Friend NotInheritable Class Rakehead1W : Inherits Rakehead
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rakehead1W

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' A single Center position; CreateOpenings takes its one-lite branch when the info
        ''' collection has one entry.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rakehead1W)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Center})
        End Sub
    End Class

    <DrawingType(DrawingTypes.Rakehead2W)>
    Friend NotInheritable Class Rakehead2W : Inherits Rakehead
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rakehead2W

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Left and Right positions are handed on to CreatePolygonLites to split the sloped border
        ''' into two lites.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rakehead2W)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Right})
        End Sub
    End Class
End Namespace
