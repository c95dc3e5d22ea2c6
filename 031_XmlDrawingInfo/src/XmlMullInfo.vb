' Reads a mull drawing element from a validating reader: the mull's own size, angle, orientation,
' class and units, followed by its list of components. For each component, the nested drawing is
' handed to XmlComponentInfo, and the result is added to Components under the component's
' mullPosition text. As in the DLO reader, each loop stops at the end tag whose depth matches the
' element it started on, and this leaves the reader on that tag for the caller. Lookups in the
' shared maps turn an unknown key into the enum's zero value.
Imports EltaVex.QuickQuote.QQDraw.Drawings

Friend NotInheritable Class XmlMullInfo
    Inherits Global.EltaVex.QuickQuote.QQDraw.DrawingElementInfo.MullInfo

#Region " Shared Members "
    Private Shared m_drawingUnitTypes As Hashtable
    Private Shared m_horizontalOrientations As Hashtable
    Private Shared m_mullTypes As Hashtable

    Shared Sub New()
        m_drawingUnitTypes = New Hashtable()
        With m_drawingUnitTypes
            .Add("inch", Global.EltaVex.QuickQuote.QQDraw.MeasurementUnit.Inches)
            .Add("mm", Global.EltaVex.QuickQuote.QQDraw.MeasurementUnit.MM)
        End With

        m_horizontalOrientations = New Hashtable
        With m_horizontalOrientations
            .Add("left", Global.EltaVex.QuickQuote.QQDraw.Drawings.HorizontalOrientation.Left)
            .Add("right", Global.EltaVex.QuickQuote.QQDraw.Drawings.HorizontalOrientation.Right)
            .Add("none", Global.EltaVex.QuickQuote.QQDraw.Drawings.HorizontalOrientation.None)
        End With

        m_mullTypes = New Hashtable
        With m_mullTypes
            ' The keys are the exact mullClass spellings. The lookup below does not lower-case the
            ' text, so "Stack" is not found.
            .Add("bay-topview", Mulls.MullType.Bay)
            .Add("corner-topview", Mulls.MullType.Corner)
            .Add("stack", Mulls.MullType.Stack)
        End With
    End Sub
#End Region

    Public Sub New(ByVal reader As Xml.XmlValidatingReader)
        MyBase.New()
        ReadMullInfo(reader)
    End Sub

    ''' Read the information associated with the XmlMullInfo.
    Private Sub ReadMullInfo(ByVal reader As Xml.XmlValidatingReader)
        ' Saves the depth of the mull element, so end tags of nested elements do not stop the
        ' loop.
        Dim depth As Integer = reader.Depth
        While reader.Read()
            Select Case reader.NodeType
                Case Xml.XmlNodeType.Element
                    Dim localName As String = reader.LocalName
                    Select Case localName
                        Case "height"
                            Height = Xml.XmlConvert.ToDouble(reader.ReadString)
                        Case "horizontalOrientation"
                            ' The orientation text is lower-cased first, so "Left" and "LEFT" both
                            ' map to Left.
                            HorizontalOrientation = CType(m_horizontalOrientations(reader.ReadString.ToLower), Global.EltaVex.QuickQuote.QQDraw.Drawings.HorizontalOrientation)
                        Case "mullClass"
                            ' The match is case-sensitive: the text must be spelled exactly as a
                            ' key, such as "bay-topview".
                            MullType = CType(m_mullTypes(reader.ReadString), Global.EltaVex.QuickQuote.QQDraw.Drawings.Mulls.MullType)
                        Case "mullComponentList"
                            ' Reads on until the list's own end tag, so this loop carries on with
                            ' the siblings that follow the list.
                            ReadMullComponentList(reader)
                        Case "measurementUnits"
                            ' Not lower-cased, unlike the DLO reader: "mm" maps to MM, while "MM"
                            ' gives the zero value.
                            DrawingUnit = CType(m_drawingUnitTypes(reader.ReadString), Global.EltaVex.QuickQuote.QQDraw.MeasurementUnit)
                        Case "openingAngle"
                            OpeningAngle = Xml.XmlConvert.ToDouble(reader.ReadString)
                        Case "width"
                            Width = Xml.XmlConvert.ToDouble(reader.ReadString)
                    End Select
                Case Xml.XmlNodeType.EndElement
                    If (reader.Depth = depth) Then
                        Exit While
                    End If
            End Select
        End While
    End Sub

    ''' Read the list of mull components.
    Private Sub ReadMullComponentList(ByVal reader As Xml.XmlValidatingReader)
        ' Holds the drawing and the position of the current component across loop passes until
        ' that component's end tag adds them.
        Dim drawingInfo As XmlComponentInfo
        Dim mullPosition As String
        ' depth is the list's depth and depth2 the current component's depth. For example, with
        ' the list at 3, each component is at 4 and its children at 5.
        Dim depth, depth2 As Integer

        depth = reader.Depth()
        While reader.Read()
            Select Case reader.NodeType
                Case Xml.XmlNodeType.Element
                    Select Case reader.LocalName
                        Case "mullComponent"
                            depth2 = reader.Depth
                        Case "drawing"
                            drawingInfo = New XmlComponentInfo(reader)
                        Case "mullPosition"
                            mullPosition = reader.ReadString()
                    End Select
                Case Xml.XmlNodeType.EndElement
                    Dim elementDepth As Integer = reader.Depth

                    ' In that example, end tags at depth 5 are ignored, an end tag at 4 adds the
                    ' pair to Components, and the end tag at 3 ends the list.
                    If (elementDepth = depth2) Then
                        Components.Add(mullPosition, drawingInfo)
                    ElseIf elementDepth = depth Then
                        Exit While
                    End If
            End Select
        End While
    End Sub
End Class
