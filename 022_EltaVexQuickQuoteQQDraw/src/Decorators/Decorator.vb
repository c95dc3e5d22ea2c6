' Builds the decorator chain that draws a lite, and splits a polygonal frame into side-by-side
' polygon lites. CreateDecorators wraps a DLO component in DecoratorBase, then Handing, then an
' optional sash chosen by DLO type, then an optional bar decorator, and returns the outermost
' link. The bar class is found through its BarTypeAttribute, matching both bar type and DLO type.
' CreatePolygonLites works on its own, adding one polygon DLO per lite position to a collection.
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators
''' <summary>
''' Allowed only on classes; its pair is the key CreateBars matches, and the marked class needs a
''' constructor taking one DecoratorComponent.
''' </summary>
<System.AttributeUsage(AttributeTargets.Class)> _
Friend NotInheritable Class BarTypeAttribute
  Inherits Attribute

  Private m_barType As BarType
  Private m_dloType As DLOType

  Public Sub New(ByVal barType As BarType, ByVal dloType As DLOType)
    Me.m_barType = barType
    Me.m_dloType = dloType
  End Sub

  Public ReadOnly Property BarType() As BarType
    Get
      Return m_barType
    End Get
  End Property

  Public ReadOnly Property DloType() As DLOType
    Get
      Return m_dloType
    End Get
  End Property
End Class

Friend Module Decorator
  ''' <summary>
  ''' Bars are added last, so they are the outermost link. The DLO type comes from the component,
  ''' not from dloInfo. Exceptions for an unsupported sash or bar combination reach the caller.
  ''' </summary>
  Public Function CreateDecorators(ByVal component As DLOComponent, ByVal dloInfo As DLOInfo) As Component
    Dim componentDloType As DLO.DLOType = component.DLOType

    ' DecoratorBase answers DLOInfo with dloInfo; the sash and bar steps read their settings
    ' through their inner component's DLOInfo.
    Dim decoratedComponent As DecoratorComponent = New DecoratorBase(component, dloInfo)

    decoratedComponent = New Handing(decoratedComponent)
    decoratedComponent = CreateSash(decoratedComponent, componentDloType)
    decoratedComponent = CreateBars(decoratedComponent, dloInfo.BarType, componentDloType)

    Return decoratedComponent
  End Function

  ''' <summary>
  ''' Lites are laid left to right from x 0, each OpeningWidth wide, with each shared boundary
  ''' pulled in by half the mullion width dw. E.g. dw 2 and widths 20 and 30 put the first lite's
  ''' right edge at 19; the second runs from 21 to 49, and the last starts at 51. dloPositions needs
  ''' at least Count entries, and a border curve that is not a LineSegment makes the cast throw.
  ''' </summary>
  Public Sub CreatePolygonLites(ByVal dloList As ComponentCollection, ByVal innerBorder As Curves, ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
    Dim li As DLOInfo
    Dim pLeft As LineSegment
    Dim pRight As LineSegment
    Dim posXLeft As Double
    Dim posXRight As Double
    Dim dw As Double = componentInfo.MullionWidth

    Dim iCount As Integer = componentInfo.DLOInfoCollection.Count
    Dim path As New ArrayList
    Dim i As Integer
    For i = 0 To iCount - 1
      ' One list serves every lite, so it is emptied before each outline is gathered.
      path.Clear()

      li = componentInfo.DLOInfoCollection(dloPositions(i))

      If (i = 0) Then
        posXLeft = 0
        pLeft = New LineSegment(posXLeft + 0.5 * dw, componentInfo.Bounds.Bottom, posXLeft + 0.5 * dw, componentInfo.Bounds.Top)
        posXLeft += li.OpeningWidth
        pRight = New LineSegment(posXLeft - 0.5 * dw, componentInfo.Bounds.Bottom, posXLeft - 0.5 * dw, componentInfo.Bounds.Top)
        pRight = Calc.ClipCurveToPolygon(pRight, innerBorder)

        For Each borderCurve As Curve In innerBorder
          Dim curveLine As LineSegment = CType(borderCurve, LineSegment)
          ' Border vertices strictly between Bounds.Left and the boundary, with Y above the
          ' boundary's mid Y, come before the boundary's two ends, and those below come after. A
          ' vertex exactly on either X limit is left out.
          If (componentInfo.Bounds.Left < curveLine.P0.X) AndAlso (curveLine.P0.X < pRight.P0.X) AndAlso (curveLine.P0.Y > (pRight.P0.Y + pRight.P1.Y) / 2) Then
            path.Add(curveLine.P0)
          End If
        Next

        path.Add(pRight.P1)
        path.Add(pRight.P0)

        For Each borderCurve As Curve In innerBorder
          Dim curveLine As LineSegment = CType(borderCurve, LineSegment)
          If (componentInfo.Bounds.Left < curveLine.P0.X) AndAlso (curveLine.P0.X < pRight.P0.X) AndAlso (curveLine.P0.Y < (pRight.P0.Y + pRight.P1.Y) / 2) Then
            path.Add(curveLine.P0)
          End If
        Next

      ElseIf (i < iCount - 1) Then
        pLeft = New LineSegment(posXLeft + 0.5 * dw, componentInfo.Bounds.Bottom, posXLeft + 0.5 * dw, componentInfo.Bounds.Top)
        pLeft = Calc.ClipCurveToPolygon(pLeft, innerBorder)
        posXLeft += li.OpeningWidth
        pRight = New LineSegment(posXLeft - 0.5 * dw, componentInfo.Bounds.Bottom, posXLeft - 0.5 * dw, componentInfo.Bounds.Top)
        pRight = Calc.ClipCurveToPolygon(pRight, innerBorder)

        path.Add(pLeft.P0)
        path.Add(pLeft.P1)

        For Each borderCurve As Curve In innerBorder
          Dim curveLine As LineSegment = CType(borderCurve, LineSegment)
          ' Middle lites test Y against the middle of Bounds rather than the boundary's midpoint.
          If (pLeft.P1.X < curveLine.P0.X) AndAlso (curveLine.P0.X < pRight.P1.X) AndAlso (curveLine.P0.Y > componentInfo.Bounds.Bottom + 0.5 * componentInfo.Bounds.Height) Then
            path.Add(curveLine.P0)
          End If
        Next

        path.Add(pRight.P1)
        path.Add(pRight.P0)

        For Each borderCurve As Curve In innerBorder
          Dim curveLine As LineSegment = CType(borderCurve, LineSegment)
          If (pLeft.P0.X < curveLine.P0.X) AndAlso (curveLine.P0.X < pRight.P0.X) AndAlso (curveLine.P0.Y < componentInfo.Bounds.Bottom + 0.5 * componentInfo.Bounds.Height) Then
            path.Add(curveLine.P0)
          End If
        Next
      Else
        Dim pathClosed As Boolean = False

        ' For the last lite this line is its left edge, at posXLeft plus half dw.
        pRight = New LineSegment(posXLeft + 0.5 * dw, componentInfo.Bounds.Bottom, posXLeft + 0.5 * dw, componentInfo.Bounds.Top)
        pRight = Calc.ClipCurveToPolygon(pRight, innerBorder)

        ' Vertices right of the boundary are kept. An edge crossing to the left inserts the
        ' boundary's P0, and one crossing to the right inserts P1. pathClosed stops P0 from being
        ' added twice.
        For Each borderCurve As Curve In innerBorder
          Dim curveLine As LineSegment = CType(borderCurve, LineSegment)
          If (curveLine.P0.X > pRight.P0.X) Then
            path.Add(curveLine.P0)
            If ((curveLine.P1.X < pRight.P0.X) And Not pathClosed) Then
              path.Add(pRight.P0)
              pathClosed = True
            End If
          ElseIf (curveLine.P1.X > pRight.P0.X) Then
            path.Add(pRight.P1)
          Else
            If Not pathClosed Then
              path.Add(pRight.P0)
              pathClosed = True
            End If
          End If

        Next
      End If

      ' Every lite gets the whole component Bounds; its shape comes from the gathered path.
      dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, componentInfo.Bounds, Figure.CreatePolygon(path), componentInfo.DLOInfoCollection(dloPositions(i))))
    Next
  End Sub

  ''' <summary>
  ''' With BarType.None the chain comes back unchanged. Otherwise the first attribute matching both
  ''' types picks the class, and no match throws InvalidBarTypeInDloException.
  ''' </summary>
  Private Function CreateBars(ByVal innerComponent As DecoratorComponent, ByVal requestedBarType As BarType, ByVal requestedDloType As DLOType) As DecoratorComponent
    If requestedBarType = BarType.None Then
      Return innerComponent
    End If

    Dim decoratorType As System.Type = Nothing

    Dim attributes As New AttributeEnumerator(GetType(BarTypeAttribute))
    For Each b As BarTypeAttribute In attributes
      If ((b.BarType = requestedBarType) AndAlso (b.DloType = requestedDloType)) Then
        decoratorType = attributes.CurrentContainingType
        Exit For
      End If
    Next

    If (decoratorType Is Nothing) Then
      Throw New InvalidBarTypeInDloException(requestedBarType, requestedDloType)
    End If

    Return CType(DrawingElement.CreateObjectInstance(decoratorType, New Object() {innerComponent}), DecoratorComponent)
  End Function

  Private Function CreateSash(ByVal innerComponent As DecoratorComponent, ByVal requestedDloType As DLOType) As DecoratorComponent
    Dim sashWidth As Double
    Try
      ' Any exception while reading the sash width counts as zero, meaning no sash.
      sashWidth = innerComponent.DLOInfo.SashWidth
    Catch
      sashWidth = 0
    End Try

    If sashWidth = 0 Then Return innerComponent

    Dim decoratedComponent As DecoratorComponent

    ' ArcExtended and Ellipse share SashRadius; Oval or any other value throws, but only when the
    ' sash width is nonzero.
    Select Case requestedDloType
      Case DLOType.Polygon
        decoratedComponent = New SashPolygon(innerComponent)
      Case DLOType.Rectangle
        decoratedComponent = New SashRectangle(innerComponent)
      Case DLOType.ArcExtended, DLOType.Ellipse
        decoratedComponent = New SashRadius(innerComponent)
      Case DLOType.InvertedArc
        decoratedComponent = New SashInvertedArc(innerComponent)
      Case DLOType.Gothic
        decoratedComponent = New SashGothic(innerComponent)
      Case Else
        Throw New InvalidDloTypeException(requestedDloType)
    End Select

    Return decoratedComponent
  End Function
End Module
End Namespace
