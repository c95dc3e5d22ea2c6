' Draws Aristocrat-style bars over a rectangular lite as pairs of blue lines, each pair barWidth
' apart, after the wrapped component has drawn itself. Width and height are tested separately. A
' narrow lite gets one centered vertical pair and a short lite one centered horizontal pair.
' Otherwise pairs sit just inside the border on each side, with mid-point stubs across the border
' strips when the other dimension is large enough.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Drawing

Namespace Decorators
''' <summary>
''' CreateBars finds this class by matching this attribute's bar type and DLO type, then
''' instantiates it with one DecoratorComponent argument, which the constructor below must keep
''' accepting.
''' </summary>
<BarType(BarTypes.Aristocrat, DLO.DLOTypes.Rectangle)> _
Friend Class AristocratRectangle
    Inherits DrawingElements.DecoratorComponent
    Public Overrides Sub Draw(ByVal surface As IDraw)
        ' The inner chain is drawn first so the bar lines land on top of it.
        Component.Draw(surface)

        Dim oldForeColor As Color
        With surface       'Saves old Color
            oldForeColor = surface.ForeColor
            .ForeColor = Color.FromArgb(0, 0, 255)
        End With

        Dim innerRecWidth As Double
        Dim innerRecHeight As Double
        Dim innerRecXCoord As Double
        Dim innerRecYCoord As Double

        ' The inner rectangle is Bounds inset by the border width on every side; for X=0, Y=0,
        ' Width=100, Height=60 and border 5 it is X=5, Y=5, Width 90, Height 50.
        innerRecXCoord = Bounds.X + m_borderWidth
        innerRecYCoord = Bounds.Y + m_borderWidth
        innerRecWidth = Bounds.Width - (2 * m_borderWidth)
        innerRecHeight = Bounds.Height - (2 * m_borderWidth)

        'If the window is squished a like a freebird
        'the horizontal bars become vertical and the vertical bars become
        'horizontal
        With surface

            ' Narrow case: one vertical pair centered on the width; with X=0, Width=10 and
            ' barWidth 2 the lines fall at x=4 and x=6.
            If Bounds.Width < 15.748031496062993R Then

                .DrawLine(Bounds.X + (Bounds.Width / 2) - (m_barWidth / 2),
                          Bounds.Y,
                          Bounds.X + (Bounds.Width / 2) - (m_barWidth / 2),
                          Bounds.Y + Bounds.Height)

                .DrawLine(Bounds.X + (Bounds.Width / 2) + (m_barWidth / 2),
                          Bounds.Y,
                          Bounds.X + (Bounds.Width / 2) + (m_barWidth / 2),
                          Bounds.Y + Bounds.Height)
            Else


                ' Wide case: a pair starts at each inner edge and extends inward by barWidth; with
                ' the example inner rectangle and barWidth 2 the lines are at x=5, 7, 95 and 93,
                ' each spanning the full height.
                .DrawLine(innerRecXCoord,
                          Bounds.Y,
                          innerRecXCoord,
                          Bounds.Y + Bounds.Height)
                .DrawLine(innerRecXCoord + m_barWidth,
                          Bounds.Y,
                          innerRecXCoord + m_barWidth,
                          Bounds.Y + Bounds.Height)

                .DrawLine(innerRecXCoord + innerRecWidth,
                          Bounds.Y,
                          innerRecXCoord + innerRecWidth,
                          Bounds.Y + Bounds.Height)
                .DrawLine(innerRecXCoord + innerRecWidth - m_barWidth,
                          Bounds.Y,
                          innerRecXCoord + innerRecWidth - m_barWidth,
                          Bounds.Y + Bounds.Height)

                ' Horizontal stubs at mid-height cross only the left and right border strips; with
                ' Height 60 and barWidth 2 they sit at y=29 and y=31, from x=0 to 5 and from 95 to
                ' 100.
                If Bounds.Height >= 55.118110236220474R Then

                    .DrawLine(Bounds.X,
                              Bounds.Y + (Bounds.Height / 2) + (m_barWidth / 2),
                              innerRecXCoord,
                              Bounds.Y + (Bounds.Height / 2) + (m_barWidth / 2))
                    .DrawLine(Bounds.X,
                              Bounds.Y + (Bounds.Height / 2) - (m_barWidth / 2),
                              innerRecXCoord,
                              Bounds.Y + (Bounds.Height / 2) - (m_barWidth / 2))

                    .DrawLine(innerRecXCoord + innerRecWidth,
                              Bounds.Y + (Bounds.Height / 2) + (m_barWidth / 2),
                              Bounds.X + Bounds.Width,
                              Bounds.Y + (Bounds.Height / 2) + (m_barWidth / 2))
                    .DrawLine(innerRecXCoord + innerRecWidth,
                              Bounds.Y + (Bounds.Height / 2) - (m_barWidth / 2),
                              Bounds.X + Bounds.Width,
                              Bounds.Y + (Bounds.Height / 2) - (m_barWidth / 2))
                End If
            End If

            ' This test is independent of the width test above, so a lite that is both narrow and
            ' short gets a centered vertical pair and a centered horizontal pair.
            If Bounds.Height < 15.748031496062993R Then

                .DrawLine(Bounds.X,
                          Bounds.Y + (Bounds.Height / 2) - (m_barWidth / 2),
                          Bounds.X + Bounds.Width,
                          Bounds.Y + (Bounds.Height / 2) - (m_barWidth / 2))
                .DrawLine(Bounds.X,
                          Bounds.Y + (Bounds.Height / 2) + (m_barWidth / 2),
                          Bounds.X + Bounds.Width,
                          Bounds.Y + (Bounds.Height / 2) + (m_barWidth / 2))
            Else

                ' Pairs start at the inner top and bottom edges and extend inward by barWidth,
                ' spanning the full width.
                .DrawLine(Bounds.X,
                          innerRecYCoord,
                          Bounds.X + Bounds.Width,
                          innerRecYCoord)
                .DrawLine(Bounds.X,
                          innerRecYCoord + m_barWidth,
                          Bounds.X + Bounds.Width,
                          innerRecYCoord + m_barWidth)
                .DrawLine(Bounds.X,
                          innerRecYCoord + innerRecHeight,
                          Bounds.X + Bounds.Width,
                          innerRecYCoord + innerRecHeight)
                .DrawLine(Bounds.X,
                          innerRecYCoord + innerRecHeight - m_barWidth,
                          Bounds.X + Bounds.Width,
                          innerRecYCoord + innerRecHeight - m_barWidth)

                ' Vertical stubs at mid-width cross only the top and bottom border strips,
                ' mirroring the stubs drawn for tall lites.
                If Bounds.Width >= 55.118110236220474R Then

                    .DrawLine(Bounds.X + (Bounds.Width / 2) - (m_barWidth / 2),
                                          Bounds.Y,
                                          Bounds.X + (Bounds.Width / 2) - (m_barWidth / 2),
                                          innerRecYCoord)
                    .DrawLine(Bounds.X + (Bounds.Width / 2) + (m_barWidth / 2),
                                          Bounds.Y,
                                          Bounds.X + (Bounds.Width / 2) + (m_barWidth / 2),
                                          innerRecYCoord)
                    .DrawLine(Bounds.X + (Bounds.Width / 2) - (m_barWidth / 2),
                                          innerRecYCoord + innerRecHeight,
                                          Bounds.X + (Bounds.Width / 2) - (m_barWidth / 2),
                                          Bounds.Y + Bounds.Height)
                    .DrawLine(Bounds.X + (Bounds.Width / 2) + (m_barWidth / 2),
                                          innerRecYCoord + innerRecHeight,
                                          Bounds.X + (Bounds.Width / 2) + (m_barWidth / 2),
                                          Bounds.Y + Bounds.Height)
                End If
            End If

            ' Restoring the saved color keeps the blue from carrying into later drawing on the
            ' shared surface.
            .ForeColor = oldForeColor       'Reverts back to old Color
        End With
    End Sub

#Region " Constructors "
    ''' <summary>
    ''' Both widths are read once here, so changes to the DLO info afterwards do not affect the bars
    ''' drawn.
    ''' </summary>
    Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
        MyBase.New(innerComponent)

        m_barWidth = innerComponent.DLOInfo.BarWidth
        m_borderWidth = innerComponent.DLOInfo.BorderWidth
    End Sub

#End Region

#Region " Private Variables "
    Private m_barWidth As Double
    Private m_borderWidth As Double
#End Region

End Class
End Namespace
