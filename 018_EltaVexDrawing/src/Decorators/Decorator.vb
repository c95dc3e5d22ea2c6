Option Strict On
Option Explicit On
Option Infer Off

Imports System.Reflection
Imports System.Drawing

Namespace Decorators
''' <summary>Constructs a full chain of <see cref="DrawingElements.DecoratorComponent">Decorator
''' Components</see> to correctly reproduce the visuals specified in
''' <see cref="DrawingElements.DrawingElement.Draw"/>.</summary>
''' <example>These are some of the decorators that may be created:
''' <list type="bullet">
''' <item><see cref="DrawingElements.Rectangle"/> (defined in the Rectangle class)</item>
''' <item><see cref="Decorators.AristocratRectangle"/></item>
''' <item><see cref="SashRectangle"/> (defined in the Rectangle class)</item>
''' <item><see cref="Decorators.Radius"/></item>
''' <item><see cref="SashRadius"/></item>
''' </list>
''' </example>
Friend NotInheritable Class Decorator
    ''' <summary>
    ''' Only shared factory members are exposed, so no instances are ever made.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>Creates the decorator chain using the proper factory methods.</summary>
    ''' <param name="component">The <see cref="DrawingElements.DLOComponent">DLO Component</see>
    ''' to be decorated.</param>
    ''' <param name="dloInfo">A <see cref="DrawingElementInfo.DLOInfo">DLO Information
    ''' class</see> that defines the bar width, dlo type, bar type, etc.</param>
    ''' <returns>The most outside <c>Component</c> to the Decorator chain.</returns>
    ''' <remarks>This routine is coded sequentially to make it easier to maintain. It first
    ''' builds the basic geometry, then the decorators that modify the visuals.</remarks>
    Public Shared Function CreateDecorators( _
        ByVal component As DrawingElements.DLOComponent, _
        ByVal dloInfo As DrawingElementInfo.DLOInfo) As DrawingElements.Component

        Dim dloType As DLO.DLOTypes = component.DLOType

        ' The order sets the chain. Each step wraps the previous one, so the base is innermost,
        ' then Handing, then sash, and the bars end up outermost.
        Dim decorated As DrawingElements.DecoratorComponent = New Decorators.DecoratorBase(component, dloInfo)

        decorated = New Decorators.Handing(decorated)

        ' CreateSash and CreateBars may hand back their input unchanged, when there is no sash or
        ' the bar type is None.
        decorated = CreateSash(decorated, dloType)

        decorated = CreateBars(decorated, dloInfo.BarType, dloType)

        Return decorated
    End Function

    ''' <summary>Creates polygon lites (continuous rectangles with no bars) based on the
    ''' rules stored in the componentInfo.</summary>
    ''' <remarks>componentInfo contains information about the span which is used to draw each lite.
    ''' dloPositions determines the arrangement of the lites.</remarks>
    Public Shared Sub CreatePolygonLites( _
        ByVal dloList As List(Of DrawingElements.Component), _
        ByVal innerBorder As List(Of Geometry.Curve), _
        ByVal componentInfo As DrawingElementInfo.ComponentInfo, _
        ByVal dloPositions() As DLO.DLOPositions)

        Dim points As New List(Of Geometry.PointF)
        Dim mullionWidth As Double = componentInfo.MullionWidth
        Dim dloCount As Integer = componentInfo.DLOInfoCollection.Count
        Dim dloInfo As DrawingElementInfo.DLOInfo
        Dim x As Double

        Dim sLeft As Geometry.LineSegment = Nothing
        Dim sRight As Geometry.LineSegment = Nothing

        ' Lites are built left to right, and x carries the sum of the opening widths so far.
        ' dloPositions needs at least dloCount entries. With a single lite only the first branch
        ' runs.
        For nDLO As Integer = 0 To dloCount - 1

            points.Clear()
            dloInfo = componentInfo.DLOInfoCollection(dloPositions(nDLO))

            If nDLO = 0 Then
                ' left mullion

                x = 0.0
                sLeft = New Geometry.LineSegment(x + mullionWidth * 0.5, _
                                componentInfo.Bounds.Bottom, x + mullionWidth * 0.5, componentInfo.Bounds.Top)

                ' For example, with an opening width of 30 and a mullion width of 2, the first
                ' lite ends at x = 30 - 1 = 29.
                x += dloInfo.OpeningWidth

                sRight = New Geometry.LineSegment(x - mullionWidth * 0.5, _
                                componentInfo.Bounds.Bottom, x - mullionWidth * 0.5, componentInfo.Bounds.Top)

                ' The cast expects clipping a line to give a line. Every curve in innerBorder must
                ' also be a LineSegment, or the casts below throw.
                sRight = DirectCast(Geometry.Calc.ClipCurveToPolygon(sRight, innerBorder), Geometry.LineSegment)


                For Each c As Geometry.Curve In innerBorder

                    Dim s As Geometry.LineSegment = DirectCast(c, Geometry.LineSegment)

                    ' Border vertices above the mullion's midpoint come before the mullion's ends
                    ' and those below come after, so the polygon's order follows the order of
                    ' innerBorder.
                    If componentInfo.Bounds.Left < s.P0.X AndAlso s.P0.X < sRight.P0.X AndAlso _
                          s.P0.Y > (sRight.P0.Y + sRight.P1.Y) / 2.0 Then
                        points.Add(s.P0)
                    End If
                Next

                points.Add(sRight.P1)
                points.Add(sRight.P0)

                For Each c As Geometry.Curve In innerBorder

                    Dim s As Geometry.LineSegment = DirectCast(c, Geometry.LineSegment)
                    If componentInfo.Bounds.Left < s.P0.X AndAlso s.P0.X < sRight.P0.X AndAlso _
                       s.P0.Y < (sRight.P0.Y + sRight.P1.Y) / 2.0 Then
                        points.Add(s.P0)
                    End If
                Next

            ElseIf nDLO < dloCount - 1 Then
                ' center mullions

                sLeft = New Geometry.LineSegment(x + mullionWidth * 0.5, _
                        componentInfo.Bounds.Bottom, x + mullionWidth * 0.5, componentInfo.Bounds.Top)

                sLeft = DirectCast(Geometry.Calc.ClipCurveToPolygon(sLeft, innerBorder), Geometry.LineSegment)

                x += dloInfo.OpeningWidth

                sRight = New Geometry.LineSegment(x - mullionWidth * 0.5, _
                        componentInfo.Bounds.Bottom, x - mullionWidth * 0.5, componentInfo.Bounds.Top)

                sRight = DirectCast(Geometry.Calc.ClipCurveToPolygon(sRight, innerBorder), Geometry.LineSegment)

                points.Add(sLeft.P0)
                points.Add(sLeft.P1)

                For Each c As Geometry.Curve In innerBorder

                    Dim s As Geometry.LineSegment = DirectCast(c, Geometry.LineSegment)
                    ' This middle branch splits upper and lower vertices at the vertical middle of
                    ' the bounds, not at the mullion's midpoint.
                    If sLeft.P1.X < s.P0.X AndAlso s.P0.X < sRight.P1.X AndAlso _
                       s.P0.Y > componentInfo.Bounds.Bottom + componentInfo.Bounds.Height * 0.5 Then
                        points.Add(s.P0)
                    End If
                Next

                points.Add(sRight.P1)
                points.Add(sRight.P0)

                For Each c As Geometry.Curve In innerBorder

                    Dim s As Geometry.LineSegment = DirectCast(c, Geometry.LineSegment)
                    If sLeft.P0.X < s.P0.X AndAlso s.P0.X < sRight.P0.X AndAlso _
                       s.P0.Y < componentInfo.Bounds.Bottom + componentInfo.Bounds.Height * 0.5 Then
                        points.Add(s.P0)
                    End If
                Next

            Else
                ' right most mullion

                Dim rightMullionFound As Boolean = False

                ' Here sRight holds the mullion on this lite's left side, centred half a mullion
                ' width past x.
                sRight = New Geometry.LineSegment(x + mullionWidth * 0.5, _
                        componentInfo.Bounds.Bottom, x + mullionWidth * 0.5, componentInfo.Bounds.Top)

                sRight = DirectCast(Geometry.Calc.ClipCurveToPolygon(sRight, innerBorder), Geometry.LineSegment)

                ' Vertices right of the mullion are kept. rightMullionFound makes sure the
                ' mullion's P0 end is inserted only once, where the border crosses back over it.
                For Each c As Geometry.Curve In innerBorder

                    Dim s As Geometry.LineSegment = DirectCast(c, Geometry.LineSegment)
                    If s.P0.X > sRight.P0.X Then
                        points.Add(s.P0)
                        If Not rightMullionFound AndAlso s.P1.X < sRight.P0.X Then
                            points.Add(sRight.P0)
                            rightMullionFound = True
                        End If
                    ElseIf s.P1.X > sRight.P0.X Then
                        points.Add(sRight.P1)
                    ElseIf Not rightMullionFound Then
                        points.Add(sRight.P0)
                        rightMullionFound = True
                    End If
                Next

            End If

            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, _
                    componentInfo.Bounds, Geometry.Figure.CreatePolygon(points), _
                    componentInfo.DLOInfoCollection(dloPositions(nDLO))))
        Next

    End Sub

#Region " Bars: Base class Bars "
    ''' <summary>Creates a decorator bar type specific to the <paramref name="barType"/> and
    ''' <paramref name="dloType"/> using reflection on the executing assembly looking
    ''' for the <see cref="BarTypeAttribute">BarType Attribute</see>.</summary>
    ''' <param name="innerComponent">The Component to be decorated.</param>
    ''' <param name="barType">The <see cref="BarTypes"/>.</param>
    ''' <param name="dloType">The <see cref="DLO.DLOTypes"/>.</param>
    ''' <returns>The decorated component.</returns>
    ''' <remarks>This routine avoids having to create a large 'Select Case' statement
    ''' to find the appropriate class. It also allows for clean extensibility should more
    ''' Bar Types be added later.</remarks>
    Private Shared Function CreateBars( _
        ByVal innerComponent As DrawingElements.DecoratorComponent, _
        ByVal barType As BarTypes, _
        ByVal dloType As DLO.DLOTypes _
        ) As DrawingElements.DecoratorComponent

        ' With no bars, the chain is returned untouched and no reflection is done.
        If barType = BarTypes.None Then

            Return innerComponent
        Else
            ' Reflection is used here to explicitly find the bar type based on the DLO type.
            Dim decoratorType As Type = Nothing
            ' Every type in the executing assembly is scanned on each call, so bar classes must
            ' live in this assembly and carry BarTypeAttribute.
            Dim ae As New AttributeEnumerator(GetType(BarTypeAttribute))
            Dim barAttribute As BarTypeAttribute

            For Each barAttribute In ae

                If barAttribute.BarType = barType AndAlso _
                     barAttribute.DloType = dloType Then
                    ' CurrentContainingType names the class whose attribute is current, so it has
                    ' to be read before the enumerator moves on.
                    decoratorType = ae.CurrentContainingType
                    Exit For
                End If
            Next
            ' A bar and opening pair with no marked class is an error, not a silent fallback to no
            ' bars.
            If decoratorType Is Nothing Then
                Throw New InvalidBarTypeInDloException(barType, dloType)
            End If
            ' The matched class is built with the inner component as its only argument, as
            ' AristocratRectangle's constructor takes, and it must be a DecoratorComponent for the
            ' cast.
            Return DirectCast( _
                DrawingElement.CreateObjectInstance(decoratorType, New Object() {innerComponent}), _
                    DrawingElements.DecoratorComponent)
        End If
    End Function
#End Region


#Region " Sash "
    ''' <summary>Creates the sash bar.</summary>
    ''' <param name="innerComponent">The Component to be decorated.</param>
    ''' <param name="dloType">The <see cref="DLO.DLOTypes"/>.</param>
    ''' <returns>The decorated component.</returns>
    Private Shared Function CreateSash( _
            ByVal innerComponent As DrawingElements.DecoratorComponent, _
            ByVal dloType As DLO.DLOTypes _
        ) As DrawingElements.DecoratorComponent

        ' NOTES:
        ' 1) Applies only to ellipse, circle, rectangle, or patio doors.
        ' 2) Rectangle DLO type:
        '       a) Sash Top Shape: Rectangle, Arc, Polygon
        '       b) Integral Bar Outside Sash: true, false
        '         !!If false, then we need to project the sash out to the trim sash end by
        '           the amount of Sash Width
        '         If Sash Width = 0.0, then the project is to the trim sash.
        '       c) Last Mullion Structural: true, false
        ' 3) Patio Door DLO Type
        '       a) Integral Bar Outside Sash: true, false

        Dim sashWidth As Double = 0.0

        ' Any exception while reading the sash width is taken to mean there is no sash.
        Try

            sashWidth = innerComponent.DLOInfo.SashWidth

        Catch
            ' NO SASH 
            sashWidth = 0.0
        End Try

        ' A width of exactly zero skips the sash decorator altogether.
        If sashWidth = 0.0 Then

            Return innerComponent
        End If

        Dim sash As DrawingElements.DecoratorComponent
        Dim topShape As DLO.DloTopShapes

        Select Case dloType

            Case DLO.DLOTypes.Polygon
                sash = New Decorators.SashPolygon(innerComponent)

            Case DLO.DLOTypes.Rectangle

                topShape = innerComponent.DLOInfo.SashTopShape

                ' Only Arc and None are handled; any other top shape throws.
                Select Case topShape
                    Case DLO.DloTopShapes.Arc
                        sash = New Decorators.SashArcTop(innerComponent)

                    Case DLO.DloTopShapes.None
                        sash = New Decorators.SashRectangle(innerComponent)

                    Case Else
                        Throw New InvalidSashTopShapeException(topShape)
                End Select

            Case DLO.DLOTypes.Circle
                sash = New Decorators.SashRadius(innerComponent)

            ' Patio doors use the same sash decorator as circles.
            Case DLO.DLOTypes.PatioDoor


                sash = New Decorators.SashRadius(innerComponent)

            Case DLO.DLOTypes.DoubleArch
                sash = New Decorators.SashInvertedArc(innerComponent)

            Case DLO.DLOTypes.Gothic
                sash = New Decorators.SashGothic(innerComponent)

            ' Opening types not listed here throw, even when a sash width is set.
            Case Else
                Throw New InvalidDloTypeException(dloType)
        End Select

        Return sash
    End Function
#End Region

End Class
End Namespace
