' Lays out up to a 6 by 6 grid of components named by row letter A–F and column number 1–6 inside
' a stack mull. CreateMull gathers the present components, computes each one's left and y position
' from cells already placed above or to its left, and fills the component list. Draw sets the
' extents, draws each component, then draws the mull's bounding rectangle over them.
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings.Mulls

    <MullType(MullTypes.Stack)> Class Stack
        Inherits Mull

        Private Const thisDrawingType As MullTypes = MullTypes.Stack

        Private m_componentList As List(Of Component)

        Public Sub New(ByVal mullInfo As MullInfo)
            MyBase.New(mullInfo.Bounds, MullTypes.Stack)

            Debug.Assert(mullInfo.MullType = MullTypes.Stack)

            m_componentList = New List(Of Component)

            CreateMull(mullInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Set the extents on the drawing surface.
            Surface.SetDrawingExtents(MyBase.Bounds)

            ' Draw all of the components.
            For Each component As Component In m_componentList
                component.Draw(Surface)
            Next

            ' Any Mull graphics.
            With Surface
                ' The outline is drawn after the components, so it lies on top of their edges.
                .DrawRectangle(MyBase.Bounds)
            End With
        End Sub

        Private Sub CreateMull(ByVal mullInfo As MullInfo)
            Const someRows As Integer = 6
            Const someColumns As Integer = 6

            ' Retrieve the enitre set of components from MullInfo so we can use
            ' other named components alter to align the grid of components.
            ' Seed the component matrix from the mull info.
            Dim seedComponent As ComponentInfo
            ' Cells stay Nothing where no component exists for the key. Every later pass skips
            ' those empty cells.
            Dim seedComponents(someRows - 1, someColumns - 1) As ComponentInfo

            Dim RowHeadings As String() = {"A", "B", "C", "D", "E", "F"}
            Dim rowNumber As Integer
            Dim columnNumber As Integer

            Dim componentName As String
            Dim componentKey As String

            For rowNumber = 0 To someRows - 1
                For columnNumber = 0 To someColumns - 1
                    ' Keys combine the row letter with a 1-based column: row index 1 and column
                    ' index 2 give "B3".
                    componentKey = RowHeadings(rowNumber) & (columnNumber + 1).ToString
                    seedComponent = mullInfo.Components(componentKey)
                    If (Not (seedComponent Is Nothing)) Then
                        seedComponents(rowNumber, columnNumber) = seedComponent
                    End If
                Next
            Next

            ' Align the grid components in 
            ' Compute dimensions from first component.
            Dim rowColumn As Integer
            Dim followingColumn As Integer
            Dim overColumn As Integer
            Dim targetNumber As Integer
            Dim sourceComponent As ComponentInfo
            Dim targetFound As Boolean

            ' Both arrays are filled in row-major order, so any cell above or to the left is
            ' already computed when a later cell reads it. Cells with no placed neighbour keep the
            ' default of 0.
            Dim lefts(someRows - 1, someColumns - 1) As Double
            Dim tops(someRows - 1, someColumns - 1) As Double

            For rowNumber = 0 To someRows - 1
                For columnNumber = 0 To someColumns - 1
                    seedComponent = seedComponents(rowNumber, columnNumber)
                    If (Not (seedComponent Is Nothing)) Then

                        If columnNumber = 0 AndAlso rowNumber = 0 Then
                            ' the top left
                            lefts(0, 0) = 0
                            ' A cell's y value is the y of the cell above it (here the mull's top)
                            ' minus its own height. That value is passed as y to
                            ' CreateComponentInMull.
                            tops(0, 0) = (Bounds.Top - seedComponent.Height)
                        ElseIf (rowNumber = 0) Then
                            ' the top row
                            tops(0, columnNumber) = (Bounds.Top - seedComponent.Height)
                            ' In the top row, walk left to the nearest occupied cell and add its
                            ' width. If A1 has width 10 and A2 is empty, A3 gets a left of 10.
                            targetNumber = (columnNumber - 1)
                            While targetNumber >= 0
                                sourceComponent = seedComponents(0, targetNumber)
                                If Not IsNothing(sourceComponent) Then
                                    lefts(0, columnNumber) = lefts(0, targetNumber) + sourceComponent.Width
                                    Exit While
                                End If
                                targetNumber = targetNumber + (-1)
                            End While
                        ElseIf (columnNumber = 0) Then
                            ' the left column
                            lefts(rowNumber, 0) = 0
                            ' In the left column, walk up to the nearest occupied cell and
                            ' subtract this cell's height from that cell's y value.
                            targetNumber = (rowNumber - 1)
                            While targetNumber >= 0
                                sourceComponent = seedComponents(targetNumber, 0)
                                If Not IsNothing(sourceComponent) Then
                                    tops(rowNumber, 0) = (tops(targetNumber, 0) - seedComponent.Height)
                                    Exit While
                                End If
                                targetNumber = targetNumber + (-1)
                            End While
                        Else
                            targetFound = False
                            ' some in a row
                            overColumn = (columnNumber - 1)
                            While overColumn >= 0
                                followingColumn = rowNumber
                                While followingColumn >= 0
                                    sourceComponent = seedComponents(followingColumn, overColumn)
                                    If Not IsNothing(sourceComponent) Then
                                        lefts(rowNumber, columnNumber) = lefts(followingColumn, overColumn) + sourceComponent.Width
                                        targetFound = True
                                    End If
                                    If targetFound Then
                                        Exit While
                                    End If
                                    followingColumn = followingColumn + (-1)
                                End While
                                If targetFound Then
                                    Exit While
                                End If
                                overColumn = overColumn + (-1)
                            End While

                            ' some in a column

                            targetFound = False
                            ' For the vertical position, scan rows upward from row − 1, and within
                            ' each row scan columns leftward from the current column. The first
                            ' occupied cell's y value minus this cell's height becomes this cell's
                            ' y value.
                            rowColumn = (rowNumber - 1)
                            While rowColumn >= 0
                                followingColumn = columnNumber
                                While followingColumn >= 0
                                    sourceComponent = seedComponents(rowColumn, followingColumn)
                                    If Not IsNothing(sourceComponent) Then
                                        tops(rowNumber, columnNumber) = (tops(rowColumn, followingColumn) - seedComponent.Height)
                                        targetFound = True
                                    End If
                                    If targetFound Then
                                        Exit While
                                    End If
                                    followingColumn = (followingColumn + -1)
                                End While
                                If targetFound Then
                                    Exit While
                                End If
                                rowColumn = (rowColumn + -1)
                            End While
                        End If
                    End If
                Next
            Next


            ' Components are re-read from mullInfo by key and added in row-major order, which also
            ' becomes their draw order.
            For rowNumber = 0 To someRows - 1
                For columnNumber = 0 To someColumns - 1
                    componentName = RowHeadings(rowNumber) & (columnNumber + 1).ToString
                    seedComponent = mullInfo.Components(componentName)
                    If (Not (seedComponent Is Nothing)) Then
                        m_componentList.Add(DrawingElement.CreateComponentInMull(lefts(rowNumber, columnNumber), tops(rowNumber, columnNumber), seedComponent))
                    End If
                Next
            Next

        End Sub

    End Class

End Namespace
