Imports System

Imports EltaVex.Drawing.DrawingElements

Namespace Decorators

End Namespace
