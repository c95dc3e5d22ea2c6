' Describes a one-row unit of five side-by-side openings by filling a position table and passing
' it to CreateOpenings on the RectWxH base class. No layout or Draw code is declared in this
' class. Both constructors call the base constructor before Initialize.
Imports System.Diagnostics

Namespace Drawings
    <DrawingType(DrawingType.Rect5W1H)>
    Friend NotInheritable Class Rect5W1H
        Inherits RectWxH

        Private Const thisDrawingType As DrawingType = DrawingType.Rect5W1H

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub


        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect5W1H)

            ' Visual Basic array bounds are inclusive, so (0, 4) gives one row of five columns.
            ' The positions are listed left to right by column index.
            Dim openTable(0, 4) As DLO.DLOPosition
            openTable(0, 0) = DLO.DLOPosition.Left
            openTable(0, 1) = DLO.DLOPosition.CenterLeft
            openTable(0, 2) = DLO.DLOPosition.Center
            openTable(0, 3) = DLO.DLOPosition.CenterRight
            openTable(0, 4) = DLO.DLOPosition.Right

            ' Called only after every cell is set; an unset cell would hold the enum's default
            ' value rather than a chosen position.
            CreateOpenings(openTable, componentInfo, Nothing)

        End Sub
    End Class
End Namespace
