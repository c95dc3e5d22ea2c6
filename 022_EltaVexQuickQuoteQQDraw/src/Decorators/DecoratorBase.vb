' Innermost link of the decorator chain: Draw and DLOCurves go straight to the wrapped DLO
' component, while DLOInfo returns the info passed in.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators
Friend Class DecoratorBase
  Inherits DecoratorComponent

  Private m_dloInfo As DLOInfo
  Private m_innerDLO As DLOComponent

  Public Sub New(ByVal innerComponent As DLOComponent, ByVal dloInfo As DLOInfo)
    MyBase.New(innerComponent)

    m_innerDLO = innerComponent
    m_dloInfo = dloInfo
  End Sub

  ''' <summary>
  ''' Throws, so no subclass can skip supplying a component and its info.
  ''' </summary>
  Protected Sub New()
    Throw New NotSupportedException()
  End Sub

  Public Overrides Sub Draw(ByVal surface As IDraw)
    m_innerDLO.Draw(surface)
  End Sub

  Protected Friend Overrides ReadOnly Property DLOCurves() As Curves
    Get
      Return m_innerDLO.DLOCurves
    End Get
  End Property

  Protected Friend Overrides ReadOnly Property DLOInfo() As DLOInfo
    Get
      Return m_dloInfo
    End Get
  End Property
End Class
End Namespace
