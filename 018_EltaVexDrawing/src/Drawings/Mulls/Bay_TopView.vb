' Builds a top-view drawing of a bay mull from three components keyed "A1", "A2" and "A3", with a
' generated shoulder component above them. The constructor passes the bounds to the base class,
' then CreateMull sets the mull height and places each component. Draw sets the surface extents to
' the mull bounds and draws the components in the order they were added.
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings.Mulls

    <MullType(MullTypes.Bay_TopView)> Class Bay_TopView
        Inherits Mull

        Private Const thisDrawingType As MullTypes = MullTypes.Bay_TopView

        Private m_componentList As List(Of Component)
        Private m_mullBounds As RectangleF

        Public Sub New(ByVal mullInfo As MullInfo)
            MyBase.New(mullInfo.Bounds, MullTypes.Bay_TopView)
            Debug.Assert(mullInfo.MullType = MullTypes.Bay_TopView)
            m_componentList = New List(Of Component)
            CreateMull(mullInfo)
            Return
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Set the extents on the drawing surface.
            Surface.SetDrawingExtents(MyBase.Bounds)

            ' Draw all of the components.
            For Each component As Component In m_componentList
                component.Draw(Surface)
            Next

        End Sub


        Private Sub CreateMull(ByVal mullInfo As MullInfo)
            Dim leftSideBar As ComponentInfo = mullInfo.Components("A1")
            Dim bayComponent As ComponentInfo = mullInfo.Components("A2")
            Dim rightSideBar As ComponentInfo = mullInfo.Components("A3")

            Dim mullHeight As Double
            Dim separation As Double
            Dim shoulderHeight As Double

            ' The opening angle is in degrees. The shoulder height is the larger of the two
            ' side-bar widths times its sine: at 30° with widths 4 and 6, c is 0.5 and the
            ' shoulder height is 3.
            Dim c As Double = Math.Sin(mullInfo.OpeningAngle * Math.PI / 180)
            shoulderHeight = Math.Max(c * leftSideBar.Width, c * rightSideBar.Width)

            ' Inch drawings leave a gap of 2 between the bay and the shoulder; any other unit uses
            ' 50.8.
            If mullInfo.DrawingUnit = MeasurementUnits.Inch Then
                separation = 2
            Else
                separation = 50.8
            End If

            ' With a bay height of 40, inch units and a shoulder height of 3, the mull height is
            ' 45. SetHeight must run before Bounds.Top is read below.
            mullHeight = bayComponent.Height + separation + shoulderHeight
            Me.SetHeight(mullHeight)

            Dim left As Double = 0
            ' Starting from the mull's top and subtracting the shoulder height puts the shoulder
            ' component flush against the top edge.
            Dim bottom As Double = Me.Bounds.Top

            Dim topComponent As New ComponentInfo
            With topComponent
                .OpeningAngle = mullInfo.OpeningAngle
                .DrawingType = DrawingTypes.TopViewBay
                ' The shoulder spans the combined width of all three components.
                .Width = leftSideBar.Width + bayComponent.Width + rightSideBar.Width
                .Height = shoulderHeight
                .LeftWidth = leftSideBar.Width
                .RightWidth = rightSideBar.Width
            End With

            bottom -= topComponent.Height
            m_componentList.Add(DrawingElement.CreateComponentInMull(left, bottom, topComponent))

            ' The three lower components share y = 0 and are laid left to right, with left
            ' advancing by each component's width.
            bottom = 0
            m_componentList.Add(DrawingElement.CreateComponentInMull(left, bottom, leftSideBar))
            left += leftSideBar.Width

            m_componentList.Add(DrawingElement.CreateComponentInMull(left, bottom, bayComponent))
            left += bayComponent.Width

            m_componentList.Add(DrawingElement.CreateComponentInMull(left, bottom, rightSideBar))
            Return
        End Sub

    End Class

End Namespace
