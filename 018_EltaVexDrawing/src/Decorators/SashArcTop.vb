#Region " Option Settings "

Option Strict On
Option Explicit On

#End Region

Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Decorators
''' <summary>
''' SashArcTop.
''' </summary>
''' <remarks>
''' </remarks>
''' <history>
''' </history>
Friend Class SashArcTop
    Inherits EltaVex.Drawing.Decorators.Sash

#Region " Variables "

    Private m_drawingPath As List(Of Curve)

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Default constructor.
    ''' </summary>
    ''' <param name="innerComponent">The Component being decorated.</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub New(ByVal innerComponent As DecoratorComponent)
        ' The base constructor has to run first because Bounds is read below.
        MyBase.new(innerComponent)
        Dim shoulderHeight As Double = innerComponent.DLOInfo.SashShoulderHeight
        Dim height As Double = Me.Bounds.Height
        Dim width As Double = Me.Bounds.Width

        ' A zero shoulder, or one that leaves more than half the width for the arc to rise, is
        ' reset to height minus width/2. For example, width 100, height 120 and shoulder 60 give a
        ' rise of 60, which is over 50, so the shoulder becomes 70.
        If (shoulderHeight = 0 OrElse Not (height - shoulderHeight <= width / 2)) Then
            shoulderHeight = height - (width / 2)
        End If

        ' shoulderHeight is measured from Bounds.Bottom, so it is turned into a coordinate here.
        shoulderHeight += Me.Bounds.Bottom
        ' The arc runs through both shoulder points and the top midpoint. The path is fixed here
        ' and does not use SashWidth.
        Me.m_drawingPath = New List(Of Curve)(New Curve() {New CircleSegment(New PointF(Me.Bounds.Left, shoulderHeight), New PointF((Me.Bounds.Left + Me.Bounds.Right) / 2, Me.Bounds.Top), New PointF(Me.Bounds.Right, shoulderHeight), True), _
                                                           New LineSegment(New PointF(Me.Bounds.Right, shoulderHeight), New PointF(Me.Bounds.Right, Me.Bounds.Bottom)), _
                                                           New LineSegment(Me.Bounds.Left, Me.Bounds.Bottom, Me.Bounds.Right, Me.Bounds.Bottom), _
                                                           New LineSegment(New PointF(Me.Bounds.Left, Me.Bounds.Bottom), New PointF(Me.Bounds.Left, shoulderHeight))})
    End Sub

#End Region

#Region " Implements Component "

    ''' <summary>
    ''' Draw the SashArcTop.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Overrides Sub Draw(ByVal surface As IDraw)
        ' =========================
        'Draw the SashArcTop.
        Me.Component.Draw(surface)
        For Each curve As Curve In Me.m_drawingPath
            curve.Draw(surface)
        Next
        ' =========================
    End Sub

#End Region

#Region " Properties  "

    ''' <summary>
    ''' Gets the DLOCurves of the SashArcTop.
    ''' </summary>
    ''' <remarks>
    ''' The bounds of the Sash not including the SashWidth decorations.  Nor 
    ''' extends to the exterior of the DLO.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Protected Friend Overrides ReadOnly Property DLOCurves() As List(Of Curve)
        Get
            Return Me.m_drawingPath
        End Get
    End Property

#End Region

End Class
End Namespace
