' Base for sash decorators; it passes the inner component, plus the inner bounds inflated by minus
' SashWidth on both axes, to the base constructor.
Namespace Decorators
    Friend MustInherit Class Sash : Inherits DrawingElements.DecoratorComponent
        Protected Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent, Geometry.RectangleF.Inflate(innerComponent.Bounds, -innerComponent.DLOInfo.SashWidth, -innerComponent.DLOInfo.SashWidth))
        End Sub
    End Class
End Namespace
