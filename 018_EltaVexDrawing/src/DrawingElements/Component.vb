' Base for drawn components. It fixes a component's bounds and drawing type at construction and
' exposes them read-only inside the assembly. Constructors that take a rectangle or a
' ComponentInfo leave IsMullComponent False. Those that take an x and y set it to True. The
' parameterless constructor throws, so every subclass constructor must chain explicitly to one of
' the others, since an implicit MyBase.New() would reach it.
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Drawings
Imports EltaVex.Drawing.Geometry

Namespace DrawingElements
    Public MustInherit Class Component
        Inherits Drawing

#Region "Private Members"

        Private m_bounds As RectangleF
        Private m_dloPosition As DLO.DLOPositions
        Private m_drawingPath() As Curve
        Private m_drawingType As DrawingTypes
        Private m_mullComponent As Boolean

#End Region

        Protected Sub New(ByVal bounds As RectangleF, ByVal drawingType As DrawingTypes)
            ' Builds a new rectangle from the given coordinates instead of storing the caller's
            ' object.
            m_bounds = New RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height)
            m_drawingType = drawingType
            m_mullComponent = False
        End Sub


        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double, ByVal drawingType As DrawingTypes)
            m_bounds = New RectangleF(x, y, width, height)
            m_drawingType = drawingType
            m_mullComponent = True
        End Sub


        Protected Sub New(ByVal componentInfo As ComponentInfo)
            ' ComponentInfo.Bounds is always at the origin, so this component starts at (0, 0)
            ' with the info's size.
            m_bounds = New RectangleF(componentInfo.Bounds)
            m_drawingType = componentInfo.DrawingType
            m_mullComponent = False
        End Sub

        ''' <summary>
        ''' Places the info's size at the given point and flags a mull component. For example, x 10
        ''' and y 20 with Width 30 and Height 40 give bounds (10, 20, 30, 40) and IsMullComponent
        ''' True.
        ''' </summary>
        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            m_bounds = New RectangleF(x, y, componentInfo.Width, componentInfo.Height)
            m_drawingType = componentInfo.DrawingType
            m_mullComponent = True
        End Sub

        Protected Sub New()
            Throw New NotSupportedException
        End Sub

#Region "Public Properties"

        Public Overrides ReadOnly Property Height() As Double
            Get
                Return m_bounds.Height
            End Get
        End Property

        Public Overrides ReadOnly Property Width() As Double
            Get
                Return m_bounds.Width
            End Get
        End Property

#End Region

#Region "Friend Properties"

        Friend Overridable ReadOnly Property Bounds() As RectangleF
            Get
                Return m_bounds
            End Get
        End Property

        ''' <summary>
        ''' Throws NotSupportedException while the stored position is DLOPositions.None; subclasses
        ''' can override this to supply a position.
        ''' </summary>
        Friend Overridable ReadOnly Property DLOPosition() As DLO.DLOPositions
            Get
                If m_dloPosition = DLO.DLOPositions.None Then
                    Throw New NotSupportedException
                End If
                Return (m_dloPosition)
            End Get
        End Property

        Friend Overridable ReadOnly Property DrawingType() As DrawingTypes
            Get
                Return m_drawingType
            End Get
        End Property

        Friend Overridable ReadOnly Property IsMullComponent() As Boolean
            Get
                Return (m_mullComponent)
            End Get
        End Property

        Friend Overridable ReadOnly Property X() As Double
            Get
                Return (m_bounds.X)
            End Get
        End Property

        Friend Overridable ReadOnly Property Y() As Double
            Get
                Return (m_bounds.Y)
            End Get
        End Property

#End Region

    End Class
End Namespace
