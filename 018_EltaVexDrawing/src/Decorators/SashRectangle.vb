#Region " Option Settings "

Option Strict On
Option Explicit On

#End Region

Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Decorators
''' <summary>
''' SashRectangle.
''' </summary>
''' <remarks>
''' </remarks>
''' <history>
''' </history>
Friend Class SashRectangle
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
        MyBase.new(innerComponent)
        Me.m_drawingPath = New List(Of Curve)()
    End Sub

#End Region

#Region " Implements Component "

    ''' <summary>
    ''' Draw the SashRectangle.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Overrides Sub Draw(ByVal surface As IDraw)
        ' =========================
        'Draw the line.
        Me.Component.Draw(surface)
        With surface
            ' The inner component draws first and this rectangle goes on top. It is the full
            ' Bounds, not the inset DLOCurves.
            .DrawRectangle(Me.Bounds)
        End With
        ' =========================
    End Sub

#End Region

#Region " Properties  "

    ''' <summary>
    ''' Gets the DLOCurves of the SashRectangle.
    ''' </summary>
    ''' <remarks>
    ''' The bounds of the Sash not including the SashWidth decorations.  Nor 
    ''' extends to the exterior of the DLO.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Protected Friend Overrides ReadOnly Property DLOCurves() As List(Of Curve)
        Get
            ' This is the midpoint of Bounds, for example X=0, Y=0, Width=100 and Height=60 give
            ' (50, 30). The border is set in toward it.
            Dim center As New PointF(Me.Bounds.X + Me.Bounds.Width / 2, Me.Bounds.Y + Me.Bounds.Height / 2)
            ' The value is recomputed on every read, so it follows later changes to the base
            ' curves or to SashWidth.
            Return Geometry.Figure.CreateConstantWidthBorder(MyBase.DLOCurves, center, MyBase.DLOInfo.SashWidth)
        End Get
    End Property

#End Region

End Class
End Namespace
