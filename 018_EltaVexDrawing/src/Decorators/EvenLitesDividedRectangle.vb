Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Decorators
    ''' <summary>
    ''' Base class for bars divided into upper and lower portions.
    ''' </summary>
    Friend MustInherit Class EvenLitesDivided
        Inherits DecoratorComponent

        ''' <summary>
        ''' Constructs an EvenLitesDivided object.
        ''' </summary>
        ''' <param name="innerComponent">Component to be decorated with Lites.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

#Region " Helper Methods "

        ''' <summary>
        ''' Constructs the Lites for an DecoratorComponent with even Lites.
        ''' </summary>
        ''' <param name="litesWide">How many door lites are there across.</param>
        ''' <param name="litesHigh">How many door lites are there going up.</param>
        ''' <param name="barWidth">The bar width.</param>
        ''' <param name="bounds">The bounds in which to setup the Lites.</param>
        ''' <returns>A list of line segments representing the Lites.</returns>
        ''' <remarks></remarks>
        Protected Overloads Shared Function CreateLites(ByVal litesWide As Integer, _
                                                        ByVal litesHigh As Integer, _
                                                        ByVal barWidth As Double, _
                                                        ByVal bounds As RectangleF) As LineSegment()
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim units As Double
            Dim counter As Integer = 0
            ' This is an upper bound for two lines per interior bar. With one lite each way the
            ' array is empty.
            Dim loopArray As Integer = ((litesHigh - 1) + (litesWide - 1)) * 2 - 1
            Dim litesArray(loopArray) As LineSegment
            Dim height As Double = (bounds.Height / litesHigh)

            For i As Integer = 0 To litesHigh - 2
                ' Example: Bottom 10, Height 90 and litesHigh 3 give centres at 40 and 70. With
                ' barWidth 2 the edges are 41/39 and 71/69.
                units = bounds.Bottom + (i + 1) * height

                ' Lines end exactly at Left and Right; a rectangle needs no clipping.
                litesArray(counter) = New LineSegment(bounds.Left, units + barWidth / 2, bounds.Right, units + barWidth / 2)
                counter += 1
                litesArray(counter) = New LineSegment(bounds.Left, units - barWidth / 2, bounds.Right, units - barWidth / 2)
                counter += 1
            Next

            Dim width As Double = (bounds.Width / litesWide)

            For i As Integer = 0 To litesWide - 2
                units = bounds.Left + (i + 1) * width

                litesArray(counter) = New LineSegment(units + barWidth / 2, bounds.Bottom, units + barWidth / 2, bounds.Top)
                counter += 1
                litesArray(counter) = New LineSegment(units - barWidth / 2, bounds.Bottom, units - barWidth / 2, bounds.Top)
                counter += 1
            Next

            Debug.Assert(litesArray IsNot Nothing)
            ' A non-empty array is expected only when at least one bar exists.
            If litesHigh > 1 OrElse litesWide > 1 Then
                Debug.Assert(litesArray.Length > 0)
            End If

            Return litesArray
        End Function

#End Region 'Helper Methods

    End Class

    ''' <summary>
    ''' Draws the pattern used to create rectangle even lites with upper and lower bars.
    ''' </summary>
    <BarType(BarTypes.EvenLitesBarHorz, EltaVex.Drawing.DLO.DLOTypes.Rectangle)> _
    Friend Class EvenLitesRectangleBarHorz
        Inherits EvenLitesDivided

#Region "Constructor"
        ''' <summary>
        ''' Constructs an EvenLitesRectangleBarHorz object.
        ''' </summary>
        ''' <param name="innerComponent">Component to be decorated with Lites.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            ' The three arrays are set only here, and Draw reads them on every call.
            Me.CreateLines(innerComponent.DLOInfo)
        End Sub
#End Region 'Constructor

        Private m_dividers As LineSegment()
        Private m_lowerBars As LineSegment()
        Private m_upperBars As LineSegment()

        ''' <summary>
        ''' Draws the path of this DecoratorComponent, as well as any inner Components.
        ''' </summary>
        ''' <param name="surface"></param>
        ''' <remarks></remarks>
        Public Overrides Sub Draw(ByVal surface As IDraw)
            Me.Component.Draw(surface)

            ' ForeColor is restored at the end so later drawing keeps its colour. Dividers are
            ' drawn black and bars blue.
            Dim originalForeColor As System.Drawing.Color = surface.ForeColor
            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
            Dim line As LineSegment
            For Each line In m_dividers
                line.Draw(surface)
            Next line

            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
            Dim upperLine As LineSegment
            For Each upperLine In m_upperBars
                upperLine.Draw(surface)
            Next upperLine

            Dim lowerLine As LineSegment
            For Each lowerLine In m_lowerBars
                lowerLine.Draw(surface)
            Next lowerLine
            surface.ForeColor = originalForeColor
        End Sub

        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            Dim barWidth As Double = dloInfo.BarWidth
            Dim horizontalBarOffset As Double = dloInfo.HorizontalBarOffset
            Dim horizontalBarWidth As Double = dloInfo.HorizontalBarWidth
            Dim litesHigh As Integer = dloInfo.LitesHigh
            Dim litesHighUpper As Integer = dloInfo.LitesHighUpper
            Dim litesWide As Integer = dloInfo.LitesWide

            ' This is the centre of the horizontal divider, HorizontalBarOffset past
            ' Bounds.Bottom.
            Dim units As Double = Me.Bounds.Bottom + dloInfo.HorizontalBarOffset

            ReDim m_dividers(1)

            m_dividers(0) = New LineSegment( _
                Me.Bounds.Left, units - horizontalBarWidth / 2, _
                Me.Bounds.Right, units - horizontalBarWidth / 2)
            m_dividers(1) = New LineSegment( _
                Me.Bounds.Left, units + horizontalBarWidth / 2, _
                Me.Bounds.Right, units + horizontalBarWidth / 2)

            ' The lower grid spans from Bounds.Bottom to the first divider line. Example: offset
            ' 40 and divider width 4 give a height of 38.
            Dim rect As New RectangleF(Me.Bounds.Left, Me.Bounds.Bottom, Me.Bounds.Width, m_dividers(0).P0.Y - Me.Bounds.Bottom)
            ' The lower grid gets the rows not given to the upper one. litesHighUpper must be
            ' below litesHigh to meet the asserts in CreateLites.
            m_lowerBars = EvenLitesDivided.CreateLites(litesWide, litesHigh - litesHighUpper, barWidth, rect)

            ' The upper grid starts at the second divider line and runs to Bounds.Top.
            Dim rect2 As New RectangleF(Me.Bounds.Left, m_dividers(1).P0.Y, Me.Bounds.Width, Me.Bounds.Top - m_dividers(1).P0.Y)
            m_upperBars = EvenLitesDivided.CreateLites(litesWide, litesHighUpper, barWidth, rect2)
        End Sub
    End Class

End Namespace
