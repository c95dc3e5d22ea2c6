' Builds rectangular frame drawings split into a grid of DLO components. Each sealed Rect class
' fills a (row, column) grid of DLO positions, with row 0 at the bottom, and passes it to
' RectWxH.CreateOpenings. CreateOpenings sizes each cell from its DLO info and the framing and
' mullion widths, adds optional midrail pairs, and records transom y values. Draw then renders the
' DLO components, the outer and inner frame rectangles, and two lines per transom. Rect4W2H1H1H2H
' derives directly from Component and places its six DLOs by hand instead of through the grid.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings

  ''' <summary>
  ''' Single-cell layout: one Center DLO filling the frame inside one framing width on every side.
  ''' </summary>
  <DrawingType(DrawingTypes.Rect1W1H)> _
  Friend NotInheritable Class Rect1W1H
    Inherits RectWxH

    ''' <summary>
    ''' Checked against the incoming component info, so each class is built only for the drawing
    ''' type its attribute declares. The check is a Debug.Assert, so release builds do not enforce
    ''' it.
    ''' </summary>
    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect1W1H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      ' Runs after the base constructor has set m_framingWidth and created m_dloList, which
      ' CreateOpenings reads and appends to.
      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' A 1x1 grid takes no mullion width in CreateOpenings, so the cell loses two framing widths
      ' in each direction.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(0, 0) {}
      dloPositions(0, 0) = DLO.DLOPositions.Center
      CreateOpenings(dloPositions, componentInfo)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect1W2H)> _
  Friend NotInheritable Class Rect1W2H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect1W2H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' Two rows by one column. The midrail array matches the grid, with a third dimension of 2
      ' holding the lower and upper position for each cell.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(1, 0) {}
      Dim midrailDLOPositions(,,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(1, 0, 1) {}

      dloPositions(0, 0) = DLO.DLOPositions.Bottom
      dloPositions(1, 0) = DLO.DLOPositions.Top

      ' The bottom cell can be split into LowerCenter and UpperCenter. The top cell's pair is
      ' None, so CreateMidRailDLO adds DLOs there only if the collection holds an entry under
      ' None.
      midrailDLOPositions(0, 0, 0) = DLO.DLOPositions.LowerCenter
      midrailDLOPositions(0, 0, 1) = DLO.DLOPositions.UpperCenter
      midrailDLOPositions(1, 0, 0) = DLO.DLOPositions.None
      midrailDLOPositions(1, 0, 1) = DLO.DLOPositions.None
      CreateOpenings(dloPositions, componentInfo, midrailDLOPositions)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect1W3H)> _
  Friend NotInheritable Class Rect1W3H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect1W3H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' In three rows, the Bottom and Top cells each lose half a mullion plus one framing width of
      ' height, and the Center cell loses a full mullion width.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(2, 0) {}
      dloPositions(0, 0) = DLO.DLOPositions.Bottom
      dloPositions(1, 0) = DLO.DLOPositions.Center
      dloPositions(2, 0) = DLO.DLOPositions.Top
      CreateOpenings(dloPositions, componentInfo)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect1W4H)> _
  Friend NotInheritable Class Rect1W4H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect1W4H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' Four rows with no midrails. The two interior rows use LowerCenter and UpperCenter and each
      ' give up a whole mullion width.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(3, 0) {}
      dloPositions(0, 0) = DLO.DLOPositions.Bottom
      dloPositions(1, 0) = DLO.DLOPositions.LowerCenter
      dloPositions(2, 0) = DLO.DLOPositions.UpperCenter
      dloPositions(3, 0) = DLO.DLOPositions.Top
      CreateOpenings(dloPositions, componentInfo)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect2W1H)> _
  Friend NotInheritable Class Rect2W1H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2W1H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' One row and two columns, with Left at column index 0 and Right at 1.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(0, 1) {}
      Dim midrailDLOPositions(,,) As EltaVex.Drawing.DLO.DLOPositions = Nothing

      dloPositions(0, 0) = DLO.DLOPositions.Left
      dloPositions(0, 1) = DLO.DLOPositions.Right

      ' If the collection holds LowerCenterRight, the right column's midrail pair uses the
      ' CenterRight names and the left column uses LowerLeft/UpperLeft. Otherwise the left column
      ' takes the CenterLeft pair and the right column takes LowerRight/UpperRight.
      If componentInfo.DLOInfoCollection.ContainsKey(DLO.DLOPositions.LowerCenterRight) Then
        midrailDLOPositions = New EltaVex.Drawing.DLO.DLOPositions(0, 1, 1) {}

        midrailDLOPositions(0, 0, 0) = DLO.DLOPositions.LowerLeft
        midrailDLOPositions(0, 0, 1) = DLO.DLOPositions.UpperLeft
        midrailDLOPositions(0, 1, 0) = DLO.DLOPositions.LowerCenterRight
        midrailDLOPositions(0, 1, 1) = DLO.DLOPositions.UpperCenterRight
      Else
        midrailDLOPositions = New EltaVex.Drawing.DLO.DLOPositions(0, 1, 1) {}

        midrailDLOPositions(0, 0, 0) = DLO.DLOPositions.LowerCenterLeft
        midrailDLOPositions(0, 0, 1) = DLO.DLOPositions.UpperCenterLeft
        midrailDLOPositions(0, 1, 0) = DLO.DLOPositions.LowerRight
        midrailDLOPositions(0, 1, 1) = DLO.DLOPositions.UpperRight
      End If
      CreateOpenings(dloPositions, componentInfo, midrailDLOPositions)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect2W2H)> _
  Friend NotInheritable Class Rect2W2H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2W2H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' Row 0 holds the Lower pair and row 1 the Upper pair. Each row's height comes from its left
      ' cell's DLO info, so both cells in a row share it.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(1, 1) {}
      dloPositions(0, 0) = DLO.DLOPositions.LowerLeft
      dloPositions(0, 1) = DLO.DLOPositions.LowerRight
      dloPositions(1, 0) = DLO.DLOPositions.UpperLeft
      dloPositions(1, 1) = DLO.DLOPositions.UpperRight
      CreateOpenings(dloPositions, componentInfo)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect2W3H)> _
  Friend NotInheritable Class Rect2W3H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2W3H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' Three rows by two columns, from the bottom up: Lower, plain Left/Right, then Upper, with
      ' no midrails.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(2, 1) {}
      dloPositions(0, 0) = DLO.DLOPositions.LowerLeft
      dloPositions(0, 1) = DLO.DLOPositions.LowerRight
      dloPositions(1, 0) = DLO.DLOPositions.Left
      dloPositions(1, 1) = DLO.DLOPositions.Right
      dloPositions(2, 0) = DLO.DLOPositions.UpperLeft
      dloPositions(2, 1) = DLO.DLOPositions.UpperRight
      CreateOpenings(dloPositions, componentInfo)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect2W4H)> _
  Friend NotInheritable Class Rect2W4H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2W4H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' Four rows from Bottom to Top across Left and Right columns; CreateOpenings expects DLO
      ' info for all eight positions.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(3, 1) {}
      dloPositions(0, 0) = DLO.DLOPositions.BottomLeft
      dloPositions(0, 1) = DLO.DLOPositions.BottomRight
      dloPositions(1, 0) = DLO.DLOPositions.LowerLeft
      dloPositions(1, 1) = DLO.DLOPositions.LowerRight
      dloPositions(2, 0) = DLO.DLOPositions.UpperLeft
      dloPositions(2, 1) = DLO.DLOPositions.UpperRight
      dloPositions(3, 0) = DLO.DLOPositions.TopLeft
      dloPositions(3, 1) = DLO.DLOPositions.TopRight
      CreateOpenings(dloPositions, componentInfo)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect3W1H)> _
  Friend NotInheritable Class Rect3W1H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W1H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' One row of three columns with a midrail pair per column. The midrail array's first
      ' dimension is 0 to 0 to match the single row.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(0, 2) {}
      Dim midrailDLOPositions(,,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(0, 2, 1) {}

      dloPositions(0, 0) = DLO.DLOPositions.Left
      dloPositions(0, 1) = DLO.DLOPositions.Center
      dloPositions(0, 2) = DLO.DLOPositions.Right

      ' Each column has its own Lower/Upper pair, so a column is split only when its own pair is
      ' in the collection. All splits use the same midrail position and height.
      midrailDLOPositions(0, 0, 0) = DLO.DLOPositions.LowerLeft
      midrailDLOPositions(0, 0, 1) = DLO.DLOPositions.UpperLeft
      midrailDLOPositions(0, 1, 0) = DLO.DLOPositions.LowerCenter
      midrailDLOPositions(0, 1, 1) = DLO.DLOPositions.UpperCenter
      midrailDLOPositions(0, 2, 0) = DLO.DLOPositions.LowerRight
      midrailDLOPositions(0, 2, 1) = DLO.DLOPositions.UpperRight

      CreateOpenings(dloPositions, componentInfo, midrailDLOPositions)
    End Sub
  End Class

  <DrawingType(DrawingTypes.Rect3W2H)> _
  Friend NotInheritable Class Rect3W2H
    Inherits RectWxH

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W2H

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' Two rows of three columns. The middle column uses Bottom and Top, while the sides use the
      ' Lower and Upper Left/Right positions.
      Dim dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions = New EltaVex.Drawing.DLO.DLOPositions(1, 2) {}
      dloPositions(0, 0) = DLO.DLOPositions.LowerLeft
      dloPositions(0, 1) = DLO.DLOPositions.Bottom
      dloPositions(0, 2) = DLO.DLOPositions.LowerRight
      dloPositions(1, 0) = DLO.DLOPositions.UpperLeft
      dloPositions(1, 1) = DLO.DLOPositions.Top
      dloPositions(1, 2) = DLO.DLOPositions.UpperRight
      CreateOpenings(dloPositions, componentInfo)
    End Sub
  End Class

  ''' <summary>
  ''' Shared base for the grid layouts. Subclasses pass a position grid to CreateOpenings from their
  ''' own Initialize, and this class keeps the resulting DLO components and transom coordinates that
  ''' Draw uses.
  ''' </summary>
  Public MustInherit Class RectWxH
    Inherits EltaVex.Drawing.DrawingElements.Component

    ''' <summary>
    ''' Holds the grid DLOs, with any midrail DLOs for a cell right after it, in creation order;
    ''' Draw renders them in this order before the framing lines.
    ''' </summary>
    Protected m_dloList As List(Of Component)
    ''' <summary>
    ''' Copied from the component info at construction. CreateOpenings and Draw both inset by it.
    ''' </summary>
    Protected m_framingWidth As Double

    ''' <summary>
    ''' Parallel arrays with one entry per boundary between adjacent rows, so their length is the
    ''' row count minus one. They stay Nothing for single-row layouts, which makes Draw skip the
    ''' transoms.
    ''' </summary>
    Private m_transomBottom() As Double
    Private m_transomTop() As Double

    Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    ''' <summary>
    ''' Children are drawn first and the frame outlines after them. Drawing extents are set from
    ''' Bounds only when this is not a mull component.
    ''' </summary>
    Public Overrides Sub Draw(ByVal surface As IDraw)
      Dim component As Component
      Dim iIndex As Integer

      ' Set drawing extents to accommodate framing and mullions in this assembly.
      If (Not Me.IsMullComponent) Then
        surface.SetDrawingExtents(Me.Bounds)
      End If

      For Each component In m_dloList
        component.Draw(surface)
      Next

      '
      ' Now draw framing.
      '

      'draw outer bounds
      surface.DrawRectangle(Me.Bounds)

      'draw inner bounds
      surface.DrawRectangle(RectangleF.Inflate(Me.Bounds, -m_framingWidth, -m_framingWidth))

      '
      ' Transom.
      '
      If (Not m_transomBottom Is Nothing) Then
        ' Each transom is drawn as two horizontal lines across the inner width, one at its bottom
        ' and one at its top. CreateOpenings sizes m_transomTop together with m_transomBottom, so
        ' indexing it here stays in range.
        For iIndex = 0 To m_transomBottom.Length - 1
          surface.DrawLine(Me.Bounds.Left + m_framingWidth, m_transomBottom(iIndex), Me.Bounds.Right - m_framingWidth, m_transomBottom(iIndex))
          surface.DrawLine(Me.Bounds.Left + m_framingWidth, m_transomTop(iIndex), Me.Bounds.Right - m_framingWidth, m_transomTop(iIndex))
        Next
      End If
    End Sub
    ''' <summary>
    ''' midRailDLOPositions, when given, must share the grid's first two dimensions and add a last
    ''' dimension of 2 holding the lower then upper position. Cells are placed left to right within
    ''' each row, rows bottom to top, each shrunk by the framing and mullion widths that border it.
    ''' </summary>
    Protected Sub CreateOpenings(ByVal dloPositions(,) As EltaVex.Drawing.DLO.DLOPositions, ByVal componentInfo As DrawingElementInfo.ComponentInfo, Optional ByVal midRailDLOPositions(,,) As EltaVex.Drawing.DLO.DLOPositions = Nothing)
      Dim iColumnCount As Integer = dloPositions.GetLength(1)
      Dim iRowCount As Integer = dloPositions.GetLength(0)
      Dim dloInfo(,) As DrawingElementInfo.DLOInfo
      Dim mullionWidthHorz As Double = 0
      Dim mullionWidthVert As Double = 0
      Dim bLastColumn As Boolean
      Dim x, y As Double
      Dim i As Integer
      Dim colWidth As Double
      Dim rowHeight As Double
      Dim rect As RectangleF
      Dim iRow, iColumn As Integer

      ' A single cell has no mullions. Otherwise the horizontal mullion width is always taken, and
      ' a vertical width is set only when there is more than one column.
      If iRowCount > 1 OrElse iColumnCount > 1 Then
        mullionWidthHorz = componentInfo.MullionWidth
        If iColumnCount > 1 Then
          ' When bit 0 of DrawingOptions is clear, vertical mullions take the horizontal width;
          ' when it is set they are zero, so columns abut and edge columns lose only the framing
          ' width. For two 30-wide columns with framing 2 and mullion 1, bit clear gives widths
          ' 27.5 with the second column at Left+30.5, and bit set gives widths 28 with it at
          ' Left+30.
          bLastColumn = ((CInt(componentInfo.DrawingOptions) And 1) = 0)
          If bLastColumn Then
            mullionWidthVert = mullionWidthHorz
          Else
            mullionWidthVert = 0
          End If
        End If
      End If

      '
      ' Create list of DLO's.
      '
      ReDim dloInfo(iRowCount - 1, iColumnCount - 1)

      ' Expects the collection to hold DLO info for every position in the grid.
      For iRow = 0 To iRowCount - 1
        For iColumn = 0 To iColumnCount - 1
          dloInfo(iRow, iColumn) = componentInfo.DLOInfoCollection(dloPositions(iRow, iColumn))
        Next
      Next


      ' Position the first DLO.
      y = Me.Bounds.Bottom + m_framingWidth

      For iRow = 0 To iRowCount - 1
        x = Me.Bounds.Left + m_framingWidth

        '
        ' Compute row height.
        '
        rowHeight = dloInfo(iRow, 0).OpeningHeight
        ' Row height comes from the row's first cell only. An edge row loses half a mullion and
        ' one framing width, and an interior row a full mullion. For opening heights 20, 10, 20
        ' with framing 2 and mullion 1, the heights are 17.5, 9 and 17.5, starting at Bottom+2,
        ' Bottom+20.5 and Bottom+30.5 and ending at Bottom+48.
        If (iRowCount = 1) Then
          rowHeight -= 2 * m_framingWidth
        ElseIf iRow = 0 OrElse iRow = iRowCount - 1 Then
          rowHeight -= 0.5 * mullionWidthHorz + m_framingWidth
        Else
          rowHeight -= mullionWidthHorz
        End If

        For iColumn = 0 To iColumnCount - 1
          '
          ' Compute column width.
          '
          colWidth = dloInfo(iRow, iColumn).OpeningWidth
          ' Widths follow the same edge and interior rule per cell, so cells in one column can
          ' differ in width from row to row.
          If iColumnCount = 1 Then
            colWidth -= 2 * m_framingWidth
          ElseIf iColumn = 0 OrElse iColumn = iColumnCount - 1 Then
            colWidth -= 0.5 * mullionWidthVert + m_framingWidth
          Else
            colWidth -= mullionWidthVert
          End If

          rect = New RectangleF(x, y, colWidth, rowHeight)

          ' The cell's own DLO is added before its midrail DLOs, so the list holds both the whole
          ' cell and any split halves.
          m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, rect, dloInfo(iRow, iColumn)))

          ' Create midrail DLO's (if any).
          If Not (midRailDLOPositions Is Nothing) Then
            ' Passes the full cell rectangle; dividing it is left to
            ' DrawingElement.CreateMidrailBounds.
            CreateMidRailDLO(rect, componentInfo, midRailDLOPositions(iRow, iColumn, 0), midRailDLOPositions(iRow, iColumn, 1))
          End If

          ' Steps past this cell and the vertical mullion to its right.
          x += colWidth + mullionWidthVert
        Next

        ' Steps past this row and the horizontal mullion above it. The next row restarts x at the
        ' inner left edge.
        y += rowHeight + mullionWidthHorz
      Next

      '
      ' Create transom bounds.
      '
      If iRowCount > 1 Then
        ReDim m_transomBottom(iRowCount - 2)
        ReDim m_transomTop(iRowCount - 2)

        ' These y values begin one framing width above Bounds.Bottom, as the rows do. Draw
        ' uses them directly as y coordinates.
        y = Me.Bounds.Bottom + m_framingWidth
        ' Recomputes the row boundaries with the same edge and interior deductions as the layout
        ' loop. The first boundary follows edge row 0, and later ones follow interior rows because
        ' the last row is never reached. With the 20, 10, 20 example, the transoms span
        ' Bottom+19.5 to Bottom+20.5 and Bottom+29.5 to Bottom+30.5, matching the gaps between
        ' rows.
        For i = 0 To iRowCount - 2
          y += dloInfo(i, 0).OpeningHeight
          If (i = 0) Then
            y -= (0.5 * mullionWidthHorz + m_framingWidth)
          Else
            y -= mullionWidthHorz
          End If

          m_transomBottom(i) = y
          y += mullionWidthHorz
          m_transomTop(i) = y
        Next
      End If
    End Sub
    ''' <summary>
    ''' Splits one cell rectangle into lower and upper DLOs at the component's midrail position and
    ''' height. Nothing is added when neither position is in the collection.
    ''' </summary>
    Private Sub CreateMidRailDLO(ByVal outerBounds As RectangleF, ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositionLower As DLO.DLOPositions, ByVal dloPositionUpper As DLO.DLOPositions)
      Dim dloInfoCollection As EltaVex.Drawing.DrawingElementInfo.DLOInfoCollection = componentInfo.DLOInfoCollection
      Dim lowerBounds As RectangleF
      Dim upperBounds As RectangleF

      ' Enters when at least one of the two positions is present, and then looks up both
      ' positions.
      If dloInfoCollection.ContainsKey(dloPositionLower) OrElse dloInfoCollection.ContainsKey(dloPositionUpper) Then
        lowerBounds = Nothing
        upperBounds = Nothing

        DrawingElement.CreateMidrailBounds(outerBounds, componentInfo.MidRailPosition, componentInfo.MidRailHeight, lowerBounds, upperBounds)

        m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, lowerBounds, dloInfoCollection(dloPositionLower)))
        m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, upperBounds, dloInfoCollection(dloPositionUpper)))
      End If

      dloInfoCollection = Nothing
    End Sub
    ''' <summary>
    ''' Sets up the only state CreateOpenings needs from this class. The transom arrays stay Nothing
    ''' until a multi-row layout fills them.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      m_framingWidth = componentInfo.FramingWidth
      m_dloList = New List(Of Component)()
    End Sub
  End Class

  ''' <summary>
  ''' Four columns, where the outer two are split into lower and upper DLOs and the two center
  ''' columns each run the full inner height. The layout is computed directly rather than through
  ''' RectWxH.CreateOpenings.
  ''' </summary>
  <DrawingType(DrawingTypes.Rect4W2H1H1H2H)> _
  Friend NotInheritable Class Rect4W2H1H1H2H
    Inherits EltaVex.Drawing.DrawingElements.Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect4W2H1H1H2H

    Private m_framingWidth As Double
    Private m_mullionWidth As Double
    ''' <summary>
    ''' Draw renders these DLOs in the order Initialize adds them: the two centers, then the lowers,
    ''' then the uppers.
    ''' </summary>
    Private m_dloList As List(Of Component)

    Private m_transomBottom() As Double    ' Array of y coord of bottom of lower transoms (not counting top of bottom framing).
    Private m_transomTop() As Double      ' Array of y coord of top of upper transoms (not counting bottom of top framing).

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub
    ''' <summary>
    ''' Follows the same rendering steps as RectWxH.Draw, using this class's own framing width and
    ''' transom arrays.
    ''' </summary>
    Public Overrides Sub Draw(ByVal Surface As IDraw)
      Dim nextDrawElement As EltaVex.Drawing.DrawingElements.Component
      Dim iIndex As Integer

      ' Set drawing extents to accommodate framing and mullions in this assembly.
      If (Not Me.IsMullComponent) Then
        Surface.SetDrawingExtents(Me.Bounds)
      End If

      For Each nextDrawElement In m_dloList
        nextDrawElement.Draw(Surface)
      Next

      '
      ' Now draw framing.
      '
      With Surface
        'draw outer bounds
        .DrawRectangle(Me.Bounds)

        'draw inner bounds
        .DrawRectangle(RectangleF.Inflate(Me.Bounds, -m_framingWidth, -m_framingWidth))

        '
        ' Transom.
        '
        If (Not m_transomBottom Is Nothing) Then
          For iIndex = 0 To m_transomBottom.Length - 1
            .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomBottom(iIndex), Me.Bounds.Right - m_framingWidth, m_transomBottom(iIndex))
            .DrawLine(Me.Bounds.Left + m_framingWidth, m_transomTop(iIndex), Me.Bounds.Right - m_framingWidth, m_transomTop(iIndex))
          Next
        End If
      End With
    End Sub
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      System.Diagnostics.Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      ' Save framing width for convenience.
      m_framingWidth = componentInfo.FramingWidth
      ' One mullion width is used for every gap, horizontal and vertical; DrawingOptions is not
      ' consulted here.
      m_mullionWidth = componentInfo.MullionWidth

      ' Initialize list of DLO's.
      m_dloList = New List(Of Component)()

      ' All six positions are looked up directly, so the collection must hold every one of them.
      Dim centerLeftSashInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(EltaVex.Drawing.DLO.DLOPositions.CenterLeft)
      Dim centerRightSashInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(EltaVex.Drawing.DLO.DLOPositions.CenterRight)
      Dim lowerLeftSashInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(EltaVex.Drawing.DLO.DLOPositions.LowerLeft)
      Dim lowerRightSashInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(EltaVex.Drawing.DLO.DLOPositions.LowerRight)
      Dim upperLeftSashInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(EltaVex.Drawing.DLO.DLOPositions.UpperLeft)
      Dim upperRightSashInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(EltaVex.Drawing.DLO.DLOPositions.UpperRight)


      ' Determine positions of the middle sash and optional flanking DLO's.
      Dim column1Bounds As RectangleF = New RectangleF(Me.Bounds.Left + m_framingWidth,
                                                       Me.Bounds.Bottom + m_framingWidth,
                                                       lowerLeftSashInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth,
                                                       lowerLeftSashInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)  ' Left edge (used for whole lite).

      ' The upper left DLO starts one mullion width past column1Bounds.Top, which leaves the
      ' mullion gap between the two outer-column DLOs.
      Dim column1sashBounds As RectangleF = New RectangleF(column1Bounds.Left,
                                                        column1Bounds.Top + m_mullionWidth,
                                                        upperLeftSashInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth,
                                                        upperLeftSashInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

      ' Center columns lose one full mullion of width and two framing widths of height, since they
      ' span top to bottom. With framing 2, mullion 1, a LowerLeft width of 20 and a CenterLeft
      ' width of 30, column 1 is 17.5 wide, clo1 starts at Left+20.5 and is 29 wide, and clo2
      ' starts at Left+50.5.
      Dim clo1Bounds As RectangleF = New RectangleF(column1Bounds.Right + m_mullionWidth,
                                                    column1Bounds.Bottom,
                                                    centerLeftSashInfo.OpeningWidth - m_mullionWidth,
                                                    centerLeftSashInfo.OpeningHeight - 2 * m_framingWidth)

      Dim clo2Bounds As RectangleF = New RectangleF(clo1Bounds.Right + m_mullionWidth,
                                                    column1Bounds.Bottom,
                                                    centerRightSashInfo.OpeningWidth - m_mullionWidth,
                                                    centerRightSashInfo.OpeningHeight - 2 * m_framingWidth)

      ' The right outer column mirrors the left. Its bottom edge, like those of the center DLOs,
      ' is taken from column1Bounds.Bottom.
      Dim column4Bounds As RectangleF = New RectangleF(clo2Bounds.Right + m_mullionWidth,
                                                       column1Bounds.Bottom,
                                                       lowerRightSashInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth,
                                                       lowerRightSashInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

      ' Shares column4Bounds' x position and starts one mullion width above its top edge.
      Dim column4SashBounds As RectangleF = New RectangleF(clo2Bounds.Right + m_mullionWidth,
                                                       column4Bounds.Top + m_mullionWidth,
                                                       upperRightSashInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth,
                                                       upperRightSashInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)


      '
      ' Create DLO's.
      '
      m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, clo1Bounds, centerLeftSashInfo))
      m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, clo2Bounds, centerRightSashInfo))
      m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, column1Bounds, lowerLeftSashInfo))
      m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, column4Bounds, lowerRightSashInfo))
      m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, column1sashBounds, upperLeftSashInfo))
      m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, column4SashBounds, upperRightSashInfo))
    End Sub
  End Class

End Namespace
