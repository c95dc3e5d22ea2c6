' Draws a stacked mull: component drawings laid out in rows inside a bordered rectangle. The
' constructor fills componentList through CreateMull, and Draw renders those components and then
' the border.
Namespace Drawings.Mulls

<MullTypeAttribute(MullType.Stack)> _
Friend Class Stack
    Inherits DrawingElements.Mull

    Private Const thisDrawingType As MullType = MullType.Stack
    Private componentList As DrawingElements.ComponentCollection

#Region "Constructor"

    Public Sub New(ByVal mullInfo As DrawingElementInfo.MullInfo)
        MyBase.New(mullInfo.Bounds, MullType.Stack)
        Debug.Assert(mullInfo.MullType = MullType.Stack)
        componentList = New DrawingElements.ComponentCollection()
        CreateMull(mullInfo)
    End Sub

#End Region

    ''' <summary>
    ''' Components first, then the border rectangle over them.
    ''' </summary>
    Public Overrides Sub Draw(ByVal Surface As IDraw)
        Surface.SetDrawingExtents(Me.Bounds)
        For Each cmp As DrawingElements.Component In componentList
            cmp.Draw(Surface)
        Next
        With Surface
            .DrawRectangle(Me.Bounds)
        End With
    End Sub

    ''' <summary>
    ''' Rows are keyed A to F and columns 1 to 6, as in "B3"; a row stops at its first missing key
    ''' and layout stops at the first row without column 1. Each row sits below the previous one by
    ''' its column-1 height: Top 100 with A1 40 high and B1 30 high puts row A at y 60 and row B at
    ''' 30. x restarts at 0 per row and grows by each width.
    ''' </summary>
    Private Sub CreateMull(ByVal mullInfo As DrawingElementInfo.MullInfo)
        Dim x As Double = 0
        Dim y As Double = Me.Bounds.Top
        Dim prefix As String
        For Each prefix In New String() {"A", "B", "C", "D", "E", "F"}
            Dim comp As DrawingElementInfo.ComponentInfo
            comp = mullInfo.Components(prefix & "1")
            If comp Is Nothing Then
                Exit For
            Else
                x = 0
                y -= comp.Height
                For i As Integer = 1 To 6
                    comp = mullInfo.Components(prefix & CStr(i))
                    If comp Is Nothing Then
                        Exit For
                    Else
                        Me.componentList.Add(DrawingElement.CreateComponentInMull(x, y, comp))
                        x += comp.Width
                    End If
                Next
            End If
        Next prefix
    End Sub

End Class

''' <summary>
''' Tags a mull class with the MullType it draws.
''' </summary>
<AttributeUsage(AttributeTargets.Class)> _
Friend NotInheritable Class MullTypeAttribute
    Inherits Attribute

    Private m_mullType As MullType
    Public Sub New(ByVal mullType As MullType)
        m_mullType = mullType
    End Sub

    Public ReadOnly Property MullType() As MullType
        Get
            Return m_mullType
        End Get
    End Property

End Class

End Namespace
