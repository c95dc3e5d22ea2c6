' Builds and draws evenly spaced lite bars as a base for decorators. The derived classes shown
' call CreateEvenLites from their constructor to get a pair of parallel edge segments for each
' interior division line. They clip those segments to their outline and pass the clipped curves to
' DrawEvenLites after the wrapped component has drawn.
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElements



Namespace Decorators
    Friend MustInherit Class EvenLites
        Inherits DecoratorComponent

        Public Sub New(ByVal innerComponent As EltaVex.QuickQuote.QQDraw.DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

        Protected Shared Function CreateEvenLites(ByVal litesWide As Integer,
                                                  ByVal litesHigh As Integer,
                                                  ByVal barWidth As Double,
                                                  ByVal bounds As RectangleF) As Geometry.LineSegment()

            Diagnostics.Debug.Assert(litesWide > 0, "litesWide > 0")
            Diagnostics.Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim m As Double
            Dim halfWidth As Double

            Dim index As Integer = 0
            ' The length is 2 * ((litesHigh - 1) + (litesWide - 1)): 3 high by 2 wide gives 6
            ' segments, while 1 by 1 gives an upper bound of -1, which is an empty array.
            Dim evenLites(((litesHigh - 1) + (litesWide - 1)) * 2 - 1) As LineSegment

            '* * *

            m = bounds.Height / litesHigh
            For i As Integer = 0 To litesHigh - 2
                ' With Height 90 and litesHigh 3, m is 30, so the division lines fall at Bottom +
                ' 30 and Bottom + 60, and each is emitted as two edges barWidth / 2 either side of
                ' it.
                halfWidth = bounds.Bottom + ((i + 1) * m)

                ' Segments reach one unit past the bounds at both ends; the callers clip them back
                ' to the outline.
                evenLites(index) = New LineSegment(bounds.Left - 1.0R, halfWidth + barWidth / 2, bounds.Right + 1.0R, halfWidth + barWidth / 2)
                index += 1
                evenLites(index) = New LineSegment(bounds.Left - 1.0R, halfWidth - barWidth / 2, bounds.Right + 1.0R, halfWidth - barWidth / 2)
                index += 1
            Next

            '* * *

            m = bounds.Width / litesWide
            For i As Integer = 0 To litesWide - 2
                halfWidth = bounds.Left + ((i + 1) * m)

                evenLites(index) = New LineSegment(halfWidth + barWidth / 2, bounds.Bottom - 1.0R, halfWidth + barWidth / 2, bounds.Top + 1.0R)
                index += 1
                evenLites(index) = New LineSegment(halfWidth - barWidth / 2, bounds.Bottom - 1.0R, halfWidth - barWidth / 2, bounds.Top + 1.0R)
                index += 1
            Next

            '* * *

            Debug.Assert(evenLites IsNot Nothing)
            If litesHigh > 1 Or litesWide > 1 Then Debug.Assert(evenLites.Length > 0)

            Return evenLites
        End Function

        Protected Shared Sub DrawEvenLites(ByVal surface As QQDraw.IDraw, ByVal drawingPath As Geometry.Curves)
            Dim existingColor As System.Drawing.Color

            existingColor = surface.ForeColor

            ' Bars are drawn in blue, and the previous fore color is put back afterwards.
            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
            For Each cv As Geometry.Curve In drawingPath
                cv.Draw(surface)
            Next
            surface.ForeColor = existingColor
        End Sub

    End Class
End Namespace
