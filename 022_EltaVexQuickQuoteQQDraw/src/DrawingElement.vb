Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings.Mulls
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Decorators

''' <summary>
''' Factory methods for creating drawing elements.
''' </summary>
''' <remarks>This class only has shared members and can not be created.</remarks>
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual), _
Runtime.InteropServices.GuidAttribute("84B42614-81BB-487C-98D0-3B3018AEC196")> Public NotInheritable Class DrawingElement

    ''' <summary>
    ''' Not public and the class is NotInheritable, so no instance can be created. All members are
    ''' shared.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Creates the Component element.
    ''' </summary>
    ''' <param name="x">X coordinate for the placement of the bounds.</param>
    ''' <param name="y">Y coordinate for the placement of the bounds.</param>
    ''' <param name="componentInfo">The component info.</param>
    Friend Shared Function CreateComponentInMull(x As Double, y As Double, componentInfo As ComponentInfo) As DrawingElements.Component
        ' No class declaring this DrawingType leads to InvalidDrawingTypeException. The class
        ' found must have a constructor taking (Double, Double, ComponentInfo), or Activator
        ' raises MissingMethodException.
        Dim drawingClass = DrawingElement.GetDrawingClass(componentInfo.DrawingType)
        If drawingClass Is Nothing Then Throw New InvalidDrawingTypeException(componentInfo.DrawingType)
        Return DirectCast(DrawingElement.CreateObjectInstance(drawingClass, x, y, componentInfo), DrawingElements.Component)
    End Function

    ''' <summary>
    ''' Creates the DLO element, including any decorators.
    ''' </summary>
    ''' <param name="dloType">Type of DLO.</param>
    ''' <param name="bounds">The bounds.</param>
    ''' <param name="dloInfo">The DLO info.</param>
    Friend Shared Function CreateDLO(dloType As DLOType, bounds As RectangleF, dloInfo As DLOInfo) As DrawingElements.Component
        Dim element As DrawingElements.Component
        Select Case dloType
            Case DLOType.Rectangle : element = New DLO.Rectangle(bounds, dloType)
            Case Else : Throw New InvalidDloTypeException(dloType)
        End Select
        ' Each DLO class built above must be a DLOComponent, or DirectCast throws
        ' InvalidCastException before any decorator is added.
        Return Decorator.CreateDecorators(DirectCast(element, DrawingElements.DLOComponent), dloInfo)
    End Function

    ''' <summary>
    ''' Creates the DLO element, including any decorators.
    ''' </summary>
    ''' <param name="dloType">Type of DLO.</param>
    ''' <param name="bounds">The bounds.</param>
    ''' <param name="dloCurves">The DLO curves.</param>
    ''' <param name="dloInfo">The DLO info.</param>
    Friend Shared Function CreateDLO(dloType As DLOType, bounds As RectangleF, dloCurves As Curves, dloInfo As DLOInfo) As DrawingElements.Component
        Dim element As DrawingElements.Component
        Select Case dloType
            Case DLOType.ArcExtended : element = New DLO.ArcExtended(bounds, dloType, dloCurves)
            Case DLOType.Ellipse : element = New DLO.Ellipse(bounds, dloType, dloCurves)
            Case DLOType.Polygon : element = New DLO.Polygon(bounds, dloType, dloCurves)
            Case DLOType.InvertedArc : element = New DLO.InvertedArc(bounds, dloType, dloCurves)
            Case DLOType.Gothic : element = New DLO.Gothic(bounds, dloType, dloCurves)
            Case Else : Throw New InvalidDloTypeException(dloType)
        End Select
        Return Decorator.CreateDecorators(DirectCast(element, DrawingElements.DLOComponent), dloInfo)
    End Function

    ''' <summary>
    ''' Create the lower and upper DLO's inside an outer DLO that is divided by a mid rail.
    ''' </summary>
    ''' <param name="outerDLO">The outer DLO.</param>
    ''' <param name="midRailPosition">The position of the middle of the mid rail, measured from the bottom of the outer DLO.</param>
    ''' <param name="midRailHeight">The vertical height of the mid rail.</param>
    ''' <param name="lowerDLO">The lower DLO.</param>
    ''' <param name="upperDLO">The upper DLO.</param>
    ''' <remarks>The mid rail is allowed to intersect with the outer DLO. In this case,
    ''' the lower and upper DLO's will have zero height.</remarks>
    Public Shared Sub CreateMidrailBounds( _
    outerDLO As RectangleF, midRailPosition As Double, midRailHeight As Double, _
    ByRef lowerDLO As RectangleF, ByRef upperDLO As RectangleF)
        ' Half the rail height is taken off each side. Outer bottom 0 and height 40, with the rail
        ' at 20 and rail height 2, give lower (bottom 0, height 19) and upper (bottom 21, height
        ' 19). Neither height is clamped.
        lowerDLO = New RectangleF( _
        outerDLO.Left, outerDLO.Bottom, _
        outerDLO.Width, midRailPosition - (0.5 * midRailHeight))
        upperDLO = New RectangleF( _
        outerDLO.Left, outerDLO.Bottom + midRailPosition + (0.5 * midRailHeight), _
        outerDLO.Width, outerDLO.Height - midRailPosition - (0.5 * midRailHeight))
    End Sub

    ''' <summary>
    ''' Creates an instance of the given type.
    ''' </summary>
    ''' <param name="type">The type to create.</param>
    ''' <param name="args">An array containing the parameters
    ''' For the selected constructor.</param>
    ''' <returns>A object created by the method</returns>
    Friend Shared Function CreateObjectInstance(type As Type, ParamArray args() As Object) As Object
        Try
            ' Activator wraps any exception thrown by the constructor in
            ' TargetInvocationException.
            Return Activator.CreateInstance(type, args)
        Catch ex As System.Reflection.TargetInvocationException
            ' A library exception is rethrown as the base QQDraw.Exception with the same message,
            ' so callers catch one type. The specific subtype stays reachable through
            ' InnerException.InnerException.
            If TypeOf ex.InnerException Is QQDraw.Exception Then
                Throw New QQDraw.Exception(ex.InnerException.Message, ex)
            End If
            ' Other failures propagate still wrapped in TargetInvocationException.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Creates a drawing.
    ''' </summary>
    ''' <param name="drawingInfo">The drawing info.</param>
    Public Shared Function CreateDrawing(drawingInfo As DrawingInfo) As Drawing
        ' A Nothing argument matches neither test. It then reaches the exception, whose message
        ' calls GetType on it and throws NullReferenceException.
        If TypeOf drawingInfo Is ComponentInfo Then Return CreateComponent(DirectCast(drawingInfo, ComponentInfo))
        If TypeOf drawingInfo Is MullInfo Then Return DrawingElements.Mull.CreateDrawing(DirectCast(drawingInfo, MullInfo))
        Throw New InvalidDrawingInfoTypeException(drawingInfo)
    End Function

    Private Shared Function CreateComponent(componentInfo As ComponentInfo) As DrawingElements.Component
        Dim drawingClass = DrawingElement.GetDrawingClass(componentInfo.DrawingType)
        If drawingClass Is Nothing Then Throw New InvalidDrawingTypeException(componentInfo.DrawingType)
        ' The class found must have a constructor taking only a ComponentInfo.
        Return DirectCast(DrawingElement.CreateObjectInstance(drawingClass, componentInfo), DrawingElements.Component)
    End Function


    ''' <summary>
    ''' Scans every type in the assembly on each call, and the first matching DrawingTypeAttribute
    ''' wins. Two classes declaring the same DrawingType give a pick that depends on GetTypes order.
    ''' Returns Nothing when none matches.
    ''' </summary>
    Private Shared Function GetDrawingClass(drawingType As Drawings.DrawingType) As Type
        Dim AttributeIterator = New AttributeEnumerator(GetType(DrawingTypeAttribute))
        For Each attribute As DrawingTypeAttribute In AttributeIterator
            If attribute.DrawingType = drawingType Then Return AttributeIterator.CurrentContainingType
        Next
        Return Nothing
    End Function

End Class
