' Nine sealed rectangle drawings each describe a fixed grid of openings of a given width and
' height. Both constructors of every class run the RectWxH base constructor first and then the
' private Initialize, so the grid is laid out only after the base is built from the same component
' info. Initialize asserts in debug builds that the component info carries the class's drawing
' type. It then fills a two-dimensional array of DLO positions indexed (row, column) and hands it
' to the inherited CreateOpenings. Row 0 holds the Bottom or Lower names, the last row the Top or
' Upper names, and column 0 the Left names.
Imports System.Diagnostics

Namespace Drawings

  ''' <summary>
  ''' The attribute value matches thisDrawingType, which Initialize asserts against, so the two must
  ''' be changed together when a class is copied for a new grid size.
  ''' </summary>
  <DrawingType(DrawingTypes.Rect3W3H)>
  Friend NotInheritable Class Rect3W3H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W3H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    ''' <summary>
    ''' This overload differs only in which base constructor it calls; the grid set up afterwards is
    ''' the same.
    ''' </summary>
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    ''' <summary>
    ''' Debug.Assert is compiled only into debug builds, so the drawing-type check does nothing in
    ''' release builds.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      Const wide As Integer = 3
      Const high As Integer = 3
      ' Array bounds in VB are upper indices, so (high - 1, wide - 1) = (2, 2) gives three rows of
      ' three cells, with the row as the first index.
      Dim dloArray(high - 1, wide - 1) As DLO.DLOPositions

      ' In a three-row grid the outer rows take the Lower and Upper names, not Bottom and Top, and
      ' the middle row uses the plain Left, Center, Right.
      dloArray(0, 0) = DLO.DLOPositions.LowerLeft
      dloArray(0, 1) = DLO.DLOPositions.Bottom
      dloArray(0, 2) = DLO.DLOPositions.LowerRight

      dloArray(1, 0) = DLO.DLOPositions.Left
      dloArray(1, 1) = DLO.DLOPositions.Center
      dloArray(1, 2) = DLO.DLOPositions.Right

      dloArray(2, 0) = DLO.DLOPositions.UpperLeft
      dloArray(2, 1) = DLO.DLOPositions.Top
      dloArray(2, 2) = DLO.DLOPositions.UpperRight

      ' All nine cells have been assigned a position by this point, so no element is left at the
      ' enum's default when the array is passed on.
      CreateOpenings(dloArray, componentInfo, Nothing)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect3W4H)>
  Friend NotInheritable Class Rect3W4H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W4H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      Const wide As Integer = 3
      Const high As Integer = 4
      ' Upper bounds (3, 2) give four rows of three columns, twelve cells.
      Dim dloArray(high - 1, wide - 1) As DLO.DLOPositions

      ' With four rows the outer rows switch to Bottom and Top names and the two inner rows take
      ' Lower and Upper, unlike the three-row layout of Rect3W3H.
      dloArray(0, 0) = DLO.DLOPositions.BottomLeft
      dloArray(0, 1) = DLO.DLOPositions.Bottom
      dloArray(0, 2) = DLO.DLOPositions.BottomRight

      dloArray(1, 0) = DLO.DLOPositions.LowerLeft
      ' The middle column of an inner row carries the row prefix (LowerCenter, UpperCenter), while
      ' the outer rows use the plain Bottom and Top.
      dloArray(1, 1) = DLO.DLOPositions.LowerCenter
      dloArray(1, 2) = DLO.DLOPositions.LowerRight

      dloArray(2, 0) = DLO.DLOPositions.UpperLeft
      dloArray(2, 1) = DLO.DLOPositions.UpperCenter
      dloArray(2, 2) = DLO.DLOPositions.UpperRight

      dloArray(3, 0) = DLO.DLOPositions.TopLeft
      dloArray(3, 1) = DLO.DLOPositions.Top
      dloArray(3, 2) = DLO.DLOPositions.TopRight

      CreateOpenings(dloArray, componentInfo, Nothing)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect4W1H)>
  Friend NotInheritable Class Rect4W1H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect4W1H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      Const wide As Integer = 4
      Const high As Integer = 1
      ' Upper bounds (0, 3) make a single row of four cells.
      Dim dloArray(high - 1, wide - 1) As DLO.DLOPositions

      ' A single row uses unprefixed horizontal names; an even width has no Center cell, so the
      ' two middle columns are CenterLeft and CenterRight.
      dloArray(0, 0) = DLO.DLOPositions.Left
      dloArray(0, 1) = DLO.DLOPositions.CenterLeft
      dloArray(0, 2) = DLO.DLOPositions.CenterRight
      dloArray(0, 3) = DLO.DLOPositions.Right

      CreateOpenings(dloArray, componentInfo, Nothing)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect4W2H)>
  Friend NotInheritable Class Rect4W2H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect4W2H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      Const wide As Integer = 4
      Const high As Integer = 2
      Dim dloArray(high - 1, wide - 1) As DLO.DLOPositions

      ' Two rows put the Lower and Upper prefixes on the same four column names that Rect4W1H
      ' uses.
      dloArray(0, 0) = DLO.DLOPositions.LowerLeft
      dloArray(0, 1) = DLO.DLOPositions.LowerCenterLeft
      dloArray(0, 2) = DLO.DLOPositions.LowerCenterRight
      dloArray(0, 3) = DLO.DLOPositions.LowerRight

      dloArray(1, 0) = DLO.DLOPositions.UpperLeft
      dloArray(1, 1) = DLO.DLOPositions.UpperCenterLeft
      dloArray(1, 2) = DLO.DLOPositions.UpperCenterRight
      dloArray(1, 3) = DLO.DLOPositions.UpperRight

      CreateOpenings(dloArray, componentInfo, Nothing)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect4W3H)>
  Friend NotInheritable Class Rect4W3H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect4W3H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      Const wide As Integer = 4
      Const high As Integer = 3
      Dim dloArray(high - 1, wide - 1) As DLO.DLOPositions

      ' In three rows of four, the middle row keeps the unprefixed names of Rect4W1H, which is how
      ' Rect3W3H treats its middle row.
      dloArray(0, 0) = DLO.DLOPositions.LowerLeft
      dloArray(0, 1) = DLO.DLOPositions.LowerCenterLeft
      dloArray(0, 2) = DLO.DLOPositions.LowerCenterRight
      dloArray(0, 3) = DLO.DLOPositions.LowerRight

      dloArray(1, 0) = DLO.DLOPositions.Left
      dloArray(1, 1) = DLO.DLOPositions.CenterLeft
      dloArray(1, 2) = DLO.DLOPositions.CenterRight
      dloArray(1, 3) = DLO.DLOPositions.Right

      dloArray(2, 0) = DLO.DLOPositions.UpperLeft
      dloArray(2, 1) = DLO.DLOPositions.UpperCenterLeft
      dloArray(2, 2) = DLO.DLOPositions.UpperCenterRight
      dloArray(2, 3) = DLO.DLOPositions.UpperRight

      CreateOpenings(dloArray, componentInfo, Nothing)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect4W4H)>
  Friend NotInheritable Class Rect4W4H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect4W4H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      Const wide As Integer = 4
      Const high As Integer = 4
      ' Upper bounds (3, 3) give a four-by-four grid of sixteen cells, the largest grid in this
      ' file.
      Dim dloArray(high - 1, wide - 1) As DLO.DLOPositions

      ' The Bottom, Lower, Upper and Top prefixes run from row 0 to row 3, and each is combined
      ' with the four-column names.
      dloArray(0, 0) = DLO.DLOPositions.BottomLeft
      dloArray(0, 1) = DLO.DLOPositions.BottomCenterLeft
      dloArray(0, 2) = DLO.DLOPositions.BottomCenterRight
      dloArray(0, 3) = DLO.DLOPositions.BottomRight

      dloArray(1, 0) = DLO.DLOPositions.LowerLeft
      dloArray(1, 1) = DLO.DLOPositions.LowerCenterLeft
      dloArray(1, 2) = DLO.DLOPositions.LowerCenterRight
      dloArray(1, 3) = DLO.DLOPositions.LowerRight

      dloArray(2, 0) = DLO.DLOPositions.UpperLeft
      dloArray(2, 1) = DLO.DLOPositions.UpperCenterLeft
      dloArray(2, 2) = DLO.DLOPositions.UpperCenterRight
      dloArray(2, 3) = DLO.DLOPositions.UpperRight

      dloArray(3, 0) = DLO.DLOPositions.TopLeft
      dloArray(3, 1) = DLO.DLOPositions.TopCenterLeft
      dloArray(3, 2) = DLO.DLOPositions.TopCenterRight
      dloArray(3, 3) = DLO.DLOPositions.TopRight

      CreateOpenings(dloArray, componentInfo, Nothing)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect5W1H)>
  Friend NotInheritable Class Rect5W1H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect5W1H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      Const wide As Integer = 5
      Const high As Integer = 1
      Dim dloArray(high - 1, wide - 1) As DLO.DLOPositions

      ' An odd width of five places Center between CenterLeft and CenterRight at index 2.
      dloArray(0, 0) = DLO.DLOPositions.Left
      dloArray(0, 1) = DLO.DLOPositions.CenterLeft
      dloArray(0, 2) = DLO.DLOPositions.Center
      dloArray(0, 3) = DLO.DLOPositions.CenterRight
      dloArray(0, 4) = DLO.DLOPositions.Right

      CreateOpenings(dloArray, componentInfo, Nothing)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect6W1H)>
  Friend NotInheritable Class Rect6W1H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect6W1H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      Const wide As Integer = 6
      Const high As Integer = 1
      Dim dloArray(high - 1, wide - 1) As DLO.DLOPositions

      ' Six columns split each half in two: the inner cells of the left half are LeftCenterLeft
      ' and LeftCenterRight, and those of the right half are RightCenterLeft and RightCenterRight.
      dloArray(0, 0) = DLO.DLOPositions.Left
      dloArray(0, 1) = DLO.DLOPositions.LeftCenterLeft
      dloArray(0, 2) = DLO.DLOPositions.LeftCenterRight
      dloArray(0, 3) = DLO.DLOPositions.RightCenterLeft
      dloArray(0, 4) = DLO.DLOPositions.RightCenterRight
      dloArray(0, 5) = DLO.DLOPositions.Right

      CreateOpenings(dloArray, componentInfo, Nothing)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect7W1H)>
  Friend NotInheritable Class Rect7W1H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect7W1H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      Const wide As Integer = 7
      Const high As Integer = 1
      Dim dloArray(high - 1, wide - 1) As DLO.DLOPositions

      ' The seven-column names are the six-column names with Center inserted at index 3, the
      ' middle of indices 0 to 6.
      dloArray(0, 0) = DLO.DLOPositions.Left
      dloArray(0, 1) = DLO.DLOPositions.LeftCenterLeft
      dloArray(0, 2) = DLO.DLOPositions.LeftCenterRight
      dloArray(0, 3) = DLO.DLOPositions.Center
      dloArray(0, 4) = DLO.DLOPositions.RightCenterLeft
      dloArray(0, 5) = DLO.DLOPositions.RightCenterRight
      dloArray(0, 6) = DLO.DLOPositions.Right

      CreateOpenings(dloArray, componentInfo, Nothing)
    End Sub
  End Class

End Namespace
