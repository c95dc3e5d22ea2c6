' Builds a top-view drawing of a corner mull from two components keyed "A1" and "A2", with a
' generated corner shoulder above them. Which side bar shapes the shoulder depends on the
' horizontal orientation. The constructor passes the bounds to the base class, then CreateMull
' sets the height and places the components. Draw sets the extents and draws the components in the
' order they were added.
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings.Mulls

    <MullType(MullTypes.Corner_TopView)> Class Corner_TopView
        Inherits Mull

        Private Const thisDrawingType As MullTypes = MullTypes.Corner_TopView

        Private m_componentList As List(Of Component)
        Private m_mullBounds As RectangleF

        Public Sub New(ByVal mullInfo As MullInfo)
            MyBase.New(mullInfo.Bounds, MullTypes.Corner_TopView)
            Debug.Assert(mullInfo.MullType = MullTypes.Corner_TopView)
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
            Dim rightSideBar As ComponentInfo = mullInfo.Components("A2")
            Dim separation As Double

            Dim mullHeight As Double

            If mullInfo.DrawingUnit = MeasurementUnits.Inch Then
                separation = 2
            Else
                separation = 50.8
            End If

            ' The height always starts from the left bar's height. The angle's sine multiplies the
            ' left bar's width for Left orientation and the right bar's width otherwise.
            If mullInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                mullHeight = leftSideBar.Height + separation + Math.Sin(mullInfo.OpeningAngle * Math.PI / 180) * leftSideBar.Width
            Else
                mullHeight = leftSideBar.Height + separation + Math.Sin(mullInfo.OpeningAngle * Math.PI / 180) * rightSideBar.Width
            End If

            ' SetHeight must precede the read of Bounds.Top, because the shoulder is positioned
            ' from the updated top.
            Me.SetHeight(mullHeight)

            Dim left As Double = 0
            Dim bottom As Double = Me.Bounds.Top

            Dim topComponent As New ComponentInfo
            With topComponent
                .DrawingType = DrawingTypes.TopViewCorner
                .OpeningAngle = mullInfo.OpeningAngle
                .HorizontalOrientation = mullInfo.HorizontalOrientation
                ' For the chosen bar, the shoulder's horizontal run is width × cos and its rise is
                ' width × sin. At 60° with a width of 10, that gives about 5 and 8.66. RightWidth
                ' is set only in the Left branch.
                If .HorizontalOrientation = HorizontalOrientations.Left Then
                    .ShoulderWidth = Math.Cos(mullInfo.OpeningAngle * Math.PI / 180) * leftSideBar.Width
                    .Height = Math.Sin(mullInfo.OpeningAngle * Math.PI / 180) * leftSideBar.Width
                    .RightWidth = rightSideBar.Width
                    .Width = rightSideBar.Width + leftSideBar.Width
                Else
                    .ShoulderWidth = Math.Cos(mullInfo.OpeningAngle * Math.PI / 180) * rightSideBar.Width
                    .Height = Math.Sin(mullInfo.OpeningAngle * Math.PI / 180) * rightSideBar.Width
                    ' In the non-Left case the shoulder's width is the left bar's full width plus
                    ' the right bar's horizontal run, not both full widths.
                    .Width = leftSideBar.Width + .ShoulderWidth
                End If
            End With

            ' Subtracting the shoulder height from the top places the shoulder flush against the
            ' mull's top edge.
            bottom -= topComponent.Height
            m_componentList.Add(DrawingElement.CreateComponentInMull(left, bottom, topComponent))

            bottom = 0
            m_componentList.Add(DrawingElement.CreateComponentInMull(left, bottom, leftSideBar))
            left += leftSideBar.Width

            ' The right bar sits directly after the left bar at y = 0.
            m_componentList.Add(DrawingElement.CreateComponentInMull(left, bottom, rightSideBar))

        End Sub

    End Class

End Namespace
