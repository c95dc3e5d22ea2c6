' Builds a component description from XML by walking the children of the element the reader is
' positioned on, filling the inherited properties as each known child element is met. Numeric
' children are parsed with XmlConvert. Named values are turned into enum values through shared
' lookup tables that ignore case and are built once in the shared constructor. A nested dloList
' element is handed to ReadDloList, which creates one XmlDloInfo per dlo child. Both read loops
' stop on the end tag at the depth where they started, so each one consumes exactly its own
' element.
Imports System.Xml
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Drawings


Friend NotInheritable Class XmlComponentInfo
    Inherits ComponentInfo

    ''' <summary>
    ''' Maps option names to DrawingOptions flag values. XmlDrawingInfo.LoadNameValueMap fills it
    ''' from the DrawingOptions type, and GetDrawingOptions combines the looked-up values.
    ''' </summary>
    Private Shared m_drawingOptionsList As Dictionary(Of String, Integer)
    Private Shared m_drawingTypes As Dictionary(Of String, Integer)
    Private Shared m_drawingUnitTypes As Dictionary(Of String, Integer)
    Private Shared m_horizontalOrientations As Dictionary(Of String, Integer)
    Private Shared m_verticalOrientations As Dictionary(Of String, Integer)

    ''' <summary>
    ''' Runs once, before the first instance is created. Every table uses OrdinalIgnoreCase, so
    ''' "MM", "Mm" and "mm" all find the same entry. Dictionary.Add throws on a duplicate key, and
    ''' keys differing only in case count as duplicates here. Such a key would make the type fail to
    ''' initialize, leaving the class unusable.
    ''' </summary>
    Shared Sub New()
        m_drawingOptionsList = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        XmlDrawingInfo.LoadNameValueMap(GetType(DrawingOptions), m_drawingOptionsList)

        m_horizontalOrientations = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        XmlDrawingInfo.LoadNameValueMap(GetType(HorizontalOrientations), m_horizontalOrientations)

        m_verticalOrientations = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        XmlDrawingInfo.LoadNameValueMap(GetType(VerticalOrientations), m_verticalOrientations)

        m_drawingUnitTypes = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        ' These are the only two spellings accepted for measurementUnits. ReadComponentInfo casts
        ' the looked-up number to MeasurementUnits.
        m_drawingUnitTypes.Add("inch", 0)
        m_drawingUnitTypes.Add("mm", 1)

        ' XML drawingClass names mapped to numbers that ReadComponentInfo casts to DrawingTypes.
        ' The keys are listed alphabetically, and their numbers do not follow that order, so only
        ' each key's own pairing matters. For example, "Arch-2W" matches "arch-2w" ignoring case
        ' and yields 2.
        m_drawingTypes = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        m_drawingTypes.Add("arch-1w", 1)
        m_drawingTypes.Add("arch-1w-2h", 5)
        m_drawingTypes.Add("arch-1w-3h", 7)
        m_drawingTypes.Add("arch-2h-1w-2w", 6)
        m_drawingTypes.Add("arch-2h-1w-3w", 9)
        m_drawingTypes.Add("arch-2h-1w-4w", 10)
        m_drawingTypes.Add("arch-2w", 2)
        m_drawingTypes.Add("arch-3h-1w-2w-2w", 8)
        m_drawingTypes.Add("arch-3w", 3)
        m_drawingTypes.Add("arch-4w", 4)
        m_drawingTypes.Add("clipped-corner", 29)
        m_drawingTypes.Add("clipped-corner-1w-2h", 30)
        m_drawingTypes.Add("clipped-corner-1w-3h", 31)
        m_drawingTypes.Add("clipped-corner-2h-1w-2w", 32)
        m_drawingTypes.Add("door-frame", 33)
        m_drawingTypes.Add("ellipse-1w", 34)
        m_drawingTypes.Add("ellipse-2w", 35)
        m_drawingTypes.Add("ellipse-3w", 36)
        m_drawingTypes.Add("ellipse-4w", 37)
        m_drawingTypes.Add("extended-arch-1w", 20)
        m_drawingTypes.Add("extended-arch-1w-2h", 17)
        m_drawingTypes.Add("extended-arch-1w-3h", 19)
        m_drawingTypes.Add("extended-arch-2h-1w-2w", 18)
        m_drawingTypes.Add("extended-arch-2w", 21)
        m_drawingTypes.Add("extended-arch-2w-2h", 22)
        m_drawingTypes.Add("extended-arch-3w", 23)
        m_drawingTypes.Add("extended-arch-3w-2h", 24)
        m_drawingTypes.Add("extended-arch-4w", 25)
        m_drawingTypes.Add("extended-half-arch", 27)
        m_drawingTypes.Add("extended-half-arch-1w-2h", 14)
        m_drawingTypes.Add("extended-half-arch-1w-3h", 16)
        m_drawingTypes.Add("extended-half-arch-2h-1w-2w", 15)
        m_drawingTypes.Add("gothic-1w", 38)
        m_drawingTypes.Add("half-arch", 26)
        m_drawingTypes.Add("half-arch-1w-2h", 11)
        m_drawingTypes.Add("half-arch-1w-3h", 13)
        m_drawingTypes.Add("half-arch-2h-1w-2w", 12)
        m_drawingTypes.Add("hexagon-1w", 39)
        m_drawingTypes.Add("inverted-arch-1w", 40)
        m_drawingTypes.Add("inverted-arch-2w", 41)
        m_drawingTypes.Add("inverted-arch-3w", 42)
        m_drawingTypes.Add("inverted-arch-4w", 43)
        m_drawingTypes.Add("inverted-half-arch-1w", 44)
        m_drawingTypes.Add("inverted-half-arch-2w", 45)
        m_drawingTypes.Add("inverted-half-arch-3w", 46)
        m_drawingTypes.Add("isosceles-triangle-1w", 116)
        m_drawingTypes.Add("isosceles-triangle-1w-2h", 120)
        m_drawingTypes.Add("isosceles-triangle-1w-3h", 121)
        m_drawingTypes.Add("isosceles-triangle-2h-1w-2w", 122)
        m_drawingTypes.Add("isosceles-triangle-2w", 117)
        m_drawingTypes.Add("isosceles-triangle-3w", 118)
        m_drawingTypes.Add("isosceles-triangle-4w", 119)
        m_drawingTypes.Add("octagon", 47)
        m_drawingTypes.Add("octagon-top", 48)
        m_drawingTypes.Add("octagon-top-1w-2h", 49)
        m_drawingTypes.Add("octagon-top-1w-3h", 50)
        m_drawingTypes.Add("octagon-top-2h-1w-2w", 51)
        m_drawingTypes.Add("oval", 52)
        m_drawingTypes.Add("parallelogram-1w", 53)
        m_drawingTypes.Add("parallelogram-2w", 54)
        m_drawingTypes.Add("parallelogram-3w", 55)
        m_drawingTypes.Add("parallelogram-4w", 56)
        m_drawingTypes.Add("peakhead-1w", 57)
        m_drawingTypes.Add("peakhead-1w-2h", 61)
        m_drawingTypes.Add("peakhead-1w-3h", 62)
        m_drawingTypes.Add("peakhead-2h-1w-2w", 63)
        m_drawingTypes.Add("peakhead-2w", 58)
        m_drawingTypes.Add("peakhead-3w", 59)
        m_drawingTypes.Add("peakhead-4w", 60)
        m_drawingTypes.Add("rakehead-1w", 66)
        m_drawingTypes.Add("rakehead-1w-2h", 70)
        m_drawingTypes.Add("rakehead-1w-3h", 71)
        m_drawingTypes.Add("rakehead-2h-1w-2w", 72)
        m_drawingTypes.Add("rakehead-2w", 67)
        m_drawingTypes.Add("rakehead-3w", 68)
        m_drawingTypes.Add("rakehead-4w", 69)
        m_drawingTypes.Add("rectangle-1w-1h", 83)
        m_drawingTypes.Add("rectangle-1w-2h", 84)
        m_drawingTypes.Add("rectangle-1w-3h", 85)
        m_drawingTypes.Add("rectangle-1w-4h", 86)
        m_drawingTypes.Add("rectangle-2h-1w-2w", 73)
        m_drawingTypes.Add("rectangle-2h-1w-3w", 74)
        m_drawingTypes.Add("rectangle-2h-1w-4w", 75)
        m_drawingTypes.Add("rectangle-2h-2w-1w", 76)
        m_drawingTypes.Add("rectangle-2h-2w-4w", 77)
        m_drawingTypes.Add("rectangle-2h-3w-1w", 78)
        m_drawingTypes.Add("rectangle-2h-3w-4w", 79)
        m_drawingTypes.Add("rectangle-2h-4w-3w", 80)
        m_drawingTypes.Add("rectangle-2w-1h", 87)
        m_drawingTypes.Add("rectangle-2w-1h-2h", 81)
        m_drawingTypes.Add("rectangle-2w-1h-3h", 82)
        m_drawingTypes.Add("rectangle-2w-2h", 89)
        m_drawingTypes.Add("rectangle-2w-2h-1h", 88)
        m_drawingTypes.Add("rectangle-2w-3h", 90)
        m_drawingTypes.Add("rectangle-2w-3h-1h", 91)
        m_drawingTypes.Add("rectangle-2w-4h", 92)
        m_drawingTypes.Add("rectangle-3w-1h", 93)
        m_drawingTypes.Add("rectangle-3w-1h-1h-2h", 94)
        m_drawingTypes.Add("rectangle-3w-1h-1h-3h", 95)
        m_drawingTypes.Add("rectangle-3w-1h-2h-1h", 96)
        m_drawingTypes.Add("rectangle-3w-2h", 97)
        m_drawingTypes.Add("rectangle-3w-2h-1h-1h", 98)
        m_drawingTypes.Add("rectangle-3w-2h-1h-2h", 99)
        m_drawingTypes.Add("rectangle-3w-3h", 100)
        m_drawingTypes.Add("rectangle-3w-3h-1h-1h", 101)
        m_drawingTypes.Add("rectangle-3w-3h-1h-3h", 102)
        m_drawingTypes.Add("rectangle-3w-4h", 103)
        m_drawingTypes.Add("rectangle-4w-1h", 104)
        m_drawingTypes.Add("rectangle-4w-1h-2h-2h-1h", 105)
        m_drawingTypes.Add("rectangle-4w-2h", 106)
        m_drawingTypes.Add("rectangle-4w-2h-1h-1h-2h", 107)
        m_drawingTypes.Add("rectangle-4w-3h", 108)
        m_drawingTypes.Add("rectangle-4w-4h", 109)
        m_drawingTypes.Add("rectangle-5w-1h", 110)
        m_drawingTypes.Add("rectangle-6w-1h", 111)
        m_drawingTypes.Add("rectangle-7w-1h", 112)
        m_drawingTypes.Add("right-triangle-1w", 126)
        m_drawingTypes.Add("right-triangle-2w", 127)
        m_drawingTypes.Add("right-triangle-3w", 128)
        m_drawingTypes.Add("right-triangle-4w", 129)
        m_drawingTypes.Add("right-triangle-1w-2h", 123)
        m_drawingTypes.Add("right-triangle-1w-3h", 124)
        m_drawingTypes.Add("right-triangle-2h-1w-2w", 125)
        m_drawingTypes.Add("siderake", 113)
    End Sub

    ''' <summary>
    ''' Reads the whole component element immediately, so the reader must already be on the
    ''' component's start element. A bad number or an unknown name throws out of the constructor.
    ''' </summary>
    Public Sub New(ByVal reader As XmlReader)
        ReadComponentInfo(reader)
    End Sub

    ''' <summary>
    ''' Turns a space-separated list of option names into one combined flag value. Empty entries are
    ''' dropped, so "  a   b " gives the two names "a" and "b". If those mapped to 1 and 4, the
    ''' result would be 1 Or 4 = 5. A repeated name changes nothing, because Or is idempotent. Null
    ''' or empty input returns None. Only spaces separate names: a tab or newline stays inside a
    ''' name, and an unknown name throws KeyNotFoundException from the lookup.
    ''' </summary>
    Private Function GetDrawingOptions(ByVal optionsList As String) As DrawingOptions
        Dim options As DrawingOptions = DrawingOptions.None
        If Not String.IsNullOrEmpty(optionsList) Then
            Dim optionNames() As String = optionsList.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim optionName As String
            For i As Integer = 0 To optionNames.Length - 1
                optionName = optionNames(i)
                options = options Or CType(m_drawingOptionsList(optionName), DrawingOptions)
            Next
        End If
        Return options
    End Function

    Private Sub ReadComponentInfo(ByVal reader As XmlReader)
        ' Depth of the component element itself. End tags of deeper elements are skipped, and the
        ' loop returns only on the end tag at this depth.
        Dim startDepth As Integer = reader.Depth
        Do While reader.Read()
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    ' Element names not listed here are ignored, but the loop still visits their
                    ' descendants. A known name nested inside an unknown element is therefore
                    ' still applied.
                    Select Case reader.LocalName
                        Case "casementWidth"
                            ' ReadString returns the element's text and leaves the reader on that
                            ' child's end tag, which the next Read moves past. XmlConvert parses
                            ' culture-independently, so "1.5" is accepted and "1,5" throws
                            ' FormatException.
                            CasementWidth = XmlConvert.ToDouble(reader.ReadString())
                        Case "dloList"
                            ' The reader is on the dloList start tag here. ReadDloList returns on
                            ' the matching end tag, one level below startDepth, so this loop
                            ' carries on with the next sibling.
                            ReadDloList(reader)
                        Case "drawingClass"
                            ' The looked-up number is cast without range checking. A name missing
                            ' from m_drawingTypes throws KeyNotFoundException rather than falling
                            ' back to a default.
                            DrawingType = CType(m_drawingTypes(reader.ReadString()), DrawingTypes)
                        Case "drawingOptions"
                            DrawingOptions = GetDrawingOptions(reader.ReadString())
                        Case "framingWidth"
                            FramingWidth = XmlConvert.ToDouble(reader.ReadString())
                        Case "height"
                            Height = XmlConvert.ToDouble(reader.ReadString())
                        Case "horizontalOrientation"
                            HorizontalOrientation = CType(m_horizontalOrientations(reader.ReadString()), HorizontalOrientations)
                        Case "midRailHeight"
                            MidRailHeight = XmlConvert.ToDouble(reader.ReadString())
                        Case "midRailPosition"
                            MidRailPosition = XmlConvert.ToDouble(reader.ReadString())
                        Case "measurementUnits"
                            ' A later element with the same name overwrites the earlier value.
                            ' This holds for every case in this Select.
                            DrawingUnit = CType(m_drawingUnitTypes(reader.ReadString()), MeasurementUnits)
                        Case "mullionWidth"
                            MullionWidth = XmlConvert.ToDouble(reader.ReadString())
                        Case "shoulderHeight"
                            ShoulderHeight = XmlConvert.ToDouble(reader.ReadString())
                        Case "shoulderWidth"
                            ShoulderWidth = XmlConvert.ToDouble(reader.ReadString())
                        Case "verticalOrientation"
                            VerticalOrientation = CType(m_verticalOrientations(reader.ReadString()), VerticalOrientations)
                        Case "width"
                            Width = XmlConvert.ToDouble(reader.ReadString())
                        Case "radialWidth"
                            RadialWidth = XmlConvert.ToDouble(reader.ReadString())
                        Case "radius"
                            Radius = XmlConvert.ToDouble(reader.ReadString())
                    End Select
                Case XmlNodeType.EndElement
                    ' Only the component's own end tag ends the read. Returning here leaves the
                    ' reader on that tag, which lets a caller continue with what follows it.
                    If reader.Depth = startDepth Then
                        Return
                    End If
            End Select
        Loop
    End Sub

    Private Sub ReadDloList(ByVal reader As XmlReader)
        ' Depth of the dloList element. As in ReadComponentInfo, the loop ends only on the end tag
        ' at this same depth.
        Dim startDepth As Integer = reader.Depth
        Do While reader.Read()
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    ' The dlo element name is matched ignoring case. Other elements are skipped,
                    ' though their descendants are still scanned.
                    If String.Equals(reader.LocalName, "dlo", StringComparison.OrdinalIgnoreCase) Then
                        ' XmlDloInfo reads its own content from the shared reader. The result is
                        ' then stored in DLOInfoCollection under its Position.
                        Dim dlo As New XmlDloInfo(reader)
                        DLOInfoCollection.Add(dlo.Position, dlo)
                    End If
                Case XmlNodeType.EndElement
                    If reader.Depth = startDepth Then
                        Return
                    End If
            End Select
        Loop
    End Sub
End Class
