' Builds a component whose outline is a rectangle with only its two upper corners cut off, holding
' one inset opening. Initialize computes the six-point outline into drawingPath before
' CreateCenterDLO traces the opening from it. Draw renders the opening before the outline curves.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements.ComponentInfo
Imports EltaVex.QuickQuote.QQDraw.Assemblers
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings

    ''' <summary>
    ''' The attribute tags the class with the OctagonTop drawing type, and Initialize asserts that
    ''' componentInfo matches it in debug builds.
    ''' </summary>
    <Drawings.DrawingType(DrawingType.OctagonTop)>
    Friend NotInheritable Class OctagonTop

        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.OctagonTop

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.new(componentInfo)

            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.new(x, y, componentInfo)

            ' Initialize reads MyBase.Bounds, so it follows the base constructor.
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Mull components skip setting extents. The opening is drawn before the outline curves.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If (Not IsMullComponent) Then

                Surface.SetDrawingExtents(MyBase.Bounds)
            End If

            For Each dlo In dloList

                DirectCast(dlo, DrawingElements.Component).Draw(Surface)

            Next

            For Each seCurve In drawingPath

                DirectCast(seCurve, Curve).Draw(Surface)
            Next

        End Sub

        ''' <summary>
        ''' The border runs inward from drawingPath at a constant sashWidth around the center of
        ''' Bounds, and the opening's rectangle is Bounds inflated by minus sashWidth on each axis.
        ''' </summary>
        Private Function CreateCenterDLO(ByVal dloInfo As DrawingElementInfo.DLOInfo, ByVal sashWidth As Double) As DrawingElements.Component


            Dim rect As Geometry.RectangleF = MyBase.Bounds

            Dim p As New Geometry.PointF(rect.X + rect.Width / 2D, rect.Y + +rect.Height / 2D)

            rect = Nothing

            Dim parentPath As Curves = Figure.CreateConstantWidthBorder(drawingPath, p, sashWidth)

            Return DrawingElement.CreateDLO(DLO.DLOType.Polygon, RectangleF.Inflate(MyBase.Bounds, -sashWidth, -sashWidth), parentPath, dloInfo)

        End Function

        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

            Dim rotateAngle As Double = 22.5 / 180 * Math.PI
            Dim widthInset As Double
            Dim arrayOfPoints(5) As PointF

            ' Narrow bounds use half the width. Otherwise the full height, not halved, is
            ' multiplied by (1 - tan 22.5°) ≈ 0.5858. Width 40 and height 100 give 20 * 0.5858 ≈
            ' 11.72, while width 100 and height 60 give 60 * 0.5858 ≈ 35.15.
            If MyBase.Bounds.Width < MyBase.Bounds.Height Then
                widthInset = MyBase.Bounds.Width / 2 * CSng(1.0F - Math.Tan(rotateAngle))
            Else
                widthInset = MyBase.Bounds.Height * CSng(1.0F - Math.Tan(rotateAngle))
            End If

            ' Both bottom corners sit exactly on Bounds.Bottom, so only the top corners are cut.
            ' The points go up the left side, across the top and down the right, treating Top as
            ' the larger Y value.
            arrayOfPoints(0) = New PointF(MyBase.Bounds.Left, MyBase.Bounds.Bottom)
            arrayOfPoints(1) = New PointF(MyBase.Bounds.Left, MyBase.Bounds.Top - widthInset)
            arrayOfPoints(2) = New PointF(MyBase.Bounds.Left + widthInset, MyBase.Bounds.Top)
            arrayOfPoints(3) = New PointF(MyBase.Bounds.Right - widthInset, MyBase.Bounds.Top)
            arrayOfPoints(4) = New PointF(MyBase.Bounds.Right, MyBase.Bounds.Top - widthInset)
            arrayOfPoints(5) = New PointF(MyBase.Bounds.Right, MyBase.Bounds.Bottom)
            '---------------
            'create the Polygon here
            Me.drawingPath = Figure.CreatePolygon(arrayOfPoints)

        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.OctagonTop)

            ' CreateOutline comes first because CreateCenterDLO reads drawingPath.
            CreateOutline(componentInfo)

            dloList = New DrawingElements.ComponentCollection()

            dloList.Add(CreateCenterDLO(componentInfo.DLOInfoCollection(DLO.DLOPosition.Center), _
                                        componentInfo.FramingWidth))
        End Sub


#Region " Fields "

        Private dloList As DrawingElements.ComponentCollection

        Private drawingPath As Curves

#End Region

    End Class

End Namespace
