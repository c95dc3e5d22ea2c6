' Declares the abstract base of drawable curves, each rendering itself onto an IDraw surface.
Option Explicit On
Option Strict On

Namespace Geometry
    Friend MustInherit Class Curve

        Public MustOverride Sub Draw(ByVal surface As IDraw)

    End Class
End Namespace
