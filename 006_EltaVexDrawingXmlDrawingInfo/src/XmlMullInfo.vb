' Builds a mull description from an XML subtree, reading size, angle, units, orientation and mull
' class into the inherited MullInfo properties. Unit, orientation and class texts are looked up in
' case-insensitive maps filled once by the shared constructor, and text missing from them throws.
' The component list goes to a second loop that pairs each nested drawing with its mull position
' and adds the pair to Components. Both loops stop at the end tag at the depth where they began.
Imports System.Xml
Imports System.Collections.Generic
Imports EltaVex.Drawing.DrawingElementInfo


Friend NotInheritable Class XmlMullInfo
    Inherits MullInfo

    Private Shared m_drawingUnitTypes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private Shared m_horizontalOrientations As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
    Private Shared m_mullTypes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal reader As XmlReader)
        ReadMullInfo(reader)
    End Sub

    Shared Sub New()
        With m_drawingUnitTypes
            .Add("inch", 0)
            .Add("mm", 1)
        End With
        ' Orientation and mull class texts map to fixed numbers that are cast to the enums; any
        ' other text throws KeyNotFoundException.
        With m_horizontalOrientations
            .Add("left", 1)
            .Add("right", 2)
            .Add("none", 0)
        End With

        With m_mullTypes
            .Add("bay-topview", 1)
            .Add("corner-topview", 2)
            .Add("stack", 5)
        End With
    End Sub

    ''' <summary>
    ''' The depth of the mull start tag marks which end tag finishes the element, as in the DLO
    ''' reader.
    ''' </summary>
    Private Sub ReadMullInfo(ByVal reader As XmlReader)

        Dim depth As Integer = reader.Depth

        Do While reader.Read()

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Dim nodeName As String = reader.LocalName
                    If nodeName = "height" Then
                        Me.Height = (XmlConvert.ToDouble(reader.ReadString))
                    ElseIf (nodeName = "horizontalOrientation") Then
                        Me.HorizontalOrientation = CType(m_horizontalOrientations.Item(reader.ReadString), Drawings.HorizontalOrientations)
                    ElseIf (nodeName = "mullClass") Then
                        Me.MullType = CType(m_mullTypes.Item(reader.ReadString), Drawings.Mulls.MullTypes)
                    ElseIf (nodeName = "mullComponentList") Then
                        ' The list reader returns positioned on the list's end tag, so the next
                        ' Read here moves to whatever follows the list.
                        ReadMullComponentList(reader)
                    ElseIf (nodeName = "measurementUnits") Then
                        Me.DrawingUnit = CType(m_drawingUnitTypes.Item(reader.ReadString()), MeasurementUnits)
                    ElseIf (nodeName = "openingAngle") Then
                        Me.OpeningAngle = XmlConvert.ToDouble(reader.ReadString())
                    ElseIf (nodeName = "width") Then
                        Me.Width = (XmlConvert.ToDouble(reader.ReadString))
                    End If

                Case XmlNodeType.EndElement
                    If (reader.Depth = depth) Then
                        'Exit function once end scope element is reached.
                        Exit Do
                    End If
            End Select
        Loop

    End Sub

    ''' <summary>
    ''' Uses depths instead of a stack: with the list at depth 3, each mullComponent is at 4 and its
    ''' drawing and mullPosition at 5; an end tag at 4 adds the current pair and one at 3 ends the
    ''' list.
    ''' </summary>
    Private Sub ReadMullComponentList(ByVal reader As XmlReader)
        Dim componentInfo As XmlComponentInfo = Nothing
        Dim componentStartElementDepth As Integer
        Dim componentScopeElementStartDepth As Integer = reader.Depth
        ' componentInfo and mullPosition are not cleared between components, so each added pair
        ' holds the drawing and position most recently read.
        Dim mullPosition As String = Nothing

        Do While reader.Read()
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Dim nodeName As String = reader.LocalName
                    If (nodeName = "mullComponent") Then
                        'Set to the start of the component scope element.
                        componentStartElementDepth = reader.Depth
                    ElseIf (nodeName = "drawing") Then
                        componentInfo = New XmlComponentInfo(reader)
                    ElseIf (nodeName = "mullPosition") Then
                        mullPosition = reader.ReadString()
                    End If

                Case XmlNodeType.EndElement
                    Dim depth As Integer = reader.Depth
                    ' Before the first mullComponent this depth is 0, which no end tag inside the
                    ' list has.
                    If (depth = componentStartElementDepth) Then
                        'End of mullComponent component definition reached, add new Mullcomponent to list of Mullcomponents.
                        Me.Components.Add(mullPosition, componentInfo)
                    ElseIf (depth = componentScopeElementStartDepth) Then
                        'Exit function once end scope element is reached.
                        Exit Sub
                    End If
            End Select
        Loop

    End Sub

End Class
