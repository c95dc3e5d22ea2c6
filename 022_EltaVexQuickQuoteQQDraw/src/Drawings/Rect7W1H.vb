' Describes a one-row unit of seven side-by-side openings by filling a position table and passing
' it to CreateOpenings on the RectWxH base class. Initialize runs after the base constructor in
' both constructors. This class declares no layout or Draw code of its own.
Option Strict On
Option Explicit On

Imports System.Diagnostics


Namespace Drawings
    <DrawingType(DrawingType.Rect7W1H)>
    Friend NotInheritable Class Rect7W1H
        Inherits RectWxH
        Private Const thisDrawingType As DrawingType = DrawingType.Rect7W1H

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub


        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect7W1H)
            ' The inclusive bounds (0, 6) give one row of seven columns. This is the six-opening
            ' layout with a Center position added at index 3.
            Dim openTable(0, 6) As DLO.DLOPosition
            openTable(0, 0) = DLO.DLOPosition.Left

            openTable(0, 1) = DLO.DLOPosition.LeftCenterLeft
            openTable(0, 2) = DLO.DLOPosition.LeftCenterRight

            ' Index 3 is the middle of indices 0 to 6, with three positions on each side.
            openTable(0, 3) = DLO.DLOPosition.Center

            openTable(0, 4) = DLO.DLOPosition.RightCenterLeft
            openTable(0, 5) = DLO.DLOPosition.RightCenterRight

            openTable(0, 6) = DLO.DLOPosition.Right

            ' Every cell is set before this call; a missed cell would hold the enum's default
            ' value.
            CreateOpenings(openTable, componentInfo, Nothing)

        End Sub
    End Class

End Namespace
