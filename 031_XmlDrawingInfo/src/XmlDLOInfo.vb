' Reads the child elements of one DLO element from a validating reader into the properties
' inherited from DLOInfo. Shared hashtables are built once and map lower-cased element text to
' enum values. The constructor reads from the reader until it reaches the DLO's own end tag, so
' the caller must have the reader on the DLO start element. On return the reader sits on that end
' tag. Child elements with unknown names are passed over. A text value that has no key in a map
' gives Nothing, and CType turns that into the enum's zero value instead of raising an error.
Imports DLOBorders = EltaVex.QuickQuote.QQDraw.DLO.DLOBorders

''' XmlDloInfo reads the xml information associated with the DLOs.
Friend Class XmlDloInfo
    Inherits Global.EltaVex.QuickQuote.QQDraw.DrawingElementInfo.DLOInfo

#Region " Shared Code "
    ''' <summary>
    ''' The shared maps are filled in the shared constructor before any instance is built, and they
    ''' are only read after that.
    ''' </summary>
    Private Shared m_barTypes As Hashtable
    Private Shared m_directionTypes As Hashtable
    Private Shared m_dloPositions As Hashtable
    Private Shared m_drawingUnitTypes As Hashtable

    Shared Sub New()
        m_barTypes = New Hashtable
        LoadNameValueMap(GetType(Global.EltaVex.QuickQuote.QQDraw.Decorators.BarType), m_barTypes)

        m_directionTypes = New Hashtable
        LoadNameValueMap(GetType(Global.EltaVex.QuickQuote.QQDraw.DLO.DirectionType), m_directionTypes)

        m_dloPositions = New Hashtable
        LoadNameValueMap(GetType(Global.EltaVex.QuickQuote.QQDraw.DLO.DLOPosition), m_dloPositions)

        ' The unit keys are fixed XML spellings rather than lower-cased member names: "inch" does
        ' not match the member name Inches, so LoadNameValueMap cannot build this map.
        m_drawingUnitTypes = New Hashtable
        With m_drawingUnitTypes
            .Add("inch", Global.EltaVex.QuickQuote.QQDraw.MeasurementUnit.Inches)
            .Add("mm", Global.EltaVex.QuickQuote.QQDraw.MeasurementUnit.MM)
        End With
    End Sub
#End Region

    ''' <summary>
    ''' The position is kept here rather than in a base property and is exposed only through the
    ''' read-only Position.
    ''' </summary>
    Private m_position As Global.EltaVex.QuickQuote.QQDraw.DLO.DLOPosition

    ''' This is the constructor for XmlDloInfo
    Public Sub New(ByVal reader As Xml.XmlValidatingReader)
        MyBase.New()
        ReadDloInfo(reader)
    End Sub

    ''' Read the DLO information from the xml stream.
    Private Sub ReadDloInfo(ByVal reader As Xml.XmlValidatingReader)
        ' Records the depth of the DLO start element, and the loop stops only at an end tag with
        ' that same depth. For example, with the DLO at depth 2, each child's end tag is at depth
        ' 3 and does not end the loop.
        Dim depth As Integer = reader.Depth
        While reader.Read()
            Select Case reader.NodeType
                Case Xml.XmlNodeType.Element
                    Dim localName As String = reader.LocalName
                    Select Case localName
                        Case "barType"
                            Try
                                ' The text is lower-cased before the lookup, so "Foo" is looked up
                                ' as "foo". A value the map does not hold becomes the BarType zero
                                ' value.
                                BarType = CType(m_barTypes(reader.ReadString.ToLower), Global.EltaVex.QuickQuote.QQDraw.Decorators.BarType)
                            Catch ex As Exception
                                Throw
                            End Try
                        Case "barWidth"
                            ' XmlConvert parses in the culture-independent XML number format, so
                            ' "1.5" works on any machine and "1,5" throws a FormatException.
                            BarWidth = Xml.XmlConvert.ToDouble(reader.ReadString)
                        Case "borderWidth"
                            BorderWidth = Xml.XmlConvert.ToDouble(reader.ReadString)
                        Case "directionType"
                            Try
                                DirectionType = CType(m_directionTypes(reader.ReadString.ToLower), Global.EltaVex.QuickQuote.QQDraw.DLO.DirectionType)
                            Catch ex As Exception
                                Throw
                            End Try
                        Case "dloBorders"
                            ' The whole lower-cased string is matched, so word order counts:
                            ' "left-right" sets Left Or Right, while "right-left" is not listed
                            ' and gives None. The values are flags combined with Or.
                            Select Case reader.ReadString.ToLower
                                Case "all"
                                    DLOBorder = DLOBorders.All
                                Case "left"
                                    DLOBorder = DLOBorders.Left
                                Case "right"
                                    DLOBorder = DLOBorders.Right
                                Case "top"
                                    DLOBorder = DLOBorders.Top
                                Case "bottom"
                                    DLOBorder = DLOBorders.Bottom
                                Case "left-right"
                                    DLOBorder = DLOBorders.Left Or DLOBorders.Right
                                Case "left-right-top"
                                    DLOBorder = DLOBorders.Left Or DLOBorders.Right Or DLOBorders.Top
                                Case "left-right-bottom"
                                    DLOBorder = DLOBorders.Left Or DLOBorders.Right Or DLOBorders.Bottom
                                Case "left-top"
                                    DLOBorder = DLOBorders.Left Or DLOBorders.Top
                                Case "left-bottom"
                                    DLOBorder = DLOBorders.Left Or DLOBorders.Bottom
                                Case "left-top-bottom"
                                    DLOBorder = DLOBorders.Left Or DLOBorders.Top Or DLOBorders.Bottom
                                Case "right-top"
                                    DLOBorder = DLOBorders.Right Or DLOBorders.Top
                                Case "right-bottom"
                                    DLOBorder = DLOBorders.Right Or DLOBorders.Bottom
                                Case "right-top-bottom"
                                    DLOBorder = DLOBorders.Right Or DLOBorders.Top Or DLOBorders.Bottom
                                Case "top-bottom"
                                    DLOBorder = DLOBorders.Top Or DLOBorders.Bottom
                                Case "top-center-bottom"
                                    ' Only the two "center" spellings add a centre flag:
                                    ' HorizontalCenter comes with top and bottom, and
                                    ' VerticalCenter with left and right.
                                    DLOBorder = DLOBorders.Top Or DLOBorders.Bottom Or DLOBorders.HorizontalCenter
                                Case "left-center-right"
                                    DLOBorder = DLOBorders.Left Or DLOBorders.Right Or DLOBorders.VerticalCenter
                                Case "left-right-top-bottom"
                                    DLOBorder = DLOBorders.Left Or DLOBorders.Right Or DLOBorders.Top Or DLOBorders.Bottom
                                ' Any other text, the empty string included, quietly gives no
                                ' borders rather than an error.
                                Case Else
                                    DLOBorder = DLOBorders.None
                            End Select
                        Case "horizontalBarOffset"
                            ' The bar offsets, bar widths and lite counts are parsed as integers,
                            ' so text such as "2.5" throws a FormatException.
                            HorizontalBarOffset = Xml.XmlConvert.ToInt32(reader.ReadString)
                        Case "horizontalBarWidth"
                            HorizontalBarWidth = Xml.XmlConvert.ToInt32(reader.ReadString)
                        Case "litesHigh"
                            LitesHigh = Xml.XmlConvert.ToInt32(reader.ReadString)
                        Case "litesHighUpper"
                            LitesHighUpper = Xml.XmlConvert.ToInt32(reader.ReadString)
                        Case "litesWide"
                            LitesWide = Xml.XmlConvert.ToInt32(reader.ReadString)
                        Case "litesWideLeft"
                            LitesWideLeft = Xml.XmlConvert.ToInt32(reader.ReadString)
                        Case "measurementUnits"
                            Try
                                ' "MM" is lower-cased to "mm" and maps to MM. "inches" is not a
                                ' key and gives the MeasurementUnit zero value.
                                DrawingUnit = CType(m_drawingUnitTypes(reader.ReadString.ToLower), Global.EltaVex.QuickQuote.QQDraw.MeasurementUnit)
                            Catch ex As Exception
                                Throw
                            End Try
                        Case "openingHeight"
                            OpeningHeight = Xml.XmlConvert.ToDouble(reader.ReadString)
                        Case "openingWidth"
                            OpeningWidth = Xml.XmlConvert.ToDouble(reader.ReadString)
                        Case "position"
                            Try
                                ' The position goes into the private field rather than an
                                ' inherited property.
                                m_position = CType(m_dloPositions(reader.ReadString.ToLower), Global.EltaVex.QuickQuote.QQDraw.DLO.DLOPosition)
                            Catch ex As Exception
                                Throw
                            End Try
                        Case "sashWidth"
                            SashWidth = Xml.XmlConvert.ToDouble(reader.ReadString)
                        Case "verticalBarOffset"
                            VerticalBarOffset = Xml.XmlConvert.ToInt32(reader.ReadString)
                        Case "verticalBarWidth"
                            VerticalBarWidth = Xml.XmlConvert.ToInt32(reader.ReadString)
                        Case "topDownDimension"
                            TopDownDimension = Xml.XmlConvert.ToDouble(reader.ReadString)
                    End Select
                Case Xml.XmlNodeType.EndElement
                    ' Only the DLO's own end tag matches the saved depth. Leaving the loop there
                    ' means the caller's next Read moves on to the DLO's next sibling.
                    If (reader.Depth = depth) Then
                        Exit While
                    End If
            End Select
        End While
    End Sub

    ''' <summary>
    ''' Returns the DLOPosition zero value if the element had no position child.
    ''' </summary>
    Public ReadOnly Property Position() As Global.EltaVex.QuickQuote.QQDraw.DLO.DLOPosition
        Get
            Return m_position
        End Get
    End Property
End Class
