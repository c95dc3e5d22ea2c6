' Builds a DLO description from an XML subtree: the constructor walks the child elements of the
' element the reader is on and copies each recognised value into the inherited DLOInfo properties,
' keeping the position in its own field. Enumerated values arrive as text and become enum members
' through case-insensitive name-to-number maps that the shared constructor fills once, before any
' instance reads. Numbers are parsed with XmlConvert, borders come from a fixed list of hyphenated
' names, and unrecognised element names are skipped. Reading stops at the end tag of the starting
' element and leaves the reader on that end tag for the caller.
Imports System.Collections.Generic
Imports System.Xml
Imports EltaVex.Drawing.Decorators
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElementInfo

Friend Class XmlDloInfo
    Inherits DLOInfo

    ''' <summary>
    ''' Lookup tables shared by every instance and only read after the shared constructor; any text
    ''' not present makes the Item lookup throw KeyNotFoundException and aborts the whole read.
    ''' </summary>
    Private Shared m_barTypes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private Shared m_directionTypes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private Shared m_dloPositions As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private Shared m_dloTopShapes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private Shared m_drawingUnitTypes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Backs the read-only Position property; it is set only by a position element, otherwise it
    ''' keeps the enum's zero value.
    ''' </summary>
    Private m_position As DLOPositions

    ''' <summary>
    ''' The reader must be on the start tag of the DLO scope element, because the depth recorded
    ''' there decides which end tag finishes reading.
    ''' </summary>
    Public Sub New(ByVal reader As XmlReader)
        ReadDloInfo(reader)
    End Sub

    ''' <summary>
    ''' Runs once before the type is first used, so the maps are complete before any lookup; each
    ''' enum map is keyed by member name and valued by the member's number.
    ''' </summary>
    Shared Sub New()
        XmlDrawingInfo.LoadNameValueMap(GetType(BarTypes), m_barTypes)
        XmlDrawingInfo.LoadNameValueMap(GetType(DirectionTypes), m_directionTypes)
        XmlDrawingInfo.LoadNameValueMap(GetType(DLOPositions), m_dloPositions)
        XmlDrawingInfo.LoadNameValueMap(GetType(DloTopShapes), m_dloTopShapes)

        ' Unit names are listed by hand: inch maps to 0 and mm to 1, and these numbers are then
        ' cast to MeasurementUnits.
        With m_drawingUnitTypes
            .Add("inch", 0)
            .Add("mm", 1)
        End With
    End Sub

    Public ReadOnly Property Position() As DLOPositions
        Get
            Return m_position
        End Get
    End Property

    ''' <summary>
    ''' Only Element and EndElement nodes matter, so text, whitespace and comments between elements
    ''' fall through the Select; an element that appears twice overwrites the earlier value.
    ''' </summary>
    Private Sub ReadDloInfo(ByVal reader As XmlReader)
        ' For example, 2 when the DLO element sits two levels below the root: its children are at
        ' depth 3 and its own end tag is back at 2.
        Dim depth As Integer = reader.Depth
        Dim node As XmlNodeType
        Dim nodeName As String
        Do While reader.Read()
            node = reader.NodeType
            Select Case node
                Case XmlNodeType.Element
                    nodeName = reader.LocalName
                    If nodeName = "barType" Then
                        Me.BarType = CType(m_barTypes.Item(reader.ReadString), BarTypes)
                    ElseIf (nodeName = "barWidth") Then
                        ' XmlConvert uses invariant XML number rules, so "1.5" parses under any
                        ' culture while "1,5" throws FormatException.
                        Me.BarWidth = XmlConvert.ToDouble(reader.ReadString)
                    ElseIf (nodeName = "borderWidth") Then
                        Me.BorderWidth = XmlConvert.ToDouble(reader.ReadString)
                    ElseIf nodeName = "directionType" Then
                        Me.DirectionType = CType(m_directionTypes.Item(reader.ReadString), DirectionTypes)
                    ElseIf nodeName = "dloBorders" Then
                        ' The text is lower-cased first, so "Left-Right" matches "left-right";
                        ' combinations are built from the single border flags, e.g. left-top is
                        ' DLOBorders.Left + DLOBorders.Top.
                        Select Case reader.ReadString().ToLower
                            Case "all" : Me.DLOBorder = DLOBorders.All
                            Case "left" : Me.DLOBorder = DLOBorders.Left
                            Case "right" : Me.DLOBorder = DLOBorders.Right
                            Case "top" : Me.DLOBorder = DLOBorders.Top
                            Case "bottom" : Me.DLOBorder = DLOBorders.Bottom
                            Case "left-right" : Me.DLOBorder = DLOBorders.Left + DLOBorders.Right
                            Case "left-right-top" : Me.DLOBorder = DLOBorders.Left + DLOBorders.Right + DLOBorders.Top
                            Case "left-right-bottom" : Me.DLOBorder = DLOBorders.Left + DLOBorders.Right + DLOBorders.Bottom
                            Case "left-top" : Me.DLOBorder = DLOBorders.Left + DLOBorders.Top
                            Case "left-bottom" : Me.DLOBorder = DLOBorders.Left + DLOBorders.Bottom
                            Case "left-top-bottom" : Me.DLOBorder = DLOBorders.Left + DLOBorders.Top + DLOBorders.Bottom
                            Case "right-top" : Me.DLOBorder = DLOBorders.Right + DLOBorders.Top
                            Case "right-bottom" : Me.DLOBorder = DLOBorders.Right + DLOBorders.Bottom
                            Case "right-top-bottom" : Me.DLOBorder = DLOBorders.Right + DLOBorders.Top + DLOBorders.Bottom
                            Case "top-bottom" : Me.DLOBorder = DLOBorders.Top + DLOBorders.Bottom
                            Case "top-center-bottom" : Me.DLOBorder = DLOBorders.Top + DLOBorders.CenterHorizontally + DLOBorders.Bottom  ' 19
                            Case "left-center-right" : Me.DLOBorder = DLOBorders.Left + DLOBorders.CenterVertically + DLOBorders.Right
                            Case "left-right-top-bottom" : Me.DLOBorder = DLOBorders.Left Or DLOBorders.Right Or DLOBorders.Top Or DLOBorders.Bottom
                            ' Unknown text, including an empty element, gives no border instead of
                            ' throwing, unlike the map lookups.
                            Case Else : Me.DLOBorder = DLOBorders.None
                        End Select
                    ElseIf nodeName = "horizontalBarOffset" Then
                        ' Offsets, widths and lite counts are integers, so a value such as "2.5"
                        ' throws FormatException.
                        Me.HorizontalBarOffset = (XmlConvert.ToInt32(reader.ReadString))
                    ElseIf nodeName = "horizontalBarWidth" Then
                        Me.HorizontalBarWidth = (XmlConvert.ToInt32(reader.ReadString))
                    ElseIf nodeName = "litesHigh" Then
                        Me.LitesHigh = XmlConvert.ToInt32(reader.ReadString)
                    ElseIf nodeName = "litesHighUpper" Then
                        Me.LitesHighUpper = XmlConvert.ToInt32(reader.ReadString)
                    ElseIf nodeName = "litesWide" Then
                        Me.LitesWide = XmlConvert.ToInt32(reader.ReadString)
                    ElseIf nodeName = "litesWideLeft" Then
                        Me.LitesWideLeft = XmlConvert.ToInt32(reader.ReadString)
                    ElseIf nodeName = "measurementUnits" Then
                        Me.DrawingUnit = CType(m_drawingUnitTypes.Item(reader.ReadString()), MeasurementUnits)
                    ElseIf nodeName = "openingHeight" Then
                        Me.OpeningHeight = (XmlConvert.ToDouble(reader.ReadString))
                    ElseIf nodeName = "sashShoulderHeight" Then
                        Me.SashShoulderHeight = (XmlConvert.ToDouble(reader.ReadString))
                    ElseIf nodeName = "openingWidth" Then
                        Me.OpeningWidth = (XmlConvert.ToDouble(reader.ReadString))
                    ElseIf nodeName = "position" Then
                        Me.m_position = CType(m_dloPositions(reader.ReadString()), DLOPositions)
                    ElseIf nodeName = "sashWidth" Then
                        Me.SashWidth = (XmlConvert.ToDouble(reader.ReadString))
                    ElseIf nodeName = "verticalBarOffset" Then
                        Me.VerticalBarOffset = (XmlConvert.ToInt32(reader.ReadString))
                    ElseIf (nodeName = "verticalBarWidth") Then
                        Me.VerticalBarWidth = XmlConvert.ToInt32(reader.ReadString())
                    ElseIf (nodeName = "topDownDimension") Then
                        Me.TopDownDimension = XmlConvert.ToDouble(reader.ReadString())
                    ElseIf (nodeName = "sashTopShape") Then
                        Me.SashTopShape = CType(m_dloTopShapes.Item(reader.ReadString), DloTopShapes)
                    End If

                Case XmlNodeType.EndElement
                    ' End tags of deeper children have a greater depth and pass through; only the
                    ' scope element's own end tag stops the loop.
                    If (reader.Depth = depth) Then
                        'Exit function once end scope element is reached.
                        Exit Sub
                    End If
            End Select
        Loop
    End Sub

End Class
