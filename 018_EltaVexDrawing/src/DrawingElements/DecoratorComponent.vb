' Base for components that wrap another component and always report the Grille drawing type. A
' decorator's bounds come from the wrapped component or from an explicit rectangle. DLOCurves and
' DLOInfo pass the request to the wrapped decorator, so those values come from further down the
' chain rather than from this object.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace DrawingElements
    Friend MustInherit Class DecoratorComponent
        Inherits Component

#Region "Private Members"

        Private m_innerComponent As DecoratorComponent

#End Region

        Protected Sub New()
            Throw New NotSupportedException
        End Sub

        Protected Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent.Bounds, Drawings.DrawingTypes.Grille)
            m_innerComponent = innerComponent
        End Sub

        Protected Sub New(ByVal innerComponent As DecoratorComponent, ByVal bounds As RectangleF)
            MyBase.New(bounds, Drawings.DrawingTypes.Grille)
            m_innerComponent = innerComponent
        End Sub

        ''' <summary>
        ''' Takes only the DLO component's bounds; the DLO component itself is not stored.
        ''' </summary>
        Protected Sub New(ByVal innerComponent As DLOComponent)
            MyBase.New(innerComponent.Bounds, Drawings.DrawingTypes.Grille)
        End Sub

#Region "Protected Properties"

        Protected Friend ReadOnly Property Component() As Component
            Get
                Return (m_innerComponent)
            End Get
        End Property

        Protected Friend Overridable ReadOnly Property DLOCurves() As List(Of Curve)
            Get
                Return (m_innerComponent.DLOCurves)
            End Get
        End Property

        Protected Friend Overridable ReadOnly Property DLOInfo() As DrawingElementInfo.DLOInfo
            Get
                Return m_innerComponent.DLOInfo
            End Get
        End Property

#End Region

    End Class
End Namespace
