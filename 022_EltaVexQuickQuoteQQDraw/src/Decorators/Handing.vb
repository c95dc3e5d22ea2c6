' Overlays a direction symbol on top of whatever the wrapped component draws: a handing triangle,
' a sliding arrow or triangle, a double-hung mark, a sliding-door mark or a tilt-turn pair. Draw
' first delegates to the inner component, then picks a shape routine from the DirectionType
' captured at construction. Most routines describe a shape as a flat list of x,y pairs in a unit
' square, reorient it with the Reflect helpers and pass it to DrawObject. DrawObject reads the
' scaleFactor field to decide between stretching the shape to the bounds and fitting it into a
' centred square, so scaleFactor must be set before each DrawObject call. The sliding-door and
' sliding-triangle routines use fixed sizes in inches instead, multiplied by 25.4 for millimetre
' drawings.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DLO
Namespace Decorators

    Friend Class Handing
        Inherits DecoratorComponent

        ''' <summary>
        ''' Captured once from the inner component's DLOInfo; Draw and every shape routine branch on
        ''' it.
        ''' </summary>
        Private directionType As DLO.DirectionType
        Private drawingUnit As MeasurementUnit
        ''' <summary>
        ''' State shared between Draw and DrawObject: 1 stretches unit-square shapes to the full
        ''' bounds, and any other value fits them into a centred square of that fraction of the
        ''' shorter side. It keeps whatever value the last routine assigned.
        ''' </summary>
        Private scaleFactor As Double

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            Me.directionType = innerComponent.DLOInfo.DirectionType
            Me.drawingUnit = innerComponent.DLOInfo.DrawingUnit
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' The inner drawing comes first, so the symbol is painted over it.
            MyBase.Component.Draw(Surface)
            Select Case Me.directionType
                ' None adds nothing beyond the inner drawing.
                Case DirectionType.None

                Case DirectionType.HandingDownDashed, DirectionType.HandingLeftDashed, _
                    DirectionType.HandingRightDashed, DirectionType.HandingUpDashed
                    Me.scaleFactor = 0.8
                    Me.DrawHandingDashed(Surface)

                Case DirectionType.HandingDownSolid, DirectionType.HandingLeftSolid, _
                    DirectionType.HandingRightSolid, DirectionType.HandingUpSolid
                    Me.scaleFactor = 1
                    Me.DrawHandingSolid(Surface)

                Case DirectionType.HandingLeftHalfSolid, DirectionType.HandingRightHalfSolid
                    Me.scaleFactor = 1
                    Me.DrawHandingHalfSolid(Surface)

                ' No scaleFactor is set here because DrawSlidingDoubleHung switches between 1 and
                ' 0.8 for its own parts.
                Case DirectionType.SlidingDoubleHung, DirectionType.SlidingSingleHungDown, _
                    DirectionType.SlidingSingleHungUp
                    Me.DrawSlidingDoubleHung(Surface)

                Case DirectionType.SlidingArrowDown, DirectionType.SlidingArrowLeft, _
                    DirectionType.SlidingArrowRight, DirectionType.SlidingArrowUp
                    Me.scaleFactor = 0.75
                    Me.DrawSlidingArrow(Surface)

                ' These two routines work in absolute units and never call DrawObject, so they
                ' don't need scaleFactor.
                Case DirectionType.SlidingDoorLeft, DirectionType.SlidingDoorRight
                    Me.DrawSlidingDoor(Surface)

                Case DirectionType.SlidingTriangleDown, DirectionType.SlidingTriangleLeft, _
                    DirectionType.SlidingTriangleRight, DirectionType.SlidingTriangleUp
                    Me.DrawSlidingTriangle(Surface)

                Case DirectionType.TiltLeftDownSolid, DirectionType.TiltRightDownSolid
                    Me.scaleFactor = 1
                    Me.DrawTiltTurn(Surface)
                ' Any direction value not listed above raises an exception instead of being drawn
                ' without a symbol.
                Case Else
                    Throw New InvalidDirectionTypeException(Me.directionType)
            End Select
        End Sub

        ''' <summary>
        ''' Flips every y value (odd indices) inside the unit square in place, y -&gt; 1 - y; for
        ''' example the apex (0.5, 0) becomes (0.5, 1).
        ''' </summary>
        Private Shared Sub ReflectX(ByVal points As Double())

            For idx As Integer = 1 To points.Length - 1 Step 2
                points(idx) = 1 - points(idx)
            Next
        End Sub

        ''' <summary>
        ''' Swaps x and y in each pair in place, mirroring the shape across the diagonal, which
        ''' turns a vertical symbol into a horizontal one. The array needs an even length, because
        ''' an odd length would read past the end.
        ''' </summary>
        Private Shared Sub ReflectXY(ByVal points As Double())
            Dim temp As Double
            For idx As Integer = 0 To points.Length - 1 Step 2
                temp = points(idx)
                points(idx) = points(idx + 1)
                points(idx + 1) = temp
            Next
        End Sub

        ''' <summary>
        ''' Flips every x value (even indices) in place, x -&gt; 1 - x.
        ''' </summary>
        Private Shared Sub ReflectY(ByVal points As Double())
            For idx As Integer = 0 To points.Length - 1 Step 2
                points(idx) = 1 - points(idx)
            Next
        End Sub

        ''' <summary>
        ''' Untransformed, the three polylines trace the sides of the triangle (0,1)-(0.5,0)-(1,1)
        ''' with two gaps, giving a dashed outline with its apex at y = 0; this is how
        ''' HandingDownDashed is drawn.
        ''' </summary>
        Private Sub DrawHandingDashed(ByVal Surface As IDraw)
            Dim Triangle() As Double = {0, 1, 0.2, 0.6}
            Dim TopLine() As Double = {0.3, 0.4, 0.5, 0, 0.7, 0.4}
            Dim BottomLineB() As Double = {0.8, 0.6, 1, 1}

            ' The y flip must come before the swap. For Right, TopLine's apex (0.5,0) goes to
            ' (0.5,1) and then to (1,0.5); swapping first would give (0,0.5), the same as Left.
            Select Case Me.directionType
                Case DirectionType.HandingRightDashed, DirectionType.HandingUpDashed
                    ReflectX(Triangle)
                    ReflectX(TopLine)
                    ReflectX(BottomLineB)
            End Select
            Select Case Me.directionType
                Case DirectionType.HandingLeftDashed, DirectionType.HandingRightDashed
                    ReflectXY(Triangle)
                    ReflectXY(TopLine)
                    ReflectXY(BottomLineB)
            End Select
            DrawObject(Surface, Triangle)
            DrawObject(Surface, TopLine)
            DrawObject(Surface, BottomLineB)
        End Sub

        Private Sub DrawHandingHalfSolid(ByVal Surface As IDraw)
            ' Two lines meet at the centre (0.5,0.5): for Right they open toward x = 0, and for
            ' Left toward x = 1.
            If Me.directionType = DirectionType.HandingRightHalfSolid Then
                Me.DrawObject(Surface, New Double() {0, 0, 0.5, 0.5, 0, 1})
            Else
                Me.DrawObject(Surface, New Double() {1, 0, 0.5, 0.5, 1, 1})
            End If
            ' A vertical line through the centre is drawn for both directions.
            Me.DrawObject(Surface, New Double() {0.5, 0, 0.5, 1})
        End Sub

        Private Sub DrawHandingSolid(ByVal Surface As IDraw)
            ' Only two segments are drawn, so the base (0,1)-(1,1) stays open; the shape is
            ' reoriented the same way as the dashed one.
            Dim Triangle() As Double = {0, 1, 0.5, 0, 1, 1}
            Select Case Me.directionType
                Case DirectionType.HandingRightSolid, DirectionType.HandingUpSolid
                    ReflectX(Triangle)
            End Select
            Select Case Me.directionType
                Case DirectionType.HandingLeftSolid, DirectionType.HandingRightSolid
                    ReflectXY(Triangle)
            End Select
            DrawObject(Surface, Triangle)
        End Sub

        ''' <summary>
        ''' Maps unit-square coordinates into Bounds and draws them as one open polyline: n points
        ''' give n - 1 lines, so a closed shape must repeat its first point, and fewer than two
        ''' points draw nothing.
        ''' </summary>
        Private Sub DrawObject(ByVal Surface As IDraw, ByVal Coords As Double())
            Dim height, width As Double
            ' An exact comparison works here because callers assign the literal 1.
            If Me.scaleFactor = 1 Then
                height = MyBase.Bounds.Height
                width = MyBase.Bounds.Width
            Else
                ' Example: Bounds 200 wide by 100 high with scaleFactor 0.8 gives an 80 by 80
                ' square, centred by widthBuffer = X + 60 and heightBuffer = Y + 10.
                If MyBase.Bounds.Width > MyBase.Bounds.Height Then
                    height = Me.scaleFactor * MyBase.Bounds.Height
                    width = height
                Else
                    width = Me.scaleFactor * MyBase.Bounds.Width
                    height = width
                End If
            End If
            Dim widthBuffer As Double = MyBase.Bounds.X + (MyBase.Bounds.Width - width) / 2
            Dim heightBuffer As Double = MyBase.Bounds.Y + (MyBase.Bounds.Height - height) / 2
            With Surface
                ' The loop stops at Length - 3, so the last pair only ever serves as an end point.
                For idx As Integer = 0 To Coords.Length - 3 Step 2
                    .DrawLine((widthBuffer + Coords(idx + 0) * width), (heightBuffer + Coords(idx + 1) * height), (widthBuffer + Coords(idx + 2) * width), (heightBuffer + Coords(idx + 3) * height))
                Next
            End With

        End Sub

        Private Sub DrawSlidingDoubleHung(ByVal Surface As IDraw)
            Me.scaleFactor = 1
            ' The dividing line at y = 0.5 is stretched across the full bounds, while the
            ' triangles after it are fitted into a square at 0.8.
            Me.DrawObject(Surface, New Double() {0, 0.5, 1, 0.5})
            Me.scaleFactor = 0.8
            ' SingleHungDown leaves out the upper triangle (apex at 0.45, base at 0.2) and
            ' SingleHungUp leaves out the lower one; DoubleHung draws both.
            If Me.directionType <> DirectionType.SlidingSingleHungDown Then
                Me.DrawObject(Surface, New Double() {0.5, 0.45, 0.355, 0.2, 0.645, 0.2, 0.5, 0.45})
            End If
            If Me.directionType <> DirectionType.SlidingSingleHungUp Then
                Me.DrawObject(Surface, New Double() {0.5, 0.55, 0.355, 0.8, 0.645, 0.8, 0.5, 0.55})
            End If
        End Sub

        Private Sub DrawSlidingArrow(ByVal Surface As IDraw)
            ' A closed outline that repeats its first point: tip at (0.5,0), head spanning 0.1 to
            ' 0.9 at y = 0.6, and shaft from 0.35 to 0.65 down to y = 1. Unreflected, it serves
            ' SlidingArrowDown.
            Dim arrow As Double() = {0.5, 0, 0.9, 0.6, 0.65, 0.6, 0.65, 1, 0.35, 1, 0.35, 0.6, 0.1, 0.6, 0.5, 0}
            Select Case Me.directionType
                Case DirectionType.SlidingArrowRight, DirectionType.SlidingArrowUp
                    ReflectX(arrow)
            End Select
            Select Case Me.directionType
                Case DirectionType.SlidingArrowLeft, DirectionType.SlidingArrowRight
                    ReflectXY(arrow)
            End Select
            DrawObject(Surface, arrow)
        End Sub
        Private Sub DrawSlidingDoor(ByVal Surface As IDraw)
            ' Sizes are in inches, and the millimetre branch multiplies each by 25.4. h = r·√3/2 ≈
            ' 2.598 is the height of an equilateral triangle with side r.
            Dim r As Double = 3.0#                  'Radial adjustment
            Dim h As Double = (r / 2) * Math.Sqrt(3)  'Smaller triangle height adjustment
            Dim UpperTriangleHeight As Double = 5.0#
            Dim UpperTriangleWidth As Double = 2.0#
            Dim LineStub As Double = 0.5
            If Me.drawingUnit = MeasurementUnit.Millimeter Then
                r *= 25.4
                h *= 25.4
                UpperTriangleHeight *= 25.4
                UpperTriangleWidth *= 25.4
                LineStub *= 25.4
            End If

            ' This is a closed rectangle 0.5 wide and 5 high, set 2 in from the left edge and
            ' centred vertically. Example in inches with Left 0, Bottom 0, Width 30 and Height 40:
            ' x runs from 2 to 2.5 and y from 17.5 to 22.5.
            Dim TriangleSect() As Double = {MyBase.Bounds.Left + UpperTriangleWidth, _
                                            MyBase.Bounds.Bottom + (MyBase.Bounds.Height - UpperTriangleHeight) / 2, _
                                            MyBase.Bounds.Left + UpperTriangleWidth, _
                                            MyBase.Bounds.Bottom + (MyBase.Bounds.Height + UpperTriangleHeight) / 2, _
                                            MyBase.Bounds.Left + UpperTriangleWidth + LineStub, _
                                            MyBase.Bounds.Bottom + (MyBase.Bounds.Height + UpperTriangleHeight) / 2, _
                                            MyBase.Bounds.Left + UpperTriangleWidth + LineStub, _
                                            MyBase.Bounds.Bottom + (MyBase.Bounds.Height - UpperTriangleHeight) / 2, _
                                            MyBase.Bounds.Left + UpperTriangleWidth, _
                                            MyBase.Bounds.Bottom + (MyBase.Bounds.Height - UpperTriangleHeight) / 2}

            ' A closed triangle whose apex sits 2 in from the right edge at mid height; its base
            ' is r tall and lies h back from the apex. With the example bounds the apex is (28,
            ' 20) and the base is at x ≈ 25.40, from y 18.5 to 21.5.
            Dim LowerTriangleSect() As Double = {MyBase.Bounds.Right - h - UpperTriangleWidth, _
                                MyBase.Bounds.Bottom + (MyBase.Bounds.Height - r) / 2, _
                                MyBase.Bounds.Right - UpperTriangleWidth, _
                                MyBase.Bounds.Bottom + MyBase.Bounds.Height / 2, _
                                MyBase.Bounds.Right - h - UpperTriangleWidth, _
                                MyBase.Bounds.Bottom + (MyBase.Bounds.Height + r) / 2, _
                                MyBase.Bounds.Right - h - UpperTriangleWidth, _
                                MyBase.Bounds.Bottom + (MyBase.Bounds.Height - r) / 2}
            ' Mirrors x about the vertical centre line as Left + Width - (x - Left); with the
            ' example, x = 28 becomes 2, so both marks change sides.
            If Me.directionType = DirectionType.SlidingDoorLeft Then
                For idx As Integer = 0 To TriangleSect.Length - 1 Step 2
                    TriangleSect(idx) = MyBase.Bounds.Width - (TriangleSect(idx) - MyBase.Bounds.Left) + MyBase.Bounds.Left
                Next
                For idx As Integer = 0 To LowerTriangleSect.Length - 1 Step 2
                    LowerTriangleSect(idx) = MyBase.Bounds.Width - (LowerTriangleSect(idx) - MyBase.Bounds.Left) + MyBase.Bounds.Left
                Next
            End If
            With Surface
                For idx As Integer = 0 To TriangleSect.Length - 3 Step 2
                    .DrawLine(TriangleSect(idx + 0), TriangleSect(idx + 1), TriangleSect(idx + 2), TriangleSect(idx + 3))
                Next
                For idx As Integer = 0 To LowerTriangleSect.Length - 3 Step 2
                    .DrawLine(LowerTriangleSect(idx + 0), LowerTriangleSect(idx + 1), LowerTriangleSect(idx + 2), LowerTriangleSect(idx + 3))
                Next
            End With
        End Sub

        Private Sub DrawSlidingTriangle(ByVal Surface As IDraw)
            ' Five inches, scaled by 25.4 for millimetres; h ≈ 4.33 is the equilateral height for
            ' side r.
            Dim r As Double = 5                         'Radial adjustment
            Dim h As Double = (r / 2) * Math.Sqrt(3)    'Smaller triangle height adjustment
            If Me.drawingUnit = MeasurementUnit.Millimeter Then
                r *= 25.4
                h *= 25.4
            End If
            ' A closed triangle centred in the bounds, with its base r tall and its apex h away at
            ' mid height toward larger x.
            Dim TriangleSect() As Double = {MyBase.Bounds.Left + (MyBase.Bounds.Width - h) / 2, _
                    MyBase.Bounds.Bottom + (MyBase.Bounds.Height - r) / 2, _
                    MyBase.Bounds.Left + (MyBase.Bounds.Width + h) / 2, _
                    MyBase.Bounds.Bottom + MyBase.Bounds.Height / 2, _
                    MyBase.Bounds.Left + (MyBase.Bounds.Width - h) / 2, _
                    MyBase.Bounds.Bottom + (MyBase.Bounds.Height + r) / 2, _
                    MyBase.Bounds.Left + (MyBase.Bounds.Width - h) / 2, _
                    MyBase.Bounds.Bottom + (MyBase.Bounds.Height - r) / 2}
            ' Only the Left value mirrors the points, using the same centre-line formula as the
            ' sliding door.
            If Me.directionType = DirectionType.SlidingTriangleLeft Then
                For idx As Integer = 0 To TriangleSect.Length - 1 Step 2
                    TriangleSect(idx) = MyBase.Bounds.Width - (TriangleSect(idx) - MyBase.Bounds.Left) + MyBase.Bounds.Left
                Next
            End If
            With Surface
                For idx As Integer = 0 To TriangleSect.Length - 3 Step 2
                    .DrawLine(TriangleSect(idx + 0), TriangleSect(idx + 1), TriangleSect(idx + 2), TriangleSect(idx + 3))
                Next
            End With
        End Sub

        Private Sub DrawTiltTurn(ByVal Surface As IDraw)
            ' Both shapes are stretched to the full bounds. The hinge triangle has its apex at
            ' (0.5, 0) and an open base; the free triangle has its apex at (0, 0.5) and is open at
            ' x = 1.
            Dim TriangleHinge As Double() = {0, 1, 0.5, 0, 1, 1}
            Dim TriangleFree As Double() = {1, 1, 0, 0.5, 1, 0}
            Select Case Me.directionType
                ' TiltRightDownSolid moves the free triangle's apex to (1, 0.5); the hinge
                ' triangle is the same for both directions.
                Case DirectionType.TiltRightDownSolid
                    ReflectY(TriangleFree)
            End Select

            DrawObject(Surface, TriangleHinge)
            DrawObject(Surface, TriangleFree)
        End Sub

    End Class
End Namespace
