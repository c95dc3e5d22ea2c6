#Region " Option Settings "

Option Strict On
Option Explicit On

#End Region

Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Decorators
''' <summary>
''' SashRadius.
''' </summary>
''' <remarks>
''' </remarks>
''' <history>
''' </history>
Friend Class SashRadius
    Inherits EltaVex.Drawing.Decorators.Sash

#Region " Variables "

    Private m_drawingPath As New List(Of Curve)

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
        ' The base constructor has to run first because CreateSash reads MyBase.DLOCurves and
        ' Bounds.
        MyBase.new(innerComponent)
        'Create the Sash "offset" path.
        CreateSash(innerComponent.DLOInfo)
    End Sub

#End Region

#Region " Implements Component "

    ''' <summary>
    ''' Draw the SashRadius.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Overrides Sub Draw(ByVal surface As IDraw)
        ' =========================
        Me.Component.Draw(surface)
        ' The inner component draws first, then the inset path over it.
        For Each curve As Curve In Me.m_drawingPath
            curve.Draw(surface)
        Next
        ' =========================

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets the DLOCurves of the SashRadius.
    ''' </summary>
    ''' <remarks>
    ''' The bounds of the Sash not including the SashWidth decorations.  Nor 
    ''' extends to the exterior of the DLO.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Protected Friend Overrides ReadOnly Property DLOCurves() As List(Of Curve)
        Get
            'Return the 'sag offset' path.
            Return Me.m_drawingPath
        End Get
    End Property

#End Region

#Region " Other Methods "

    Private Sub CreateSash(ByVal dloInfo As DLOInfo)
        Dim sashPath As List(Of Curve) = MyBase.DLOCurves

        ' This is the midpoint of Bounds, for example Width=100 and Height=60 at the origin give
        ' (50, 30).
        Dim frameCenter As New PointF(Me.Bounds.X + Me.Bounds.Width / 2, Me.Bounds.Y + Me.Bounds.Height / 2)

        ' The inset path is fixed at construction, so a later change to SashWidth is not picked
        ' up. DLOCurves returns this same list, so changes made by callers also change what is
        ' drawn.
        Me.m_drawingPath = Geometry.Figure.CreateConstantWidthBorderRadius(sashPath, frameCenter, dloInfo.SashWidth)

    End Sub

#End Region

End Class
End Namespace
