' Builds and draws right-triangle drawings whose glazed openings (DLOs) sit inside a framing
' border of constant width. The abstract base lays out the triangle from the component bounds and
' orientation, keeps the outline curves and a list of lite components, and draws the lites first
' and the outline after them. Each sealed subclass only chooses which DLO positions it requests.
' Construction order matters: the base constructor builds the outline and an empty lite list, and
' only then does the subclass constructor call CreateOpenings, which reads both.
Option Strict On
Option Explicit On

Imports System.Diagnostics

Imports EltaVex.Drawing.DLO

Namespace Drawings

   ''' <summary>
   ''' Represents a right triangle.
   ''' </summary>
   Friend MustInherit Class TriangleRight
      Inherits DrawingElements.Component


#Region "Field"

      ''' <summary>
      ''' Lite components created by CreateOpenings; it starts empty in Initialize and is drawn
      ''' before the outline in Draw.
      ''' </summary>
      Private _dloList As System.Collections.Generic.List(Of DrawingElements.Component)
      ''' <summary>
      ''' Closed triangle polygon set by CreateOutline; it is both the outline drawn last and the
      ''' input from which CreateOpenings builds the inner border.
      ''' </summary>
      Private _drawingPath As System.Collections.Generic.List( _
                              Of Geometry.Curve)

#End Region

#Region "Constructor"

      ''' <summary>
      ''' The base setup runs after the component constructor, so Bounds is already set when
      ''' CreateOutline reads it.
      ''' </summary>
      Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(componentInfo)

         Me.Initialize(componentInfo)

      End Sub


      ''' <summary>
      ''' The outline is still built from Bounds as the component constructor sets it from this
      ''' position.
      ''' </summary>
      Protected Sub New( _
            ByVal x As Double, ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(x, y, componentInfo)

         Me.Initialize(componentInfo)

      End Sub

#End Region

#Region "Methods"

      ''' <param name="Surface">represents a generic drawing surface.</param>
      Public Overrides Sub Draw(ByVal Surface As IDraw)

         ' --- set drawing extents if top level component ---
         If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Me.Bounds)

         ' --- draw the DLOs ---
         For Each dlo As DrawingElements.Component In Me._dloList
            ' The lites come first, so the outline curves are drawn after them.
            dlo.Draw(Surface)
         Next

         ' --- draw the outline of the drawing ---
         For Each curve As EltaVex.Drawing.Geometry.Curve In Me._drawingPath

            curve.Draw(Surface)

         Next

      End Sub


      ''' <summary>
      ''' Each subclass Initialize calls this after the base Initialize has filled _drawingPath and
      ''' _dloList; both fields are Nothing until then. A second call appends to the same list in
      ''' the single-lite branch.
      ''' </summary>
      Protected Sub CreateOpenings( _
                 ByVal componentInfo As DrawingElementInfo.ComponentInfo, _
                 ByVal dloPositions() As DLO.DLOPositions)

         ' --- create shape to draw ---
         Dim framingWidth As Double = componentInfo.FramingWidth

         ' The centroid of a triangle always lies inside it, so it serves as the inner reference
         ' point when the border builder offsets the outline inward.
         Dim triangleInnerBound As EltaVex.Drawing.Geometry.PointF = _
                   EltaVex.Drawing.Geometry.Figure.GetTriangleCentroid(Me._drawingPath)

         ' This check runs only in debug builds; a release build passes an empty point on to the
         ' border builder.
         Debug.Assert(Not triangleInnerBound.IsEmpty)

         ' This is the inner outline, framingWidth in from the triangle edges; every lite is cut
         ' from it.
         Dim shape As System.Collections.Generic.List(Of Geometry.Curve) = _
                                 EltaVex.Drawing.Geometry.Figure. _
                                 CreateConstantWidthBorder(Me._drawingPath, _
                                                          triangleInnerBound, framingWidth)

         ' --- create DLOs and add them to the list ---
         If componentInfo.DLOInfoCollection.Count > 1 Then
            ' With several DLO infos, the decorator divides the inner shape into lites at the
            ' requested positions and adds them to _dloList.
            Decorators.Decorator.CreatePolygonLites(Me._dloList, shape, componentInfo, dloPositions)
         Else
            '  --- handle simple case where there is one full size lite that does not 
            '      touch the framing ---
            Dim dloInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection( _
                                                               DLO.DLOPositions.Center)

            ' Single lite: its box is Bounds inflated by the negative framing width, and its info
            ' is read from the Center entry. The dloPositions argument is not used in this branch.
            Me._dloList.Add( _
               DrawingElement.CreateDLO(DLOTypes.Polygon, _
                  EltaVex.Drawing.Geometry.RectangleF.Inflate(Me.Bounds, -framingWidth, -framingWidth), _
                  shape, dloInfo))
         End If

      End Sub


      ''' <summary>
      ''' Picks the corner that holds the right angle from the two orientations and lists three
      ''' corners of Bounds. For example, with Left 0, Top 0, Right 100 and Bottom 80, Right plus
      ''' Down gives (0,80), (100,0), (100,80), which puts the right angle at the Right-Bottom
      ''' corner.
      ''' </summary>
      Private Sub CreateOutline(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         ' --- precodition ---
         Dim orientation As HorizontalOrientations = componentInfo.HorizontalOrientation
         Dim verticalPosition As VerticalOrientations = componentInfo.VerticalOrientation

         Debug.Assert(orientation = HorizontalOrientations.Left OrElse _
                      orientation = HorizontalOrientations.Right)

         ' These asserts vanish in release builds. There, any other combination falls through to
         ' the final Else and gets the Left-Up triangle.
         Debug.Assert(verticalPosition = VerticalOrientations.Up OrElse _
                      verticalPosition = VerticalOrientations.Down)

         ' --- build the tirangle based on orientation and vertical orientation ---
         Dim vertices As New System.Collections.Generic.List(Of Geometry.PointF)

         ' Right-Down puts the right angle at Right-Bottom, with the hypotenuse from Left-Bottom
         ' to Right-Top.
         If orientation = HorizontalOrientations.Right AndAlso _
               verticalPosition = VerticalOrientations.Down Then

            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Left, Me.Bounds.Bottom))

            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Right, Me.Bounds.Top))

            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Right, Me.Bounds.Bottom))
         ElseIf orientation = HorizontalOrientations.Right AndAlso _
                verticalPosition = VerticalOrientations.Up Then

            ' Right-Up puts the right angle at Right-Top, with the hypotenuse from Left-Top to
            ' Right-Bottom.
            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Left, Me.Bounds.Top))

            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Right, Me.Bounds.Top))

            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Right, Me.Bounds.Bottom))

         ElseIf orientation = HorizontalOrientations.Left AndAlso _
                verticalPosition = VerticalOrientations.Down Then

            ' Left-Down puts the right angle at Left-Bottom, with the hypotenuse from Left-Top to
            ' Right-Bottom.
            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Left, Me.Bounds.Bottom))

            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Left, Me.Bounds.Top))

            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Right, Me.Bounds.Bottom))
         Else
            ' --- HorizontalOrientations.Left AndAlso _ 
            '     VerticalOrientations.Up ---

            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Left, Me.Bounds.Bottom))

            ' The Left-Up fallback puts the right angle at Left-Top, with the hypotenuse from
            ' Left-Bottom to Right-Top.
            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Left, Me.Bounds.Top))

            vertices.Add(New EltaVex.Drawing.Geometry.PointF( _
                             Me.Bounds.Right, Me.Bounds.Top))

         End If

         ' --- set drawing path ---
         Me._drawingPath = EltaVex.Drawing.Geometry.Figure.CreatePolygon(vertices)

      End Sub


      ''' <summary>
      ''' This method is private to the base, so the subclass methods of the same name do not
      ''' replace it. Each constructor level runs its own Initialize in turn, base first.
      ''' </summary>
      Private Sub Initialize( _
                     ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         ' --- create the  base shape of the drawing---
         CreateOutline(componentInfo)

         ' The list is created empty here; the lites are added afterward by the subclass call to
         ' CreateOpenings.
         Me._dloList = _
               New System.Collections.Generic.List(Of DrawingElements.Component)

      End Sub

#End Region

   End Class


   ''' <summary>
   ''' Represenst a right triangle.
   ''' </summary>
   <DrawingType(DrawingTypes.TriangleRight1W)>
   Friend NotInheritable Class TriangleRight1W
      Inherits TriangleRight


#Region "Fields"

      Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleRight1W

#End Region

#Region "Constructors"

      ''' <summary>
      ''' By the time this class's Initialize runs, the base constructor has already built the
      ''' outline and the empty lite list.
      ''' </summary>
      Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(componentInfo)

         Me.Initialize(componentInfo)

      End Sub


      Public Sub New( _
            ByVal x As Double, ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(x, y, componentInfo)

         Me.Initialize(componentInfo)

      End Sub

#End Region

#Region "Methods"


      ''' <summary>
      ''' Requests one Center lite. With a single DLO info, CreateOpenings takes the full-size
      ''' branch; with more, it passes this one-element list to the decorator.
      ''' </summary>
      Private Sub Initialize( _
                     ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         ' --- precondition ---
         Debug.Assert(componentInfo.DrawingType = DrawingTypes.TriangleRight1W)

         ' --- create openings ---
         MyBase.CreateOpenings(componentInfo, _
             New DLO.DLOPositions() {DLO.DLOPositions.Center})

      End Sub

#End Region

   End Class


   ''' <summary>
   ''' Represenst a right triangle.
   ''' </summary>
   <DrawingType(DrawingTypes.TriangleRight2W)>
   Friend NotInheritable Class TriangleRight2W
      Inherits TriangleRight


#Region "Fields"

      Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleRight2W

#End Region

#Region "Constructor"

      Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(componentInfo)

         Me.Initialize(componentInfo)

      End Sub


      Public Sub New( _
            ByVal x As Double, ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(x, y, componentInfo)

         Me.Initialize(componentInfo)

      End Sub

#End Region

#Region "Methods - Private"

      ''' <summary>
      ''' Requests Left and Right lites, which the decorator splits from the inner shape when more
      ''' than one DLO info is given.
      ''' </summary>
      Private Sub Initialize( _
                     ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         ' --- precondition ---
         Debug.Assert(componentInfo.DrawingType = DrawingTypes.TriangleRight2W)

         ' --- create openings ---
         MyBase.CreateOpenings(componentInfo, _
             New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Right})

      End Sub

#End Region

   End Class


   ''' <summary>
   ''' Represenst a right triangle.
   ''' </summary>
   <DrawingType(DrawingTypes.TriangleRight3W)>
   Friend NotInheritable Class TriangleRight3W
      Inherits TriangleRight


#Region "Fields"

      Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleRight3W

#End Region

#Region "Constructor"

      Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(componentInfo)

         Me.Initialize(componentInfo)

      End Sub


      Public Sub New( _
            ByVal x As Double, ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(x, y, componentInfo)

         Me.Initialize(componentInfo)

      End Sub

#End Region

#Region "Methods -- Private"

      ''' <summary>
      ''' Requests three positions: Left, Center and Right. The Center entry is also the one the
      ''' single-lite branch reads.
      ''' </summary>
      Private Sub Initialize( _
                     ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         ' --- precondition ---
         Debug.Assert(componentInfo.DrawingType = DrawingTypes.TriangleRight3W)

         ' --- create openings ---
         MyBase.CreateOpenings(componentInfo, _
               New DLO.DLOPositions() {DLO.DLOPositions.Left, _
                                       DLO.DLOPositions.Center, _
                                       DLO.DLOPositions.Right})

      End Sub

#End Region

   End Class


   ''' <summary>
   ''' Represenst a right triangle.
   ''' </summary>
   <DrawingType(DrawingTypes.TriangleRight4W)>
   Friend NotInheritable Class TriangleRight4W
      Inherits TriangleRight


#Region "Fields"

      Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleRight4W

#End Region

#Region "Constructor"

      Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(componentInfo)

         Me.Initialize(componentInfo)

      End Sub


      Public Sub New( _
            ByVal x As Double, ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         MyBase.New(x, y, componentInfo)

         Me.Initialize(componentInfo)

      End Sub

#End Region

#Region "Methods -- Private"

      ''' <summary>
      ''' Requests four positions across the triangle; CreateOpenings passes them to the decorator
      ''' only when the info holds more than one DLO.
      ''' </summary>
      Private Sub Initialize( _
                     ByVal componentInfo As DrawingElementInfo.ComponentInfo)

         ' --- precondition ---
         Debug.Assert(componentInfo.DrawingType = DrawingTypes.TriangleRight4W)

         ' --- create openings ---
         MyBase.CreateOpenings(componentInfo, _
               New DLO.DLOPositions() {DLO.DLOPositions.Left, _
                                       DLO.DLOPositions.CenterLeft, _
                                       DLO.DLOPositions.CenterRight, _
                                       DLO.DLOPositions.Right})

      End Sub

#End Region

   End Class

End Namespace
