' Draws a rectangular casement with one rectangular opening, inset from the bounds by
' FramingWidth, followed by an outer rectangle and an inner rectangle inset by CasementWidth. Both
' constructors pass to the base constructor and then call Initialize. Initialize stores the
' casement width and builds the one-item opening list, which Draw later walks before it draws the
' two rectangles.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Geometry


Namespace Drawings

    <DrawingTypeAttribute(DrawingType.Casement)> _
    Friend NotInheritable Class Casement
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.Casement

        ''' <summary>
        ''' Inset that Draw applies to every side for the inner rectangle. For example, 40 by 60
        ''' bounds with CasementWidth 3 give a 34 by 54 inner rectangle.
        ''' </summary>
        Private casementWidth As Double
        Private dloList As ComponentCollection


        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Initialize(componentInfo)
        End Sub


        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Initialize(componentInfo)
        End Sub


        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' The surface extents are set to this component's bounds only when IsMullComponent is
            ' false.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            Dim dlo As DrawingElements.Component
            For Each dlo In dloList
                dlo.Draw(Surface)
            Next dlo

            With Surface
                .DrawRectangle(Me.Bounds)
                .DrawRectangle(RectangleF.Inflate(Me.Bounds, -casementWidth, -casementWidth))
            End With
        End Sub


        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Casement)

            casementWidth = componentInfo.CasementWidth

            ' The opening is built from componentInfo.Bounds, while Draw uses Me.Bounds for both
            ' rectangles.
            dloList = New ComponentCollection()
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, _
                                                 RectangleF.Inflate(componentInfo.Bounds, -componentInfo.FramingWidth, -componentInfo.FramingWidth), _
                                                 componentInfo.DLOInfoCollection(DLOPosition.Center)))
        End Sub

    End Class

End Namespace
