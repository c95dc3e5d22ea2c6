Option Strict On
Option Explicit On
Option Infer Off

Namespace Decorators
''' <summary>Wraps <see cref="DrawingElements.DrawingElement">DrawingElements</see>.  If for some reason, this
''' object is to be used, then a custom rule has produced unpredictable visuals.  This is 
''' the core to the joy of decorators: all of the Draw functions are chained so that 
''' what gets drawn changes based on what Decorators are selected.</summary>
Friend Class DecoratorBase

    Inherits DrawingElements.DecoratorComponent
    '''<summary>Constructor.</summary>
    Public Sub New(ByVal innerComponent As DrawingElements.DLOComponent, ByVal dloInfo As DrawingElementInfo.DLOInfo)
        ' The DLO is kept as the innermost link. Draw and DLOCurves go to it, but DLOInfo comes
        ' from the info passed in.
        MyBase.New(innerComponent)
        m_innerDLO = innerComponent
        m_dloInfo = dloInfo
    End Sub

    Protected Sub New()
        ' Blocks the parameterless path, so subclasses must supply a DLO and its info.
        Throw New NotSupportedException()
    End Sub

    Private m_innerDLO As DrawingElements.DLOComponent
    Private m_dloInfo As DrawingElementInfo.DLOInfo



    ''' <summary>Draws the raw outline and works with any decorators that
    ''' may be applied.</summary>
    Public Overrides Sub Draw(ByVal surface As IDraw)
        m_innerDLO.Draw(surface)
    End Sub

    Protected Friend Overrides ReadOnly Property DLOCurves() As List(Of Geometry.Curve)
        Get
            Return m_innerDLO.DLOCurves
        End Get
    End Property

    Protected Friend Overrides ReadOnly Property DLOInfo() As DrawingElementInfo.DLOInfo
        Get
            Return m_dloInfo
        End Get
    End Property

End Class
End Namespace
