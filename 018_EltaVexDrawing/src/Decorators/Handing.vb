' Draws a direction or handing symbol on top of the inner component's drawing, chosen by the
' direction type read from the inner component's DLO info when the decorator is built. Draw first
' lets the wrapped component paint, then sets the shared scale factor and dispatches to one shape
' routine. Most routines describe their shape as x,y pairs in a unit square, optionally mirror
' them in place, and hand them to DrawObject, which maps them into Bounds. The sliding door and
' sliding triangle routines instead compute absolute coordinates from fixed inch or millimetre
' lengths. m_scaleFactor must be set before each DrawObject call, because it decides whether the
' shape stretches or stays square.
Option Strict On

Imports EltaVex.Drawing.DrawingElements

Namespace Decorators

   Friend Class Handing
      Inherits DecoratorComponent

      ''' <summary>
      ''' Fixed at construction; selects the shape in Draw and the mirroring applied inside each
      ''' shape routine.
      ''' </summary>
      Private m_directionType As DLO.DirectionTypes
      ''' <summary>
      ''' Only compared against Millimeter, to convert the fixed inch lengths of the door and
      ''' triangle symbols.
      ''' </summary>
      Private m_drawingUnit As MeasurementUnits
      ''' <summary>
      ''' Read by DrawObject: 1 stretches the shape over the full bounds, and any other value draws
      ''' a centred square of that fraction of the shorter side. It is set by Draw or by the shape
      ''' routine before each use, not in the constructor.
      ''' </summary>
      Private m_scaleFactor As Double

      Public Sub New(ByVal innerComponent As DecoratorComponent)
         MyBase.New(innerComponent)
         ' Only the direction and unit are captured here; the scale factor is left for Draw and
         ' the shape routines to set.
         m_directionType = innerComponent.DLOInfo.DirectionType
         m_drawingUnit = innerComponent.DLOInfo.DrawingUnit
      End Sub

      ''' <summary>
      ''' The inner component is drawn first so the symbol ends up on top of it.
      ''' </summary>
      Public Overrides Sub Draw(ByVal Surface As EltaVex.Drawing.IDraw)
         MyBase.Component.Draw(Surface)

         Select Case m_directionType
            Case DLO.DirectionTypes.None
               ' Do nothing
            Case DLO.DirectionTypes.HandingLeftDashed,
                  DLO.DirectionTypes.HandingRightDashed,
                  DLO.DirectionTypes.HandingUpDashed,
                  DLO.DirectionTypes.HandingDownDashed
               ' Dashed symbols stay square at 80% of the shorter side of the bounds.
               m_scaleFactor = 0.8
               DrawHandingDashed(Surface)
            Case DLO.DirectionTypes.HandingLeftSolid,
                  DLO.DirectionTypes.HandingRightSolid,
                  DLO.DirectionTypes.HandingUpSolid,
                  DLO.DirectionTypes.HandingDownSolid
               ' Solid symbols use exactly 1 so their lines run to the corners of the bounds,
               ' stretching with the cell's aspect ratio.
               m_scaleFactor = 1
               DrawHandingSolid(Surface)
            Case DLO.DirectionTypes.HandingLeftHalfSolid,
                  DLO.DirectionTypes.HandingRightHalfSolid
               m_scaleFactor = 1
               DrawHandingHalfSolid(Surface)
            Case DLO.DirectionTypes.SlidingDoubleHungUp,
                  DLO.DirectionTypes.SlidingSingleHungUp,
                  DLO.DirectionTypes.SlidingSingleHungDown
               ' No scale factor is set here; DrawSlidingDoubleHung switches it itself between its
               ' middle line and its arrows.
               DrawSlidingDoubleHung(Surface)
            Case DLO.DirectionTypes.SlidingArrowUp,
                  DLO.DirectionTypes.SlidingArrowDown,
                  DLO.DirectionTypes.SlidingArrowLeft,
                  DLO.DirectionTypes.SlidingArrowRight
               m_scaleFactor = 0.75
               DrawSlidingArrow(Surface)
            Case DLO.DirectionTypes.SlidingDoorLeft,
                  DLO.DirectionTypes.SlidingDoorRight
               ' Door and triangle symbols size themselves from absolute lengths and never read
               ' m_scaleFactor.
               DrawSlidingDoor(Surface)
            Case DLO.DirectionTypes.SlidingTriangleLeft,
                  DLO.DirectionTypes.SlidingTriangleRight,
                  DLO.DirectionTypes.SlidingTriangleUp,
                  DLO.DirectionTypes.SlidingTriangleDown
               DrawSlidingTriangle(Surface)
            Case DLO.DirectionTypes.TiltRightDownSolid,
                  DLO.DirectionTypes.TiltLeftDownSolid
               m_scaleFactor = 1
               DrawTiltTurn(Surface)
            ' DrawFixed sets its own scale factor of 0.8.
            Case DLO.DirectionTypes.Fixed
               DrawFixed(Surface)
            Case Else
               ' Any direction type not listed above throws rather than silently drawing nothing.
               Throw New InvalidDirectionTypeException(m_directionType)
         End Select

      End Sub

      '+------------------------------------------------------------------------
      ' Methods FOR DRAWING Ops
      '+------------------------------------------------------------------------

      ' Mirror around the X axis
      Private Shared Sub ReflectX(ByVal points() As Double)
         Dim i As Integer
         ' Odd indices hold Y values, so starting at 1 and stepping by 2 flips only Y: y becomes 1
         ' - y, e.g. 0.2 becomes 0.8, which mirrors the shape inside the unit square.
         For i = 1 To points.Length - 1 Step 2
            points(i) = 1 - points(i)
         Next
      End Sub

      ' Mirror around the 45 degree line relative to the bounds
      ' the common bounding box to the line segment
      ' 0,1-------1,1
      '  |         |
      '  |        /|  
      '  |       / |
      '  |      /  |
      '  |     /   |
      '  |    /    |
      '  |   /     |
      '  |  /      |
      '  |_/_______|
      ' 0,0      1,0
      Private Shared Sub ReflectXY(ByVal points() As Double)
         Dim i As Integer
         Dim temp As Double
         ' Swaps each x,y pair, transposing the shape across the diagonal; the array needs an even
         ' length or points(i + 1) runs past the end.
         For i = 0 To points.Length - 1 Step 2
            temp = points(i)
            points(i) = points(i + 1)
            points(i + 1) = temp
         Next
      End Sub

      ' Mirror around the Y axis
      Private Shared Sub ReflectY(ByVal points() As Double)
         Dim i As Integer
         ' Even indices hold X values, so only X is flipped to 1 - x.
         For i = 0 To points.Length - 1 Step 2
            points(i) = 1 - points(i)
         Next
      End Sub

      Private Sub DrawFixed(ByVal surface As EltaVex.Drawing.IDraw)
          ' Set here because Draw does not set the scale factor for the Fixed case. The three
          ' strokes share the vertical at x = 0.4 and fit in a centred square of 0.8 of the
          ' shorter side.
          m_scaleFactor = 0.8
          DrawObject(surface, New Double() {0.4, 0.8, 0.6, 0.8})
          DrawObject(surface, New Double() {0.4, 0.5, 0.55, 0.5})
          DrawObject(surface, New Double() {0.4, 0.8, 0.4, 0.2})
      End Sub

      Private Sub DrawHandingDashed(ByVal surface As EltaVex.Drawing.IDraw)
         Dim dir1(), dir2(), dir3() As Double
         dir1 = New Double() {0.0, 1.0, 0.2, 0.6} 'first line
         dir2 = New Double() {0.3, 0.4, 0.5, 0.0, 0.7, 0.4} 'second line
         dir3 = New Double() {0.8, 0.6, 1, 1} 'third line

         ' The base shape is a V with its apex at (0.5, 0), drawn in three pieces with gaps
         ' between them. Flipping Y first and transposing second matters: for HandingRightDashed
         ' the apex goes (0.5, 0) to (0.5, 1) to (1, 0.5), while the reverse order would leave it
         ' at (0, 0.5), the same as the left case.
         Select Case m_directionType
            Case DLO.DirectionTypes.HandingRightDashed,
                 DLO.DirectionTypes.HandingUpDashed
               ReflectX(dir1)
               ReflectX(dir2)
               ReflectX(dir3)
         End Select

         Select Case m_directionType
            Case DLO.DirectionTypes.HandingLeftDashed,
                 DLO.DirectionTypes.HandingRightDashed
               ReflectXY(dir1)
               ReflectXY(dir2)
               ReflectXY(dir3)
         End Select

         DrawObject(surface, dir1)
         DrawObject(surface, dir2)
         DrawObject(surface, dir3)
      End Sub

      Private Sub DrawHandingHalfSolid(ByVal surface As EltaVex.Drawing.IDraw)
         ' Both variants put the apex at the centre (0.5, 0.5) with arms reaching the two corners
         ' on one side: x = 0 for HandingRightHalfSolid, x = 1 otherwise.
         If m_directionType = DLO.DirectionTypes.HandingRightHalfSolid Then
            DrawObject(surface, New Double() {0.0, 0.0, 0.5, 0.5, 0.0, 1.0})
         Else
            DrawObject(surface, New Double() {1.0, 0.0, 0.5, 0.5, 1.0, 1.0})
         End If
         ' A full-height vertical line through the apex.
         DrawObject(surface, New Double() {0.5, 0.0, 0.5, 1.0})
      End Sub

      Private Sub DrawHandingSolid(ByVal surface As EltaVex.Drawing.IDraw)
         Dim dir1() As Double
         dir1 = New Double() {0.0, 1.0, 0.5, 0.0, 1.0, 1.0}
         ' Same flip-then-transpose scheme as the dashed symbol, applied to a single solid V with
         ' its apex at (0.5, 0).
         Select Case m_directionType
            Case DLO.DirectionTypes.HandingRightSolid,
                 DLO.DirectionTypes.HandingUpSolid
               ReflectX(dir1)
         End Select

         Select Case m_directionType
            Case DLO.DirectionTypes.HandingLeftSolid,
                 DLO.DirectionTypes.HandingRightSolid
               ReflectXY(dir1)
         End Select

         DrawObject(surface, dir1)
      End Sub

      Private Sub DrawObject(ByVal surface As EltaVex.Drawing.IDraw, ByVal coords() As Double)
         Dim objHeight As Double
         Dim objWidth As Double

         ' The exact comparison holds because callers assign the literal 1; any other value, even
         ' one close to 1, takes the square branch.
         If m_scaleFactor = 1 Then
            ' Fill the jamb
            objHeight = Bounds.Height
            objWidth = Bounds.Width
         Else
            'If the cell isn't square, set the height and width to the 
            'smallest of the two so the triangle will fit inside the cell.
            If Bounds.Width > Bounds.Height Then
               objHeight = m_scaleFactor * Bounds.Height
               objWidth = objHeight
            Else
               objWidth = m_scaleFactor * Bounds.Width
               objHeight = objWidth
            End If
         End If

         Dim l As Double
         Dim t As Double

         ' Centres the object in Bounds. Example: bounds 100 wide and 50 high with scale 0.8 give
         ' a 40 by 40 square, so l = X + 30 and t = Y + 5.
         l = Bounds.X + (Bounds.Width - objWidth) / 2
         t = Bounds.Y + (Bounds.Height - objHeight) / 2

         With surface
            Dim i As Integer
            ' Treats coords as a polyline: each pass joins point k to point k + 1, so n points
            ' make n - 1 lines. Closed shapes repeat their first point at the end, and fewer than
            ' two points draw nothing.
            For i = 0 To coords.Length - 3 Step 2
               .DrawLine(l + coords(i + 0) * objWidth, t + coords(i + 1) * objHeight, l + coords(i + 2) * objWidth, t + coords(i + 3) * objHeight)
            Next
         End With
      End Sub

      Private Sub DrawSlidingDoubleHung(ByVal surface As EltaVex.Drawing.IDraw)
         m_scaleFactor = 1
         ' The middle divider spans the full bounds at scale 1, then the arrows switch to a
         ' centred 0.8 square.
         DrawObject(surface, New Double() {0.0, 0.5, 1.0, 0.5}) 'middle line
         m_scaleFactor = 0.8
         ' SlidingDoubleHungUp passes both tests and gets both arrows; each single-hung type skips
         ' the arrow for the opposite direction.
         If m_directionType <> DLO.DirectionTypes.SlidingSingleHungDown Then
            DrawObject(surface, New Double() {0.5, 0.45, 0.355, 0.2, 0.645, 0.2, 0.5, 0.45}) 'up arrow
         End If
         If m_directionType <> DLO.DirectionTypes.SlidingSingleHungUp Then
            DrawObject(surface, New Double() {0.5, 0.55, 0.355, 0.8, 0.645, 0.8, 0.5, 0.55}) 'down arrow
         End If
      End Sub

      Private Sub DrawSlidingArrow(ByVal surface As EltaVex.Drawing.IDraw)
         Dim dir1() As Double
         ' A closed eight-point outline of an arrow head on a shaft, starting and ending at the
         ' tip (0.5, 0); it is oriented with the same flip-then-transpose scheme as the handing
         ' symbols.
         dir1 = New Double() {0.5, 0.0, 0.9, 0.6, 0.65, 0.6, 0.65, 1, 0.35, 1, 0.35, 0.6, 0.1, 0.6, 0.5, 0}
         Select Case m_directionType
            Case DLO.DirectionTypes.SlidingArrowRight,
                 DLO.DirectionTypes.SlidingArrowUp
               ReflectX(dir1)
         End Select
         Select Case m_directionType
            Case DLO.DirectionTypes.SlidingArrowLeft,
                 DLO.DirectionTypes.SlidingArrowRight
               ReflectXY(dir1)
         End Select
         DrawObject(surface, dir1)
      End Sub

      Private Sub DrawSlidingDoor(ByVal surface As EltaVex.Drawing.IDraw)
         Dim side As Double = 3.0
         ' Height of an equilateral triangle with side length side, about 2.598 for side 3.
         Dim hyp As Double = side / 2 * Math.Sqrt(3)
         Dim coords1() As Double
         Dim coords2() As Double
         Dim doorHeight As Double = 5
         Dim horMargin As Double = 2.0
         Dim barWidth As Double = 1.0 / 2
         Dim i As Integer
         Dim j As Integer
         Const MM_PER_INCH As Double = 25.4

         ' The literal lengths are inches; for millimetres they scale by 25.4, so side 3 becomes
         ' 76.2 and the 0.5 bar becomes 12.7 wide.
         If m_drawingUnit = MeasurementUnits.Millimeter Then
            side *= MM_PER_INCH
            hyp *= MM_PER_INCH
            doorHeight *= MM_PER_INCH
            horMargin *= MM_PER_INCH
            barWidth *= MM_PER_INCH
         End If

         ' Create the inner rectangle
         coords1 = {Bounds.Left + horMargin,
                    Bounds.Bottom + (Bounds.Height - doorHeight) / 2,
                    Bounds.Left + horMargin,
                    Bounds.Bottom + (Bounds.Height + (doorHeight)) / 2,
                    Bounds.Left + horMargin + barWidth,
                    Bounds.Bottom + (Bounds.Height + (doorHeight)) / 2,
                    Bounds.Left + horMargin + barWidth,
                    Bounds.Bottom + (Bounds.Height - doorHeight) / 2,
                    Bounds.Left + horMargin,
                    Bounds.Bottom + (Bounds.Height - doorHeight) / 2}

         ' Create the triangle
         coords2 = {Bounds.Right - hyp - horMargin,
                    Bounds.Bottom + ((Bounds.Height - side) / 2),
                    Bounds.Right - horMargin,
                    Bounds.Bottom + (Bounds.Height / 2),
                    Bounds.Right - hyp - horMargin,
                    Bounds.Bottom + ((Bounds.Height + side) / 2),
                    Bounds.Right - hyp - horMargin,
                    Bounds.Bottom + ((Bounds.Height - side) / 2)}

         ' By default the narrow bar sits near the left edge and the triangle points at the right
         ' edge. The left type mirrors every X about the vertical centre of Bounds, x becoming
         ' Right - (x - Left): Left 10, Width 100 and x 12 give 108. Y values are unchanged.
         If m_directionType = DLO.DirectionTypes.SlidingDoorLeft Then
            For i = 0 To coords1.Length - 1 Step 2
               coords1(i) = Bounds.Width - (coords1(i) - Bounds.Left) + Bounds.Left
            Next

            For i = 0 To coords2.Length - 1 Step 2
               coords2(i) = Bounds.Width - (coords2(i) - Bounds.Left) + Bounds.Left
            Next
         End If

         With surface
            ' coords1 holds five points, a closed rectangle, and coords2 four, a closed triangle,
            ' so these loops draw four and three lines.
            For j = 0 To coords1.Length - 3 Step 2
               .DrawLine(coords1(j + 0), coords1(j + 1), coords1(j + 2), coords1(j + 3))
            Next

            For j = 0 To coords2.Length - 3 Step 2
               .DrawLine(coords2(j + 0), coords2(j + 1), coords2(j + 2), coords2(j + 3))
            Next
         End With
      End Sub

      Private Sub DrawSlidingTriangle(ByVal surface As EltaVex.Drawing.IDraw)
         Dim side As Double = 5
         ' hyp is the triangle's horizontal extent, centred in Bounds with the point toward larger
         ' X; a 5 inch side gives about 4.33.
         Dim hyp As Double = side / 2 * Math.Sqrt(3)
         Dim coords() As Double
         Dim i As Integer
         Dim j As Integer
         Const MM_PER_INCH As Double = 25.4

         If m_drawingUnit = MeasurementUnits.Millimeter Then
            side *= MM_PER_INCH
            hyp *= MM_PER_INCH
         End If

         coords = {Bounds.Left + ((Bounds.Width - hyp) / 2),
                   Bounds.Bottom + ((Bounds.Height - side) / 2),
                   Bounds.Left + ((Bounds.Width + hyp) / 2),
                   Bounds.Bottom + (Bounds.Height / 2),
                   Bounds.Left + ((Bounds.Width - hyp) / 2),
                   Bounds.Bottom + ((Bounds.Height + side) / 2),
                   Bounds.Left + ((Bounds.Width - hyp) / 2),
                   Bounds.Bottom + ((Bounds.Height - side) / 2)}
         ' Only SlidingTriangleLeft is mirrored, using the same Right - (x - Left) rule; the Up
         ' and Down types draw the same shape as Right.
         If m_directionType = DLO.DirectionTypes.SlidingTriangleLeft Then
            For i = 0 To coords.Length - 1 Step 2
               coords(i) = Bounds.Width - (coords(i) - Bounds.Left) + Bounds.Left
            Next
         End If
         With surface
            For j = 0 To coords.Length - 3 Step 2
               .DrawLine(coords(j + 0), coords(j + 1), coords(j + 2), coords(j + 3))
            Next
         End With
      End Sub

      Private Sub DrawTiltTurn(ByVal surface As EltaVex.Drawing.IDraw)
         Dim dir1() As Double
         Dim dir2() As Double
         ' dir1 is the solid V with its apex at (0.5, 0). dir2 is a V with its apex at (0, 0.5)
         ' opening toward x = 1, and TiltRightDownSolid flips its X so the apex moves to (1, 0.5).
         ' Both stretch over the full bounds because Draw sets scale 1.
         dir1 = New Double() {0.0, 1.0, 0.5, 0.0, 1.0, 1.0}
         dir2 = New Double() {1.0, 1.0, 0.0, 0.5, 1.0, 0.0}
         Select Case m_directionType
            Case DLO.DirectionTypes.TiltRightDownSolid
               ReflectY(dir2)
         End Select
         DrawObject(surface, dir1)
         DrawObject(surface, dir2)
      End Sub

   End Class

End Namespace
