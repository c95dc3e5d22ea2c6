Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Decorators
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.Geometry
Imports System.Reflection

''' <summary>
''' DrawingElement.
''' </summary>
''' <remarks>
''' Component factory.
''' </remarks>
''' <history>
''' </history>
Public NotInheritable Class DrawingElement

    ''' <summary>
    ''' Every member is Shared, so instances are never needed.
    ''' </summary>
    Protected Sub New()

    End Sub

    ''' <summary>
    ''' Creates a Component placed at the given position within a Mull.
    ''' </summary>
    ''' <history>
    ''' </history>
    Friend Shared Function CreateComponentInMull(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo) As DrawingElements.Component
        ' An unknown DrawingType throws before any construction is tried.
        Dim drawingType As Type = GetDrawingClass(componentInfo.DrawingType)
        If drawingType Is Nothing Then
            Throw New InvalidDrawingTypeException(componentInfo.DrawingType)
        End If
        ' The found type needs a constructor taking (x, y, componentInfo). Otherwise Activator
        ' throws an error that is not wrapped here.
        Dim drawing As Object = CreateObjectInstance(drawingType, x, y, componentInfo)
        ' CType throws if the attributed type is not a Component.
        Return CType(drawing, DrawingElements.Component)
    End Function

#Region " DLO "

    ''' <summary>
    ''' Creates a DLO Based On DLOInfo.
    ''' </summary>
    ''' <param name="dloType">The curve type of the DLO to create.</param>
    ''' <history>
    ''' </history>
    Friend Shared Function CreateDLO(ByVal dloType As DLO.DLOTypes, ByVal bounds As RectangleF, ByVal dloInfo As DLOInfo) As Component
        Dim newComponent As DrawingElements.Component
        Select Case dloType
            ' Only Rectangle can be built from bounds alone. Every curved type has to go through
            ' the overload that takes a curve list.
            Case dloType.Rectangle
                newComponent = New DLO.Rectangle(bounds, dloType)
            Case Else
                Throw New InvalidDloTypeException(dloType)
        End Select

        ' The caller gets the outermost decorator chosen from dloInfo, not the bare DLO.
        Return Decorators.Decorator.CreateDecorators(CType(newComponent, DLOComponent), dloInfo)
    End Function

    Friend Shared Function CreateDLO(ByVal dloType As DLO.DLOTypes, ByVal bounds As RectangleF, ByVal dloCurves As List(Of Geometry.Curve), ByVal dloInfo As DLOInfo) As Component
        Dim newComponent As DrawingElements.Component
        ' Rectangle is not accepted here and throws. It belongs to the bounds-only overload.
        Select Case dloType
            Case dloType.ArcExtended
                newComponent = New DLO.ArcExtended(bounds, dloType, dloCurves)
            Case dloType.Ellipse
                newComponent = New DLO.Ellipse(bounds, dloType, dloCurves)
            Case dloType.Polygon
                newComponent = New DLO.Polygon(bounds, dloType, dloCurves)
            Case dloType.InvertedArc
                newComponent = New DLO.InvertedArc(bounds, dloType, dloCurves)
            Case dloType.Gothic
                newComponent = New DLO.Gothic(bounds, dloType, dloCurves)
            Case Else
                Throw New InvalidDloTypeException(dloType)
        End Select

        Return Decorators.Decorator.CreateDecorators(CType(newComponent, DLOComponent), dloInfo)
    End Function

#End Region

    ''' <summary>
    ''' Creates a Drawing based on the kind of DrawingInfo.
    ''' </summary>
    ''' <param name="drawingInfo">The information describing the Drawing.</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Shared Function CreateDrawing(ByVal drawingInfo As DrawingInfoBase) As Drawing
        ' Any other DrawingInfoBase type, and Nothing, falls through to the exception.
        If TypeOf drawingInfo Is DrawingElementInfo.ComponentInfo Then
            Return CreateComponent(CType(drawingInfo, DrawingElementInfo.ComponentInfo))
        ElseIf TypeOf drawingInfo Is DrawingElementInfo.MullInfo Then
            Return Mull.CreateDrawing(CType(drawingInfo, DrawingElementInfo.MullInfo))
        Else
            Throw New InvalidDrawingInfoTypeException(drawingInfo)
        End If
    End Function

    ''' <summary>
    ''' The rail is centred on midRailPosition, which is measured from outerDLO.Bottom. Outer height
    ''' 100, position 40 and rail 10 give a lower height of 35 and an upper part starting 45 up with
    ''' height 55, so 35 + 10 + 55 = 100.
    ''' </summary>
    Public Shared Sub CreateMidrailBounds(ByVal outerDLO As RectangleF, ByVal midRailPosition As Double, ByVal midRailHeight As Double, ByRef lowerDLO As RectangleF, ByRef upperDLO As RectangleF)

        ' Create bottom DLO
        lowerDLO = New RectangleF( _
                    outerDLO.Left, _
                    outerDLO.Bottom, _
                    outerDLO.Width, _
                    midRailPosition - (0.5 * midRailHeight))

        ' Create top DLO
        upperDLO = New RectangleF( _
                        outerDLO.Left, _
                        outerDLO.Bottom + midRailPosition + (0.5 * midRailHeight), _
                        outerDLO.Width, _
                        outerDLO.Height - midRailPosition - (0.5 * midRailHeight))

    End Sub

    ''' <summary>
    ''' Create object with given type.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Friend Shared Function CreateObjectInstance(ByVal type As Type, ByVal ParamArray args() As Object) As Object
        Try
            ' A constructor's exception arrives wrapped in TargetInvocationException.
            Return Activator.CreateInstance(type, args)
        Catch TIE As TargetInvocationException
            ' Inside this namespace Exception names EltaVex.Drawing.Exception, so only the
            ' library's own errors are rewrapped with their message. Any other inner error
            ' rethrows the TargetInvocationException unchanged.
            If TypeOf (TIE.InnerException) Is Exception Then
                Throw New EltaVex.Drawing.Exception(TIE.InnerException.Message, TIE)
            Else
                Throw
            End If
        End Try
    End Function

#Region " Component "

    ''' <summary>
    ''' Creates Component based on type
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Shared Function CreateComponent(ByVal componentInfo As DrawingElementInfo.ComponentInfo) As DrawingElements.Component
        'determine what type of Component to create
        'Component are later constructed by aggregation
        Dim drawingType As Type = GetDrawingClass(componentInfo.DrawingType)
        If drawingType Is Nothing Then
            Throw New InvalidDrawingTypeException(componentInfo.DrawingType)
        End If
        ' Only componentInfo is passed here, so the type needs a constructor that takes just that.
        Dim drawing As Object = CreateObjectInstance(drawingType, componentInfo)
        Return CType(drawing, DrawingElements.Component)

    End Function

    ''' <summary>
    ''' Search all Components for the supplied DrawingType.
    ''' </summary>
    ''' <remarks>
    ''' 
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Shared Function GetDrawingClass(ByVal drawingType As Drawings.DrawingTypes) As Type

        ' The first type whose attribute matches wins. If two types share a DrawingType,
        ' enumeration order decides which one is used.
        Dim attributes As New AttributeEnumerator(GetType(Drawings.DrawingTypeAttribute))

        For Each attribute As Drawings.DrawingTypeAttribute In attributes
            If attribute.DrawingType = drawingType Then
                Return attributes.CurrentContainingType
            End If
        Next

        ' Callers turn Nothing into InvalidDrawingTypeException.
        Return Nothing
    End Function

#End Region

End Class
