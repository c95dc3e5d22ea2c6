' Keeps a HiMark measurement XML fragment and a quote line item in step in both directions. Going
' from quote to fragment, UpdateMeasurementDataFromLineItem copies catalog special-rule values
' into named child nodes and, for double doors, rewrites or removes the three strike pairs. When
' the unit was not measured, CreateNonMeasurementData builds a whole fragment instead, including a
' nine-point rectangular door outline. Going from fragment to quote,
' UpdateLineItemFromMeasurementData turns the spans of the DoorX and DoorY points into the MIDEVIO
' size attributes and hands them to the special rules. Coordinates are read through the overridden
' GetMeasurementValue and written through SetMeasurementNode. IsValid accepts a fragment only when
' its XmlType attribute matches the HiMark device type, the value CreateNonMeasurementData stamps.
Imports System.Xml
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports System.Drawing
Imports EltaVex.DoorDesigner.QuoteExchange
Imports EltaVex.QuickQuote.MeasurementDevice.EltaVexDevice
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Namespace MeasurementDevice.HiMarkDevice
    ''' <summary>
    ''' HiMark fragment container: validates by XmlType, fills line-item MIDEVIO sizes from door points,
    ''' and rewrites strike data from special-rule values.
    ''' </summary>
    Friend Class FragmentContainerHiMark
        Inherits FragmentContainerBase

        ''' <summary>
        ''' Three constructors hand an empty, string or parsed-XML start to the base class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal xmlFragment As String)
            MyBase.New(xmlFragment)
        End Sub

        Public Sub New(ByVal xmlDoc As XmlDocument)
            MyBase.New(xmlDoc)
        End Sub

        ''' <summary>
        ''' IsValid compares this value numerically against the fragment's XmlType attribute, and
        ''' CreateNonMeasurementData writes it as that attribute, so a created fragment always
        ''' matches it.
        ''' </summary>
        Public Overrides ReadOnly Property DeviceType() As MeasurementDeviceTypes
            Get
                Return MeasurementDeviceTypes.HiMark
            End Get
        End Property

        ''' <summary>
        ''' Pushes quote-side values into an existing fragment. It exits quietly when the DoorCode
        ''' node is empty or the special rules return no dictionary. For non-measured door types it
        ''' stops right after SlabSize and leaves the point and hinge nodes untouched.
        ''' </summary>
        Protected Overrides Sub UpdateMeasurementDataFromLineItem(ByVal lineitem As ILineItem)
            On Error GoTo ErrorHandler

            Dim doordoc As XmlDocument = Me.Document
            Dim fragNode As XmlNode = Me.GetMeasurementNode()

            ' DoorCode is read from the measurement node, and it selects both the special-rule
            ' data and the door-type branches below.
            Dim doorCodeNode As XmlNode = MeasurementXmlFunctions.FindXmlNode(fragNode, "DoorCode")
            Dim doorcode As String = XmlFunctions.GetNodeValue(doorCodeNode)
            If String.IsNullOrEmpty(doorcode) Then Exit Sub

            Dim values As Dictionary(Of String, String) = lineitem.ProductCatalog.SpecialRules.GetMeasurementDeviceDataForUpdate(lineitem, doorcode)
            If values Is Nothing Then Exit Sub

            ' Slab size not being updated correctly.
            Dim slabsize As String = String.Empty
            ' SlabSize is written before the non-measured exit, so it is the one value refreshed
            ' for every door type.
            values.TryGetValue("SlabSize", slabsize)
            MeasurementXmlFunctions.SetTextNode(doordoc, fragNode, "SlabSize", slabsize)

            ' If it is a non-measured unit all measurement values have already been set from quote data
            ' Nothing left to do here.
            If (DoorCodeFunctionsHiMark.DoorTypeIsNonMeasured(doorcode)) Then
                Exit Sub
            End If

            Dim EdgePrepValue As String
            Dim BoreQty As String
            Dim haveEdgePrep As Boolean
            Dim attrValue As String
            EdgePrepValue = String.Empty
            BoreQty = String.Empty
            attrValue = String.Empty
            haveEdgePrep = False

            ' Walks the document element's children and matches each one case-insensitively. It
            ' uses the Name attribute when present and the element name otherwise, so a node
            ' carrying Name=Swing and a node named Swing are both matched.
            For Each node As XmlNode In Me.DocumentElement.ChildNodes
                Dim nodename As String
                Dim nameNode As XmlNode
                Dim nodeValue As String

                nodename = String.Empty
                nameNode = Nothing

                If node.Attributes IsNot Nothing Then
                    nameNode = node.Attributes.GetNamedItem("Name")
                End If

                If nameNode IsNot Nothing Then
                    nodename = nameNode.Value
                Else
                    nodename = node.Name
                End If

                ' Select Case True runs the first Case whose expression is True; a name not listed
                ' is left untouched.
                Select Case True
                    Case String.Equals(nodename, "Swing", StringComparison.OrdinalIgnoreCase),
                         String.Equals(nodename, "HingeNumber", StringComparison.OrdinalIgnoreCase),
                         String.Equals(nodename, "HingeSize", StringComparison.OrdinalIgnoreCase),
                         String.Equals(nodename, "HingeRadius", StringComparison.OrdinalIgnoreCase),
                         String.Equals(nodename, "HingeBackset", StringComparison.OrdinalIgnoreCase),
                         String.Equals(nodename, "DoorBackset", StringComparison.OrdinalIgnoreCase),
                         String.Equals(nodename, "DoorThickness", StringComparison.OrdinalIgnoreCase),
                         String.Equals(nodename, "Sweep", StringComparison.OrdinalIgnoreCase),
                         String.Equals(nodename, "Bevel", StringComparison.OrdinalIgnoreCase)

                        ' A key missing from the dictionary does not skip the write. TryGetValue
                        ' resets nodeValue to Nothing, and SetNodeValue is still called with it.
                        nodeValue = String.Empty
                        values.TryGetValue(nodename, nodeValue)
                        XmlFunctions.SetNodeValue(node, nodeValue)
                    Case String.Equals(nodename, "BoreQty", StringComparison.OrdinalIgnoreCase)
                        ' BoreQty is kept in a local outside the loop because UpdateStrikeValues
                        ' later uses it to decide whether the strike nodes survive.
                        values.TryGetValue(nodename, BoreQty)
                        XmlFunctions.SetNodeValue(node, BoreQty)

                    ' EdgePrep's value is never overwritten here. The flag only records that the
                    ' node exists, so the default below is not added.
                    Case String.Equals(nodename, "EdgePrep", StringComparison.OrdinalIgnoreCase)
                        haveEdgePrep = True
                    Case String.Equals(nodename, "Astragal", StringComparison.OrdinalIgnoreCase)
                        ' Astragal is refreshed only for door codes that DoorCodeFunctions does
                        ' not treat as double doors. Otherwise the existing Astragal text is kept,
                        ' and that text later drives the 0.625 width reduction in
                        ' UpdateLineItemFromMeasurementData.
                        If Not DoorCodeFunctions.DoorTypeIsDoubleDoor(doorcode) Then
                            attrValue = String.Empty
                            values.TryGetValue(nodename, attrValue)
                            XmlFunctions.SetNodeValue(node, attrValue)
                        End If

                End Select
            Next

            ' EDGE PREP
            If Not haveEdgePrep Then
                ' Adds EdgePrep as Yes on the measurement node only when the walk above found no
                ' child named EdgePrep.
                MeasurementXmlFunctions.SetTextNode(doordoc, fragNode, "EdgePrep", "Yes")
            End If

            ' STRIKE VALUES
            If DoorCodeFunctionsHiMark.DoorTypeIsDoubleDoor(doorcode) Then
                ' Strike nodes are touched only for double doors, using the BoreQty captured in
                ' the loop. If no BoreQty node existed that value stays empty, which makes
                ' UpdateStrikeValues remove every strike pair.
                UpdateStrikeValues(values, BoreQty)
            End If

            Exit Sub

ErrorHandler:
            ' Resume retries the failing statement when ErrMustStop returns True; otherwise
            ' ErrorIn receives the method signature and the arguments.
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.UpdateMeasurementDataFromLineItem(lineitem)", lineitem)
        End Sub

        ''' <summary>
        ''' For each index 1 to 3, either removes the StrikeX and StrikeY pair or rewrites it from
        ''' values. Only an empty string or the exact string "0" counts as zero, so a BoreQty or
        ''' StrikeX of "0.0" keeps the pair.
        ''' </summary>
        Private Sub UpdateStrikeValues(ByVal values As Dictionary(Of String, String), ByVal boreQty As String)
            On Error GoTo ErrorHandler

            ' If bore qty == 0, remove these strike values, if they exist.
            Dim QtyRemove As Boolean

            ' A zero or empty bore quantity removes all three pairs, whatever the strike values
            ' are.
            QtyRemove = String.IsNullOrEmpty(boreQty) OrElse String.Equals(boreQty, "0", StringComparison.Ordinal)

            Dim doordoc As XmlDocument = Me.Document
            Dim fragNode As XmlNode = Me.GetMeasurementNode()

            For i As Integer = 1 To 3
                Dim XNodeName, YNodeName, XValue, YValue As String
                Dim NodeDeleted As Boolean

                XNodeName = "StrikeX" & i.ToString
                YNodeName = "StrikeY" & i.ToString
                XValue = String.Empty
                values.TryGetValue(XNodeName, XValue)

                ' X alone decides whether a pair is kept; a pair whose X is present but whose Y is
                ' missing is written with Y 0.
                NodeDeleted = String.IsNullOrEmpty(XValue) OrElse String.Equals(XValue, "0", StringComparison.Ordinal)

                If QtyRemove OrElse NodeDeleted Then
                    MeasurementXmlFunctions.RemoveNode(fragNode, XNodeName)
                    MeasurementXmlFunctions.RemoveNode(fragNode, YNodeName)
                ElseIf Not NodeDeleted Then
                    ' Example: with StrikeX2 = "36.5", no StrikeY2 and BoreQty "1", this writes
                    ' StrikeX2 36.5 and StrikeY2 0. Val uses a period as the decimal point
                    ' regardless of culture and reads only the leading number.
                    SetMeasurementNode(fragNode, XNodeName, Val(XValue))
                    YValue = String.Empty
                    values.TryGetValue(YNodeName, YValue)
                    If String.IsNullOrEmpty(YValue) Then YValue = "0"
                    SetMeasurementNode(fragNode, YNodeName, Val(YValue))
                End If
            Next

            Exit Sub
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.UpdateStrikeValues(values,boreQty)", New Object() {values, boreQty})
        End Sub

        ''' <summary>
        ''' Returns False when there is no measurement node, no XmlType attribute or a non-numeric
        ''' XmlType. Otherwise CInt rounds the text to the nearest integer before it is compared
        ''' with DeviceType.
        ''' </summary>
        Protected Overrides Function IsValid() As Boolean
            On Error GoTo ErrorHandler

            Dim fragNode As XmlNode = Me.GetMeasurementNode()
            If fragNode Is Nothing Then Return False

            Dim attr As XmlNode = fragNode.Attributes.GetNamedItem("XmlType")
            If attr IsNot Nothing Then
                Dim type As String = attr.Value

                If IsNumeric(type) Then
                    Dim intType As Integer = CInt(type)
                    Return intType = Me.DeviceType
                End If
            End If

            Return False

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.IsValid")
        End Function

        ''' <summary>
        ''' Reads the door outline back into the line item's MIDEVIO size attributes and passes the
        ''' raw points to the catalog special rules. Non-measured door codes exit at once and leave
        ''' the line item's attributes unchanged.
        ''' </summary>
        Protected Overrides Sub UpdateLineItemFromMeasurementData(ByVal lineitem As ILineItem, ByVal doorcode As String)
            On Error GoTo ErrorHandler

            If DoorCodeFunctionsHiMark.DoorTypeIsNonMeasured(doorcode) Then Exit Sub

            'Get the Measurement values.
            Dim doordoc As XmlDocument = Me.Document
            Dim fragNode As XmlNode = Me.GetMeasurementNode()

            Dim AstragalNode As XmlNode = MeasurementXmlFunctions.FindXmlNode(fragNode, "Astragal")
            Dim Astragal As String = XmlFunctions.GetNodeValue(AstragalNode)
            Dim SwingNode As XmlNode = MeasurementXmlFunctions.FindXmlNode(fragNode, "Swing")
            Dim Swing As String = XmlFunctions.GetNodeValue(SwingNode)

            ' Only DoorX values go into measurementValues, keyed by node name; DoorY values are
            ' kept only in ylist.
            Dim measurementValues As Dictionary(Of String, Double) = New Dictionary(Of String, Double)
            Dim xlist As List(Of Double) = New List(Of Double)
            Dim ylist As List(Of Double) = New List(Of Double)
            Dim xValue As Double
            Dim yValue As Double
            ' These are sentinels, so the first real point on each axis replaces both its min and
            ' its max.
            Dim minX As Double = 999999
            Dim maxX As Double = -999999
            Dim minY As Double = 999999
            Dim maxY As Double = -999999
            ' Strike and Hinge Holder
            Dim hingeXList As New Dictionary(Of String, Double)
            Dim strikeXList As New Dictionary(Of String, Double)
            Dim isAstragal As Boolean
            Dim isDoubleDoor As Boolean

            isDoubleDoor = DoorCodeFunctionsHiMark.DoorTypeIsDoubleDoor(doorcode)
            isAstragal = False

            ' Matching here uses the element name only, with no Name-attribute fallback, and works
            ' by prefix, so DoorX10 falls under DoorX. A repeated element name makes
            ' Dictionary.Add throw, which sends control to the error handler.
            For Each node As XmlNode In Me.DocumentElement.ChildNodes
                Dim nodename As String

                nodename = node.Name

                Select Case True
                    Case nodename.StartsWith("DoorX", StringComparison.OrdinalIgnoreCase)
                        xValue = GetMeasurementValue(node)
                        measurementValues.Add(nodename, xValue)
                        xlist.Add(xValue)
                        If xValue < minX Then minX = xValue
                        If xValue > maxX Then maxX = xValue
                    Case nodename.StartsWith("DoorY", StringComparison.OrdinalIgnoreCase)
                        yValue = GetMeasurementValue(node)
                        ylist.Add(yValue)
                        If yValue < minY Then minY = yValue
                        If yValue > maxY Then maxY = yValue
                    Case nodename.StartsWith("HingeX", StringComparison.OrdinalIgnoreCase)
                        hingeXList.Add(nodename, GetMeasurementValue(node))
                    Case nodename.StartsWith("StrikeX", StringComparison.OrdinalIgnoreCase)
                        strikeXList.Add(nodename, GetMeasurementValue(node))

                End Select
            Next

            ' Get values for PHX fields. These ultimately need to be set on the lineitem.
            Dim MIDEVIONarrow As Double
            Dim MIDEVIOShort As Double
            Dim MIDEVIOWide As Double
            Dim MIDEVIOTall As Double
            Dim midevio_measurements As Integer

            midevio_measurements = xlist.Count + ylist.Count

            ' Both axes are read as pairs, so a usable set has a nonzero, even count of DoorX plus
            ' DoorY points. Otherwise only MIDEVIOPerfectFit is set, to "NO", and no sizes are
            ' written.
            If midevio_measurements > 0 AndAlso CBool(midevio_measurements Mod 2 = 0) Then
                ' Y runs across the opening and X up it, matching the layout
                ' CreateNonMeasurementData writes. For its default 36 by 80 outline the Y span is
                ' 0..36 and the X span is 0..80, giving MIDEVIOWide 36 and MIDEVIOTall 80.
                MIDEVIOWide = maxY - minY
                MIDEVIOTall = maxX - minX
                MIDEVIONarrow = 0
                MIDEVIOShort = 0

                ' Double doors report one leaf. With Astragal TRUE the total is first reduced by
                ' 0.625 and then halved, so a Y span of 72 gives 35.6875 with an astragal and 36
                ' without.
                If isDoubleDoor Then
                    If String.Equals(Astragal, "TRUE", StringComparison.OrdinalIgnoreCase) Then
                        isAstragal = True
                        MIDEVIOWide = MIDEVIOWide - 0.625
                    End If
                    MIDEVIOWide = MIDEVIOWide / 2D
                End If

                lineitem.SetAttribute("MIDEVIOWide", MIDEVIOWide, "FragmentReaderHiMark.UpdateLineItemFromMeasurementData", True)
                lineitem.SetAttribute("MIDEVIOTall", MIDEVIOTall, "FragmentReaderHiMark.UpdateLineItemFromMeasurementData", True)
                ' Narrow and Short come from the FragmentContainerEltaVex helpers, which get the
                ' full point lists rather than the spans. isAstragal is True here only when the
                ' door is double and Astragal is TRUE.
                MIDEVIONarrow = FragmentContainerEltaVex.GetMidevioNarrowValue(ylist, isDoubleDoor, isAstragal)
                MIDEVIOShort = FragmentContainerEltaVex.GetMidevioShortValue(xlist, isDoubleDoor)
                lineitem.SetAttribute("MIDEVIONarrow", MIDEVIONarrow, "FragmentReaderHiMark.UpdateLineItemFromMeasurementData", True)
                lineitem.SetAttribute("MIDEVIOShort", MIDEVIOShort, "FragmentReaderHiMark.UpdateLineItemFromMeasurementData", True)
                ' The special rules receive the already halved width, the hinge and strike X
                ' values keyed by element name, the DoorX values and Swing.
                lineitem.ProductCatalog.SpecialRules.UpdateLineItemFromMeasurementData(lineitem, doorcode, MIDEVIOWide, MIDEVIOTall, MIDEVIONarrow, MIDEVIOShort, hingeXList, strikeXList, measurementValues, Swing)
                ' MIDEVIOPerfectFit becomes "YES" only after the special rules have run on the sizes.
                lineitem.SetAttribute("MIDEVIOPerfectFit", "YES", "FragmentReaderHiMark.UpdateLineItemFromMeasurementData", True)
            Else
                ' An odd or zero point count marks the line item as not a perfect fit without
                ' touching the size attributes, so any earlier sizes stay in place.
                lineitem.SetAttribute("MIDEVIOPerfectFit", "NO", "FragmentReaderHiMark.UpdateLineItemFromMeasurementData", True)
            End If

            Exit Sub

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.ImportMeasurementDeviceValues(lineitem,doorcode)", New Object() {lineitem, doorcode})
        End Sub

        ''' <summary>
        ''' Rounds up to whole inches before splitting. CInt rounds to nearest, with halves going to
        ''' even, and any positive remainder then bumps the value up. So 80.2 becomes 81, giving 6
        ''' feet 9 inches; 80.5 rounds to 80 and then becomes 81; 96 gives 8 feet 0 inches.
        ''' </summary>
        Private Sub ConvertInchesToFeetAndInches(ByVal size As Double, ByRef feet As Integer, ByRef inches As Integer)
            On Error GoTo ErrorHandler

            Dim iSize As Integer = CInt(size)

            If size - iSize > 0 Then iSize = iSize + 1

            feet = iSize \ 12

            inches = iSize Mod 12

            Exit Sub
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.ConvertInchesToFeetAndInches(size,feet,inches)", New Object() {size, feet, inches})
        End Sub

        ''' <summary>
        ''' Checks whether measurementValue is an enabled option of attrName. If it is not, the
        ''' method reads the attribute's set code, reruns CheckAllAttributes on the line item and
        ''' reads the code again. The second check, against the new code, runs when the user set the
        ''' attribute or the code changed, so the result can turn valid after re-resolution.
        ''' </summary>
        Private Function IsValidSize(ByVal lineitem As ILineItem, attrName As String, measurementValue As String) As Boolean
            On Error GoTo ErrorHandler

            Dim attribute As IAttribute
            Dim currentSet As String = String.Empty
            Dim newSet As String = String.Empty
            Dim valid As Boolean
            Dim changed_by As Integer = 999

            valid = IsOptionValid(lineitem, attrName, measurementValue)

            If Not valid Then
                DotPFunctions.GetChar(lineitem, attrName, currentSet)
                ' CheckAllAttributes runs between the two GetChar reads, so comparing them shows
                ' whether re-checking the line item changed this attribute's set code.
                lineitem.CheckAllAttributes()
                DotPFunctions.GetChar(lineitem, attrName, newSet)
                attribute = lineitem.MIDEVIOAttributes(attrName)
                If attribute IsNot Nothing Then
                    changed_by = attribute.ValueSetBy
                End If

                If changed_by = Attributer.MIDEVIOValueSetBy.User OrElse Not String.Equals(currentSet, newSet, StringComparison.OrdinalIgnoreCase) Then
                    valid = IsOptionValid(lineitem, attrName, newSet)
                End If
            End If

            Return valid

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.IsValidSize(lineitem,attrName,measurementValue)", New Object() {lineitem, attrName, measurementValue})
        End Function

        ''' <summary>
        ''' Defaults to True, so an unknown attribute, or a set code not among its options, counts
        ''' as valid. Only an option that is found and disabled returns False.
        ''' </summary>
        Private Function IsOptionValid(ByVal lineitem As ILineItem, ByVal attrName As String, ByVal setCode As String) As Boolean
            On Error GoTo ErrorHandler
            Dim valid As Boolean = True
            Dim attribute As IAttribute
            Dim option_ As IOption

            attribute = Nothing
            If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attribute) Then
                option_ = Nothing
                If attribute.MIDEVIOOptions.TryGetValue(setCode, option_) Then
                    valid = option_.IsEnabled
                End If
            End If

            Return valid

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.IsOptionValid(lineitem,attrName,setCode)", New Object() {lineitem, attrName, setCode})
        End Function


        ''' <summary>
        ''' Builds a full fragment from quote data for a non-measured unit, using detail.Symbol as
        ''' the door code. It exits without writing anything if the special rules return no
        ''' dictionary.
        ''' </summary>
        Protected Overrides Sub CreateNonMeasurementData(lineitem As ILineItem, quote As IQuote, detail As IDetail)
            On Error GoTo ErrorHandler

            Dim doorcode As String = detail.Symbol

            Dim measurements As Dictionary(Of String, String) = lineitem.ProductCatalog.SpecialRules.GetMeasurementDeviceDataForUpdate(lineitem, doorcode)
            If measurements Is Nothing Then Exit Sub

            Dim doc As XmlDocument = Me.Document
            Dim fragNode As XmlNode = Me.GetMeasurementNode(True)

            Dim measuredHeight As Double
            Dim heightString As String
            Dim measuredWidth As Double
            Dim widthString As String

            ' add fragment defining attributes
            XmlFunctions.SetAttribute(doc, fragNode, "Name", String.Format("{0}-{1}", quote.ShipTo.Name, doorcode))
            XmlFunctions.SetAttribute(doc, fragNode, "Measured", "True")
            ' CStr on a VB enum yields its underlying number, which is the numeric text IsValid
            ' parses and compares.
            XmlFunctions.SetAttribute(doc, fragNode, "XmlType", CStr(MeasurementDeviceTypes.HiMark))

            MeasurementXmlFunctions.SetTextNode(doc, fragNode, "DoorCode", doorcode)
            MeasurementXmlFunctions.SetTextNode(doc, fragNode, "DoorType", "DoorDwgMeasure.pci")
            MeasurementXmlFunctions.SetTextNode(doc, fragNode, "QuoteNumber", quote.QuoteNumber)

            ' Set EdgePrep and NoBev node values from measurements.
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "EdgePrep")

            ' Different port has code that defaults these values to "No". Not sure if code is correct or even executed without a value.
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "Bevel", "No")

            ' These and EdgePrep are passed without a fallback, while Bevel above falls back to No
            ' and the four hinge values below fall back to 0.
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "Swing")
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "Astragal")
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "BoreQty")
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "DoorBackset")

            ' set default hinge values
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "HingeNumber", "0")
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "HingeSize", "0")
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "HingeRadius", "0")
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "HingeBackset", "0")

            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "DoorThickness")
            MeasurementXmlFunctions.SetTextNodeFromDictionary(doc, fragNode, measurements, "Sweep")

            'set Playmate field values. These are door size dims from quote data.
            heightString = "0"
            ' heightString and widthString feed both the outline points and the line-item
            ' attributes below. Val turns them into doubles and gives 0 when no leading number is
            ' present.
            measurements.TryGetValue("height", heightString)
            measuredHeight = Val(heightString)
            widthString = "0"
            measurements.TryGetValue("width", widthString)
            measuredWidth = Val(widthString)
            ' Writes nine points, with Y running across the opening and X along the height: (H,0),
            ' (32,0), (24,0), (0,0) along Y=0, then (0,W/2), (0,W), (24,W), (32,W), (H,W). That
            ' gives 18 coordinates, an even count. The X span is 0..H whenever H is at least 32,
            ' so reading it back yields Wide W and Tall H for a single door.
            SetMeasurementNode(fragNode, "DoorX1", measuredHeight)
            SetMeasurementNode(fragNode, "DoorY1", 0)
            SetMeasurementNode(fragNode, "DoorX2", 32)
            SetMeasurementNode(fragNode, "DoorY2", 0)
            SetMeasurementNode(fragNode, "DoorX3", 24)
            SetMeasurementNode(fragNode, "DoorY3", 0)
            SetMeasurementNode(fragNode, "DoorX4", 0)
            SetMeasurementNode(fragNode, "DoorY4", 0)
            SetMeasurementNode(fragNode, "DoorX5", 0)
            SetMeasurementNode(fragNode, "DoorY5", measuredWidth / 2)
            SetMeasurementNode(fragNode, "DoorX6", 0)
            SetMeasurementNode(fragNode, "DoorY6", measuredWidth)
            SetMeasurementNode(fragNode, "DoorX7", 24)
            SetMeasurementNode(fragNode, "DoorY7", measuredWidth)
            SetMeasurementNode(fragNode, "DoorX8", 32)
            SetMeasurementNode(fragNode, "DoorY8", measuredWidth)
            SetMeasurementNode(fragNode, "DoorX9", measuredHeight)
            SetMeasurementNode(fragNode, "DoorY9", measuredWidth)

            ' Set the strike and hinge data x,y pairs from measurements.
            SetValuePair(fragNode, measurements, "StrikeX1", "StrikeY1")
            SetValuePair(fragNode, measurements, "StrikeX2", "StrikeY2")
            SetValuePair(fragNode, measurements, "StrikeX3", "StrikeY3")
            SetValuePair(fragNode, measurements, "HingeX1", "HingeY1")
            SetValuePair(fragNode, measurements, "HingeX2", "HingeY2")
            SetValuePair(fragNode, measurements, "HingeX3", "HingeY3")
            SetValuePair(fragNode, measurements, "HingeX4", "HingeY4")

            ' Set playmate PHX data. 
            lineitem.SetAttribute("MIDEVIOPerfectFit", "YES", "LineItemFunctionsHiMark.CreateNonMeasurementData", True)
            lineitem.SetAttribute("MIDEVIOWide", widthString, "LineItemFunctionsHiMark.CreateNonMeasurementData", True)
            lineitem.SetAttribute("MIDEVIOTall", heightString, "LineItemFunctionsHiMark.CreateNonMeasurementData", True)
            lineitem.SetAttribute("MIDEVIONarrow", widthString, "LineItemFunctionsHiMark.CreateNonMeasurementData", True)
            lineitem.SetAttribute("MIDEVIOShort", heightString, "LineItemFunctionsHiMark.CreateNonMeasurementData", True)

            Exit Sub
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.CreateNonMeasurementData(lineitem,quote,detail)", New Object() {lineitem, quote, detail})
        End Sub

        ''' <summary>
        ''' Overwrites the DoorType text node that CreateNonMeasurementData first fills with
        ''' DoorDwgMeasure.pci.
        ''' </summary>
        Public Sub SetDoorType(doortype As String)
            On Error GoTo ErrorHandler
            MeasurementXmlFunctions.SetTextNode(Document, GetMeasurementNode(), "DoorType", doortype)
            Exit Sub
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.SetDoorType(doortype)", doortype)
        End Sub

        ''' <summary>
        ''' Rewrites a seven-point outline into a longer one, and needs exactly seven readable
        ''' DoorX/DoorY pairs among indices 1..10; otherwise nothing changes. The result has nine or
        ''' ten points, so a second call finds more than seven and exits.
        ''' </summary>
        Public Sub TranslateHiMarkMeasurementsToJw(doorCode As String)
            On Error GoTo ErrorHandler

            Dim fragNode As XmlNode = Me.GetMeasurementNode()

            Dim coords As List(Of PointF) = New List(Of PointF)

            For i As Integer = 1 To 10
                Dim XNode As XmlNode = MeasurementXmlFunctions.FindXmlNode(fragNode, "DoorX" & i.ToString)
                Dim YNode As XmlNode = MeasurementXmlFunctions.FindXmlNode(fragNode, "DoorY" & i.ToString)
                If XNode IsNot Nothing AndAlso YNode IsNot Nothing Then
                    ' A node without a Value attribute makes GetNamedItem return Nothing, so this
                    ' line raises an error and control goes to the handler instead of skipping the
                    ' pair.
                    Dim XStr As String = XNode.Attributes.GetNamedItem("Value").Value
                    Dim YStr As String = YNode.Attributes.GetNamedItem("Value").Value
                    If Not String.IsNullOrEmpty(XStr) AndAlso Not String.IsNullOrEmpty(YStr) AndAlso IsNumeric(XStr) AndAlso IsNumeric(YStr) Then
                        coords.Add(New PointF(CSng(XStr), CSng(YStr)))
                    End If
                End If
            Next

            ' Pairs are collected in index order, so coords(0) is the lowest-numbered readable
            ' pair, and gaps in the numbering are closed up.
            If coords.Count <> 7 Then Exit Sub

            ' Double door: ten points with three corners duplicated. The copies of coords(1) and
            ' coords(5) sit 0.0001 lower in X and the copy of coords(3) 0.0001 lower in Y, so no
            ' copy equals its original. For example, a coords(1) X of 80 writes DoorX2 80 and
            ' DoorX3 79.9999.
            If DoorCodeFunctionsHiMark.DoorTypeIsDoubleDoor(doorCode) Then
                Me.SetMeasurementNode(fragNode, "DoorX1", coords(0).X)
                Me.SetMeasurementNode(fragNode, "DoorY1", coords(0).Y)
                Me.SetMeasurementNode(fragNode, "DoorX2", coords(1).X)
                Me.SetMeasurementNode(fragNode, "DoorY2", coords(1).Y)
                Me.SetMeasurementNode(fragNode, "DoorX3", coords(1).X - 0.0001)
                Me.SetMeasurementNode(fragNode, "DoorY3", coords(1).Y)
                Me.SetMeasurementNode(fragNode, "DoorX4", coords(2).X)
                Me.SetMeasurementNode(fragNode, "DoorY4", coords(2).Y)
                Me.SetMeasurementNode(fragNode, "DoorX5", coords(3).X)
                Me.SetMeasurementNode(fragNode, "DoorY5", coords(3).Y - 0.0001)
                Me.SetMeasurementNode(fragNode, "DoorX6", coords(3).X)
                Me.SetMeasurementNode(fragNode, "DoorY6", coords(3).Y)
                Me.SetMeasurementNode(fragNode, "DoorX7", coords(4).X)
                Me.SetMeasurementNode(fragNode, "DoorY7", coords(4).Y)
                Me.SetMeasurementNode(fragNode, "DoorX8", coords(5).X - 0.0001)
                Me.SetMeasurementNode(fragNode, "DoorY8", coords(5).Y)
                Me.SetMeasurementNode(fragNode, "DoorX9", coords(5).X)
                Me.SetMeasurementNode(fragNode, "DoorY9", coords(5).Y)
                Me.SetMeasurementNode(fragNode, "DoorX10", coords(6).X)
                Me.SetMeasurementNode(fragNode, "DoorY10", coords(6).Y)
            Else
                ' Single door: nine points. Only coords(1) and coords(5) are duplicated, both
                ' nudged in X, and coords(3) is written once.
                Me.SetMeasurementNode(fragNode, "DoorX1", coords(0).X)
                Me.SetMeasurementNode(fragNode, "DoorY1", coords(0).Y)
                Me.SetMeasurementNode(fragNode, "DoorX2", coords(1).X)
                Me.SetMeasurementNode(fragNode, "DoorY2", coords(1).Y)
                Me.SetMeasurementNode(fragNode, "DoorX3", coords(1).X - 0.0001)
                Me.SetMeasurementNode(fragNode, "DoorY3", coords(1).Y)
                Me.SetMeasurementNode(fragNode, "DoorX4", coords(2).X)
                Me.SetMeasurementNode(fragNode, "DoorY4", coords(2).Y)
                Me.SetMeasurementNode(fragNode, "DoorX5", coords(3).X)
                Me.SetMeasurementNode(fragNode, "DoorY5", coords(3).Y)
                Me.SetMeasurementNode(fragNode, "DoorX6", coords(4).X)
                Me.SetMeasurementNode(fragNode, "DoorY6", coords(4).Y)
                Me.SetMeasurementNode(fragNode, "DoorX7", coords(5).X - 0.0001)
                Me.SetMeasurementNode(fragNode, "DoorY7", coords(5).Y)
                Me.SetMeasurementNode(fragNode, "DoorX8", coords(5).X)
                Me.SetMeasurementNode(fragNode, "DoorY8", coords(5).Y)
                Me.SetMeasurementNode(fragNode, "DoorX9", coords(6).X)
                Me.SetMeasurementNode(fragNode, "DoorY9", coords(6).Y)
            End If

            Exit Sub
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.TranslateHiMarkMeasurementsToJw(doorCode)", doorCode)
        End Sub

        ''' <summary>
        ''' Rounds to five decimals, with halves going to even, and writes the invariant-culture
        ''' string into the Value attribute. A missing element is first added on a new indented
        ''' line. Five places keep the 0.0001 offsets and strip Single-to-Double noise: CSng(35.3)
        ''' widened to Double is about 35.2999992, which is stored as 35.3.
        ''' </summary>
        Protected Overrides Sub SetMeasurementNode(ByVal parentNode As XmlNode, ByVal name As String, ByVal value As Double, ByVal indentLevel As Integer)
            On Error GoTo ErrorHandler

            ' This function differs from the base in that it rounds the final result so there is no loss of accuracy
            ' as there can be when rounding occurs before the value is saved to the xml. 
            ' The value cannot be reliably rounded until it is saved to the xml becuase the stored value in the xml is
            ' in string form, not a double. Rounding then converting to double causes the loss of precision and accuracy.
            ' Rounding after the double is in string form results is loss of accuracy in the double. 

            Dim node As XmlNode = MeasurementXmlFunctions.FindXmlNode(parentNode, name)
            Dim inchStr As String = Math.Round(value, 5, MidpointRounding.ToEven).ToString(System.Globalization.CultureInfo.InvariantCulture)

            If node Is Nothing Then
                XmlFunctions.AddCrlfToXml(parentNode.OwnerDocument, parentNode, indentLevel)
                XmlFunctions.AddNode(parentNode.OwnerDocument, parentNode, name, String.Empty, {"Value"}, {inchStr})
            Else
                ' An existing element without a Value attribute leaves attr as Nothing, so the
                ' assignment raises an error and goes to the handler.
                Dim attr As XmlNode = node.Attributes.GetNamedItem("Value")
                attr.Value = inchStr
            End If

            Exit Sub
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.SetMeasurementNode(parentNode,name,value,indentLevel)", New Object() {parentNode, name, value, indentLevel})
        End Sub

        ''' <summary>
        ''' Prefers the Value attribute and falls back to the element's text. Val reads the leading
        ''' number with a period as the decimal point, so "35.5 in" gives 35.5, and empty or
        ''' non-numeric text gives 0.
        ''' </summary>
        Protected Overrides Function GetMeasurementValue(node As XmlNode) As Double
            On Error GoTo ErrorHandler

            Dim attr As XmlNode = node.Attributes.GetNamedItem("Value")
            Dim valueStr As String = String.Empty
            If attr IsNot Nothing Then
                valueStr = attr.Value
            Else
                valueStr = XmlFunctions.GetNodeValue(node)
            End If

            Return Val(valueStr)

ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.GetMeasurementValue(node)", node)
        End Function

        ''' <summary>
        ''' Overwrites QuoteNumber on the measurement node, the same node CreateNonMeasurementData
        ''' fills from quote.QuoteNumber.
        ''' </summary>
        Public Sub SetQuoteNumber(quoteNumber As String)
            On Error GoTo ErrorHandler
            MeasurementXmlFunctions.SetTextNode(Document, GetMeasurementNode(), "QuoteNumber", quoteNumber)
            Exit Sub
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerHiMark.SetQuoteNumber(quoteNumber)", quoteNumber)
        End Sub
    End Class
End Namespace
