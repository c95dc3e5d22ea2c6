Imports System.Xml
Imports EltaVex.CI.XmlFunctions
Imports EltaVex.CI
Imports EltaVex.CI.MeasurementXmlFunctions
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Namespace MeasurementDevice.EltaVexDevice

    Partial Friend Class FragmentContainerEltaVex
        Inherits FragmentContainerBase

#Region " Constructors "
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' This construcotr is used to support unit testing and will create the container with an 
        ''' an Xml string.
        ''' </summary>
        ''' <param name="xmlFragment"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal xmlFragment As String)
            MyBase.New(xmlFragment)
        End Sub

        ''' <summary>
        ''' This constructor is used to support unit testing and will create the container with
        ''' an already loaded XMLDocument
        ''' </summary>
        ''' <param name="xmlDoc"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal xmlDoc As XmlDocument)
            MyBase.New(xmlDoc)
        End Sub
#End Region

#Region " Public Readonly properties "
        ' this represents the type of device that this object serves
        Public Overrides ReadOnly Property DeviceType() As MeasurementDeviceTypes
            Get
                ' IsValid compares a document's XmlType attribute with this value, and
                ' CreateNonMeasurementData writes this value as that attribute.
                Return MeasurementDeviceTypes.EltaVex
            End Get
        End Property
#End Region

#Region " Friend Methods "

        ''' <summary>
        ''' This updates the measurement data that is saved in this container with any latest measurement data that is available on the linetiem
        ''' this provides the ability to update the measurement data if the measurement data on the lineitem has changed after the 
        ''' measurement data was downloaded from the server.
        ''' </summary>
        ''' <param name="lineitem"></param>
        ''' <remarks></remarks>
        Protected Overrides Sub UpdateMeasurementDataFromLineItem(ByVal lineitem As ILineItem)

            Dim doorcode As String
            Dim valuesToSet As Dictionary(Of String, String)
            Dim measurementNode As XmlNode
            Dim doubleDoor As Boolean
            Dim tempString As String
            Dim doorCodeNode As XmlNode
            Dim xmlDoc As XmlDocument

            On Error GoTo ErrHandler

            If DocumentElement Is Nothing Then Exit Sub

            doorCodeNode = DocumentElement.SelectSingleNode("//Measurement/Text[@Name='DoorCode']")

            doorcode = GetNodeValue(doorCodeNode)
            ' Without a DoorCode text node the file is left unchanged.
            If String.IsNullOrEmpty(doorcode) Then Exit Sub

            ' get the data from the special rule
            ' first get the data that is based on the line item data and doorcode
            valuesToSet = lineitem.ProductCatalog.SpecialRules.GetMeasurementDeviceDataForUpdate(lineitem, doorcode)

            ' Returning here leaves the file untouched, including SlabSize.
            If valuesToSet Is Nothing Then
                ' something is wrong, we were unable to get the data for update
                Exit Sub
            End If

            xmlDoc = Document
            measurementNode = GetMeasurementNode()

            tempString = String.Empty
            valuesToSet.TryGetValue("SlabSize", tempString)
            ' SlabSize is written before the non-measured check. Non-measured doors still receive
            ' it, while everything below is skipped for them.
            SetTextNode(xmlDoc, measurementNode, "SlabSize", tempString)

            ' Get this value ahead since we are going to need it later
            doubleDoor = DoorCodeFunctions.DoorTypeIsDoubleDoor(doorcode)
            If DoorCodeFunctionsEltaVex.DoorTypeIsNonMeasured(doorcode) Then Exit Sub

            Dim hasEdgePrep As Boolean = False
            Dim tempBoreValue As String = String.Empty
            Dim boreQty As String = String.Empty

            ' Elements are matched by their Name attribute when they have one, otherwise by
            ' element name, ignoring case. Names not listed here keep their values.
            For Each n As XmlNode In DocumentElement.ChildNodes
                Dim tempName As String = String.Empty
                Dim attrib As XmlNode = Nothing
                If n.Attributes IsNot Nothing Then
                    attrib = n.Attributes.GetNamedItem("Name")
                End If

                If Not attrib Is Nothing Then
                    tempName = attrib.Value
                Else
                    tempName = n.Name
                End If


                Select Case True
                    Case String.Equals(tempName, "Swing", StringComparison.OrdinalIgnoreCase),
                         String.Equals(tempName, "HingeNumber", StringComparison.OrdinalIgnoreCase),
                         String.Equals(tempName, "HingeSize", StringComparison.OrdinalIgnoreCase),
                         String.Equals(tempName, "HingeRadius", StringComparison.OrdinalIgnoreCase),
                         String.Equals(tempName, "HingeBackset", StringComparison.OrdinalIgnoreCase),
                         String.Equals(tempName, "DoorBackset", StringComparison.OrdinalIgnoreCase),
                         String.Equals(tempName, "DoorThickness", StringComparison.OrdinalIgnoreCase),
                         String.Equals(tempName, "Sweep", StringComparison.OrdinalIgnoreCase),
                         String.Equals(tempName, "Bevel", StringComparison.OrdinalIgnoreCase)
                        tempString = String.Empty
                        valuesToSet.TryGetValue(tempName, tempString)
                        SetNodeValue(n, tempString)
                    Case String.Equals(tempName, "BoreQty", StringComparison.OrdinalIgnoreCase)
                        ' boreQty is kept for UpdateStrikeValues. When no BoreQty element exists
                        ' it stays empty, and every strike pair is then removed.
                        valuesToSet.TryGetValue(tempName, boreQty)
                        SetNodeValue(n, boreQty)
                    Case String.Equals(tempName, "EdgePrep", StringComparison.OrdinalIgnoreCase)
                        hasEdgePrep = True
                    ' Astragal is refreshed only for single doors. On a double door the value
                    ' already in the file is kept.
                    Case String.Equals(tempName, "Astragal", StringComparison.OrdinalIgnoreCase) AndAlso Not doubleDoor
                        tempString = String.Empty
                        valuesToSet.TryGetValue(tempName, tempString)
                        SetNodeValue(n, tempString)
                    Case Else
                        ' noop
                End Select
            Next

            ' An existing EdgePrep element is never overwritten here. One is added with Yes only
            ' when none is found.
            If hasEdgePrep = False Then
                SetTextNode(xmlDoc, measurementNode, "EdgePrep", "Yes")
            End If

            If DoorCodeFunctionsEltaVex.DoorTypeIsDoubleDoor(doorcode) = True Then
                ' double doors also need their strike values updated
                UpdateStrikeValues(valuesToSet, boreQty)
            End If

            Exit Sub
ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.UpdateMeasurementDataFromLineItem(lineitem)", lineitem)
        End Sub

        ''' <summary>
        ''' This should update the strike values in the measurement data.
        ''' </summary>
        ''' <param name="values"></param>
        ''' <remarks></remarks>
        Private Sub UpdateStrikeValues(ByVal values As Dictionary(Of String, String),
                                       boreQty As String)

            Dim measurementNode As XmlNode
            Dim strikeX As String
            Dim strikeY As String
            Dim value As String
            Dim valueToSet As String
            Dim strikeDataEmpty As Boolean
            Dim xmlDoc As XmlDocument

            On Error GoTo ErrHandler

            ' A bore quantity counts as empty when it is null, empty or exactly "0". The
            ' comparison is ordinal, so "0.0" counts as set.
            Dim boreQtyEmpty As Boolean = Not (Not String.IsNullOrEmpty(boreQty) AndAlso Not String.Equals(boreQty, "0", StringComparison.Ordinal))

            xmlDoc = Document
            measurementNode = GetMeasurementNode()

            ' Handles the three pairs StrikeX1/StrikeY1 to StrikeX3/StrikeY3. X and Y are always
            ' removed or written together, and a strike whose X is empty or "0" is removed.
            For i As Integer = 1 To 3 Step 1

                strikeX = "StrikeX" & i
                strikeY = "StrikeY" & i
                value = String.Empty
                values.TryGetValue(strikeX, value)
                strikeDataEmpty = Not (Not String.IsNullOrEmpty(value) AndAlso Not String.Equals(value, "0", StringComparison.Ordinal))

                If (boreQtyEmpty OrElse strikeDataEmpty) Then
                    ' remove the node if the strike node is empty or the bore qty is 0 or empty or null
                    RemoveNode(measurementNode, strikeX)
                    RemoveNode(measurementNode, strikeY)
                ElseIf Not strikeDataEmpty Then
                    ' add the node and set the value.
                    SetMeasurementNode(measurementNode, strikeX, Val(value))
                    valueToSet = String.Empty
                    values.TryGetValue(strikeY, valueToSet)
                    ' A missing StrikeY is written as 0, so a kept StrikeX always has a partner.
                    If String.IsNullOrEmpty(valueToSet) Then valueToSet = "0"

                    SetMeasurementNode(measurementNode, strikeY, Val(valueToSet))
                End If

            Next
            Exit Sub
ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.UpdateStrikeValues(values,boreQty)", New Object() {values, boreQty})
        End Sub

        ''' <summary>
        ''' This determines if a given container is valid.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Overrides Function IsValid() As Boolean

            Dim measurementNode As XmlNode
            Dim xmlTypeNode As XmlNode
            Dim value As String
            Dim enumValue As MeasurementDeviceTypes
            Dim tempNode As XmlNode

            On Error GoTo ErrHandler

            ' first look to see if we have an attribute type

            measurementNode = GetMeasurementNode()
            If measurementNode Is Nothing Then Return False

            ' try go get a valid type
            xmlTypeNode = measurementNode.Attributes.GetNamedItem("XmlType")
            ' When an XmlType attribute exists, only a numeric value equal to DeviceType passes,
            ' and a QuoteNumber element does not rescue a non-matching type. Without the
            ' attribute, any QuoteNumber element is enough. CreateNonMeasurementData writes both.
            If xmlTypeNode IsNot Nothing Then
                value = xmlTypeNode.Value
                If IsNumeric(value) Then
                    enumValue = CType(CInt(value), MeasurementDeviceTypes)
                    If enumValue = DeviceType Then
                        Return True
                    End If
                End If
            Else
                tempNode = MeasurementXmlFunctions.FindXmlNode(measurementNode, "QuoteNumber")
                If tempNode IsNot Nothing Then
                    Return True
                End If
            End If

            Return False

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.IsValid")
        End Function


        ''' <summary>
        '''  This is the function used to udpate the linetiem information based on the measurement data information
        '''  with in the container. This data should be updated and saved on the lineitem (ie. MIDEVIO Data)
        ''' </summary>
        ''' <param name="lineitem"></param>
        ''' <param name="doorcode">the doorcode for the fragment being processed
        ''' keep in mind that a df item could have two frag containers and that each will need to have the appropriate doorcode passed in
        ''' </param>
        ''' <remarks></remarks>
        Protected Overrides Sub UpdateLineItemFromMeasurementData(ByVal lineitem As ILineItem, ByVal doorcode As String)

            Dim measurementNode As XmlNode
            Dim astragal As String
            Dim minX As Double = 999999
            Dim maxX As Double = -999999
            Dim minY As Double = 999999
            Dim maxY As Double = -999999
            Dim numXpoints As Integer
            Dim xPoints As List(Of Double)
            Dim yPoints As List(Of Double)
            Dim hingeData As Dictionary(Of String, Double)
            Dim strikeData As Dictionary(Of String, Double)
            Dim allData As Dictionary(Of String, Double)
            Dim value As Double
            Dim doubleDoor As Boolean
            Dim hasAstragal As Boolean
            Dim swing As String
            Dim tempNode As XmlNode
            Dim xmlDoc As XmlDocument

            Dim width As Double
            Dim height As Double
            Dim midevioNarrowValue As Double
            Dim midevioShortValue As Double

            On Error GoTo ErrHandler

            ' door types that are not measured are left alone
            If DoorCodeFunctions.DoorTypeIsNonMeasured(doorcode) Then Exit Sub

            xPoints = New List(Of Double)
            yPoints = New List(Of Double)
            hingeData = New Dictionary(Of String, Double)
            strikeData = New Dictionary(Of String, Double)
            allData = New Dictionary(Of String, Double)

            doubleDoor = DoorCodeFunctionsEltaVex.DoorTypeIsDoubleDoor(doorcode)
            hasAstragal = False

            xmlDoc = Document
            measurementNode = GetMeasurementNode()
            tempNode = FindXmlNode(measurementNode, "Astragal")
            astragal = GetNodeValue(tempNode)

            tempNode = FindXmlNode(measurementNode, "Swing")
            swing = GetNodeValue(tempNode)

            ' Points are collected in document order, and GetMidevioNarrowValue and GetMidevioShortValue
            ' read them by position. The order of the DoorX and DoorY elements in the file
            ' therefore decides the result. Names match by prefix, ignoring case.
            For Each node As XmlNode In DocumentElement.ChildNodes
                Dim nodeName As String

                nodeName = node.Name

                Select Case True


                    Case nodeName.StartsWith("DoorX", StringComparison.OrdinalIgnoreCase)   ' DoorX
                        value = GetMeasurementValue(node)
                        ' allData receives only DoorX values. A repeated element name makes Add
                        ' throw and sends control to ErrHandler.
                        allData.Add(nodeName, value)
                        xPoints.Add(value)
                        If value < minX Then minX = value
                        If value > maxX Then maxX = value
                    Case nodeName.StartsWith("DoorY", StringComparison.OrdinalIgnoreCase)   ' DoorY
                        value = GetMeasurementValue(node)
                        yPoints.Add(value)
                        If value < minY Then minY = value
                        If value > maxY Then maxY = value
                    Case nodeName.StartsWith("HingeX", StringComparison.OrdinalIgnoreCase)  ' Hinge
                        hingeData.Add(nodeName, GetMeasurementValue(node))
                    Case nodeName.StartsWith("StrikeX", StringComparison.OrdinalIgnoreCase)  ' Strike
                        strikeData.Add(nodeName, GetMeasurementValue(node))
                End Select
            Next

            ' need the sum of the number of items in the x and y points collection
            numXpoints = xPoints.Count + yPoints.Count

            ' The fit needs a non-zero, even count of X and Y values combined. Only the total is
            ' checked, so 9 X and 9 Y values (18) pass, while 9 and 8 (17) mark the fit as NO.
            If numXpoints > 0 AndAlso numXpoints Mod 2 = 0 Then

                ' X runs along the door's height and Y across its width. Example: X from 0 to 80
                ' and Y from 0 to 36 give height 80 and width 36. A double door spanning 72 with
                ' an astragal gives (72 - 0.625) / 2 = 35.6875 per leaf.
                width = maxY - minY
                height = maxX - minX
                midevioNarrowValue = 0.0
                midevioShortValue = 0.0

                If doubleDoor = True Then

                    ' does the door have an astragal.
                    If String.Equals(astragal, "TRUE", StringComparison.OrdinalIgnoreCase) = True Then
                        hasAstragal = True
                        width -= 0.625
                    End If

                    width = width / 2
                End If

                ' set the midevio values
                lineitem.SetAttribute(
                    NameOf(MIDEVIOAttributeNames.MIDEVIOWide),
                    width,
                    "FragmentReaderEltaVex.UpdateLineItemFromMeasurementData",
                    True)
                lineitem.SetAttribute(
                    NameOf(MIDEVIOAttributeNames.MIDEVIOTall),
                    height,
                    "FragmentReaderEltaVex.UpdateLineItemFromMeasurementData",
                    True)
                midevioNarrowValue = GetMidevioNarrowValue(yPoints, doubleDoor, hasAstragal)
                midevioShortValue = GetMidevioShortValue(xPoints, doubleDoor)

                lineitem.SetAttribute(
                    NameOf(MIDEVIOAttributeNames.MIDEVIONarrow),
                    midevioNarrowValue,
                    "FragmentReaderEltaVex.UpdateLineItemFromMeasurementData",
                    True)
                lineitem.SetAttribute(
                    NameOf(MIDEVIOAttributeNames.MIDEVIOShort),
                    midevioShortValue,
                    "FragmentReaderEltaVex.UpdateLineItemFromMeasurementData",
                    True)
                ' The special rules receive the per-leaf width for double doors. MIDEVIOPerfectFit is
                ' set to YES only after this call returns.
                lineitem.ProductCatalog.SpecialRules.UpdateLineItemFromMeasurementData(
                    lineitem, doorcode, width, height, midevioNarrowValue,
                    midevioShortValue, hingeData, strikeData, allData, swing)

                ' mark that the perfect fit was done
                lineitem.SetAttribute(
                    NameOf(MIDEVIOAttributeNames.MIDEVIOPerfectFit),
                    "YES",
                    "FragmentReaderEltaVex.UpdateLineItemFromMeasurementData",
                    True)
            Else
                ' invalid data from te device or something changed,
                ' so mark the work item as an invalid measurement data
                lineitem.SetAttribute(
                    NameOf(MIDEVIOAttributeNames.MIDEVIOPerfectFit),
                    "NO",
                    "FragmentReaderEltaVex.UpdateLineItemFromMeasurementData",
                    True)
            End If

            Exit Sub

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.UpdateLineItemFromMeasurementData(lineitem,doorcode)", New Object() {lineitem, doorcode})
        End Sub


        ''' <summary>
        ''' Derives the narrow width from the outline's Y values by position. It takes the largest
        ''' of indexes 0 to 3 and subtracts it from the smallest of indexes 5 to 8 (6 to 9 for a
        ''' double door). The list must therefore hold at least 9 points (10 for a double door), in
        ''' the device's outline order.
        ''' </summary>
        Friend Shared Function GetMidevioNarrowValue(ByVal doorYPoints As List(Of Double), ByVal isDoubleDoor As Boolean, ByVal hasAstragal As Boolean) As Double
            Dim hasLessThanZero As Boolean
            Dim lowerBound As Integer
            Dim upperBound As Integer
            Dim maxYValue As Double

            On Error GoTo ErrHandler

            hasLessThanZero = False
            maxYValue = -999999
            Dim minYValue As Double = 999999

            If doorYPoints Is Nothing OrElse doorYPoints.Count = 0 Then Return 0

            ' hasLessThanZero ends True only when all four of indexes 0 to 3 are negative. The
            ' first non-negative value stops the loop with False.
            For i As Integer = 0 To 3 Step 1
                hasLessThanZero = doorYPoints(i) < 0

                ' stop at the first value that is not less than 0
                If hasLessThanZero = False Then Exit For
            Next

            ' When all four leading points are negative, the plain maximum is taken. Otherwise
            ' only positive values count, so zeros never raise the maximum.
            For i As Integer = 0 To 3 Step 1

                If hasLessThanZero Then
                    If doorYPoints(i) > maxYValue Then
                        maxYValue = doorYPoints(i)
                    End If
                ElseIf doorYPoints(i) > maxYValue AndAlso doorYPoints(i) > 0 Then
                    maxYValue = doorYPoints(i)
                End If
            Next


            If isDoubleDoor = True Then
                lowerBound = 6
                upperBound = 9
            Else
                lowerBound = 5
                upperBound = 8
            End If

            For i As Integer = lowerBound To upperBound Step 1

                If doorYPoints(i) < minYValue Then
                    minYValue = doorYPoints(i)
                End If

            Next

            ' A sentinel still in place means no value qualified, and 0 is used instead. For
            ' example, all-zero leading points give a maximum of 0.
            If maxYValue = -999999 Then maxYValue = 0
            If minYValue = 999999 Then minYValue = 0

            ' Example: a maximum of 0.5 and a minimum of 35.75 give 35.25. For a double door with
            ' an astragal, a minimum of 72 and a maximum of 0 give (72 - 0.625) / 2 = 35.6875, the
            ' width of one leaf.
            Dim midevioNarrowValue As Double = minYValue - maxYValue

            If isDoubleDoor = True Then
                ' does the door have an astragal.
                If hasAstragal = True Then
                    midevioNarrowValue -= 0.625
                End If

                midevioNarrowValue /= 2.0
            End If

            Return midevioNarrowValue

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.GetMidevioNarrowValue(doorYPoints,isDoubleDoor,hasAstragal)", New Object() {doorYPoints, isDoubleDoor, hasAstragal})
        End Function

        ''' <summary>
        ''' Derives the short height from the outline's X values. The largest of indexes 3 to 5 (3
        ''' to 6 for a double door) is subtracted from a value chosen from index 0 and index 8 (9
        ''' for a double door). The list needs at least 9 points, or 10 for a double door.
        ''' </summary>
        Friend Shared Function GetMidevioShortValue(ByVal doorXPoints As List(Of Double), ByVal isDoubleDoor As Boolean) As Double
            Dim hasLessThanZero As Boolean
            Dim doorIndexLower As Integer
            Dim lowerBound As Integer
            Dim upperBound As Integer
            Dim maxXValue As Double

            On Error GoTo ErrHandler
            Dim midevioShortValue As Double = 0.0
            hasLessThanZero = False
            maxXValue = -999999
            Dim minXVDoorXPointsalue As Double = 999999

            If doorXPoints Is Nothing OrElse doorXPoints.Count = 0 Then Return 0

            ' first part is to find the greatest x value.
            ' we can ignore the last point (ie the point that is 0,0)
            If isDoubleDoor = True Then
                ' the eltavex door had added a extra x vlaue if its a double door.
                doorIndexLower = 3
                lowerBound = 6
                upperBound = 9
            Else
                doorIndexLower = 3
                lowerBound = 5
                upperBound = 8
            End If

            ' Same rule as in GetMidevioNarrowValue: hasLessThanZero ends True only when every point
            ' in the range is negative, and then the plain maximum is used. Otherwise only
            ' positive values count.
            For i As Integer = doorIndexLower To lowerBound Step 1
                hasLessThanZero = doorXPoints(i) < 0   ' stop at the first value that is not less than 0

                If hasLessThanZero = False Then Exit For

            Next

            ' loop through the indexes
            For i As Integer = doorIndexLower To lowerBound Step 1
                If hasLessThanZero = True Then
                    If doorXPoints(i) > maxXValue Then
                        maxXValue = doorXPoints(i)
                    End If
                Else
                    If doorXPoints(i) > maxXValue AndAlso doorXPoints(i) > 0 Then
                        maxXValue = doorXPoints(i)
                    End If
                End If
            Next

            ' find the smallest x value.
            If doorXPoints(0) > 0 AndAlso doorXPoints(upperBound) > 0 Then
                ' fine the smallest value
                If doorXPoints(0) < doorXPoints(upperBound) Then
                    ' The end value is chosen this way: when both ends are positive or both are
                    ' negative, the smaller is taken. A mixed pair takes index 0 when it is
                    ' positive, otherwise the upper index. A zero at index 0 therefore yields the
                    ' upper index.
                    minXVDoorXPointsalue = doorXPoints(0)
                Else
                    minXVDoorXPointsalue = doorXPoints(upperBound)
                End If
            ElseIf doorXPoints(0) < 0 AndAlso doorXPoints(upperBound) < 0 Then

                ' find the smallest value
                If doorXPoints(0) < doorXPoints(upperBound) Then
                    minXVDoorXPointsalue = doorXPoints(0)
                Else
                    minXVDoorXPointsalue = doorXPoints(upperBound)
                End If
            Else
                ' can only be -x,+x or +x,-x
                ' so get the greatest positive number and thats the min va;ie
                If doorXPoints(0) > 0 Then
                    minXVDoorXPointsalue = doorXPoints(0)
                Else
                    minXVDoorXPointsalue = doorXPoints(upperBound)
                End If
            End If

            If maxXValue = -999999 Then maxXValue = 0
            If minXVDoorXPointsalue = 999999 Then minXVDoorXPointsalue = 0

            ' Example: index 0 = 80, index 8 = 79.5 and a range maximum of 0.25 give 79.5 - 0.25 =
            ' 79.25.
            midevioShortValue = minXVDoorXPointsalue - maxXValue

            Return midevioShortValue

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.GetMidevioShortValue(doorXPoints,isDoubleDoor)", New Object() {doorXPoints, isDoubleDoor})
        End Function

        Private Sub ConvertInchesToFeetAndInches(ByVal size As Double, ByRef feet As Integer, ByRef inches As Integer)
            Dim temp As Integer

            On Error GoTo ErrHandler

            ' CType to Integer rounds to the nearest whole number, with ties going to even. The
            ' next step adds one when rounding went down, so any fraction rounds up. For example,
            ' 30.2 gives 31, which is 2 feet 7 inches, and 30.5 gives 30 and then 31.
            temp = CType(size, Integer)

            If size - temp > 0 Then temp += 1

            feet = temp \ 12
            inches = temp Mod 12

            Exit Sub

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.ConvertInchesToFeetAndInches(size,feet,inches)", New Object() {size, feet, inches})
        End Sub

        Private Function IsValidSize(ByVal lineitem As ILineItem,
                                     ByVal attrName As String,
                                     ByVal measurementValue As String) As Boolean

            Dim setCode As String = String.Empty
            Dim checkysCode As String = String.Empty
            Dim valueSetBy As Integer = 999

            On Error GoTo ErrHandler

            ' When the measured option is enabled or unknown, that decides the result. Otherwise
            ' the attribute code is read before and after CheckAllAttributes. If MIDEVIONarrow set the
            ' value, or the rules changed the code, the re-checked code is tested instead.
            IsValidSize = IsOptionValid(lineitem, attrName, measurementValue)
            If IsValidSize = False Then
                DotPFunctions.GetChar(lineitem, attrName, setCode)

                ' reset the attributes and force a relook
                lineitem.CheckAllAttributes()

                ' get the attribute value we are checking
                DotPFunctions.GetChar(lineitem, attrName, checkysCode)

                Dim attrib As IAttribute = Nothing
                If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attrib) Then
                    valueSetBy = attrib.ValueSetBy
                End If

                '  so the question is "Did we intentionally set the value of the attribute to something other than 
                ' the measY says" -or- "Did checkys rules change the value requested by the measY tool".
                If valueSetBy = Attributer.MIDEVIOValueSetBy.MIDEVIO OrElse String.Equals(setCode, checkysCode, StringComparison.OrdinalIgnoreCase) = False Then

                    ' we have tested both scenarios (MIDEVIO could have set the value or checkys rules could have changed what MIDEVIO
                    ' set the value to.  Either way we should check if the current value (based on checkys rules) is valid.
                    IsValidSize = IsOptionValid(lineitem, attrName, checkysCode)

                End If
            End If

            Exit Function

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.IsValidSize(lineitem,attrName,measurementValue)", New Object() {lineitem, attrName, measurementValue})
        End Function

        Private Function IsOptionValid(ByVal lineitem As ILineItem,
                                       ByVal attrName As String,
                                       ByVal setCode As String) As Boolean
            Dim attrib As IAttribute
            Dim option1 As IOption

            On Error GoTo ErrHandler

            ' Starts as True, so an unknown attribute or option code counts as valid. Only a found
            ' option's IsEnabled can return False.
            IsOptionValid = True

            attrib = Nothing

            If lineitem.MIDEVIOAttributes.TryGetValue(attrName, attrib) Then
                option1 = Nothing
                If attrib.MIDEVIOOptions.TryGetValue(setCode, option1) Then
                    Return option1.IsEnabled
                End If
            End If

            Exit Function

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.IsOptionValid(lineitem,attrName,setCode)", New Object() {lineitem, attrName, setCode})
        End Function

        Protected Overrides Sub CreateNonMeasurementData(ByVal lineitem As ILineItem,
                                                        ByVal quote As IQuote,
                                                        ByVal detail As IDetail)

            Dim measurementNode As XmlNode
            Dim doorcode As String
            Dim allValues As Dictionary(Of String, String)
            Dim xmlDoc As XmlDocument
            Dim eltavexMeasurementHeight As String
            Dim height As Double
            Dim eltavexMeasurementWidth As String
            Dim width As Double

            On Error GoTo ErrHandler

            doorcode = detail.Symbol

            ' get the data from the special rule
            allValues = lineitem.ProductCatalog.SpecialRules.GetMeasurementDeviceDataForUpdate(lineitem, doorcode)

            If allValues Is Nothing Then
                ' something is wrong, we were unable to get the data for update
                Exit Sub
            End If

            xmlDoc = Document
            measurementNode = GetMeasurementNode(True)

            ' set the name to be a friendly format (this is what eltavex measurer uses to show in their UI).
            SetAttribute(xmlDoc, measurementNode, "Name", String.Format("{0}-{1}", quote.ShipTo.Name, doorcode))

            ' set the measured attribute so that the updating process does the right thing.
            SetAttribute(xmlDoc, measurementNode, "Measured", "True")

            ' set the xml type (so we have some idea of what device uid this document, so we can do a better job of checking if this container should handle the xml. 
            SetAttribute(xmlDoc, measurementNode, "XmlType", CStr(MeasurementDeviceTypes.EltaVex))

            ' record the door code that was used to create this data
            SetTextNode(xmlDoc, measurementNode, "DoorCode", doorcode)

            ' set type to filename here.
            SetTextNode(xmlDoc, measurementNode, "DoorType", "DoorDwgMeasure.pci")

            ' record the quote number that was used to create this data
            SetTextNode(xmlDoc, measurementNode, "QuoteNumber", quote.QuoteNumber)

            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "EdgePrep")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "Swing")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "Astragal")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "BoreQty")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "DoorBackset")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "HingeNumber", "0")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "HingeSize", "0")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "HingeRadius", "0")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "HingeBackset", "0")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "DoorThickness")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "Sweep")
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allValues, "Bevel")

            ' Set the door information
            eltavexMeasurementHeight = "0"
            allValues.TryGetValue("height", eltavexMeasurementHeight)
            height = Val(eltavexMeasurementHeight)

            eltavexMeasurementWidth = "0"
            allValues.TryGetValue("width", eltavexMeasurementWidth)
            width = Val(eltavexMeasurementWidth)

            ' Writes a default nine-point outline of height by width in the device's point order.
            ' Points 1 to 4 lie along Y = 0, with X running from height down to 0. Point 5 sits at
            ' mid-width, and points 6 to 9 lie along Y = width, running back up. The MIDEVIO
            ' calculations read these points by index: for width 36 and height 80 they give narrow
            ' 36 and short 80, matching the MIDEVIONarrow and MIDEVIOShort values set below. The 18 values
            ' also pass the even-count check in UpdateLineItemFromMeasurementData.
            SetMeasurementNode(measurementNode, "DoorX1", height)
            SetMeasurementNode(measurementNode, "DoorY1", 0)
            SetMeasurementNode(measurementNode, "DoorX2", 32)
            SetMeasurementNode(measurementNode, "DoorY2", 0)
            SetMeasurementNode(measurementNode, "DoorX3", 24)
            SetMeasurementNode(measurementNode, "DoorY3", 0)
            SetMeasurementNode(measurementNode, "DoorX4", 0)
            SetMeasurementNode(measurementNode, "DoorY4", 0)
            SetMeasurementNode(measurementNode, "DoorX5", 0)
            SetMeasurementNode(measurementNode, "DoorY5", width / 2)
            SetMeasurementNode(measurementNode, "DoorX6", 0)
            SetMeasurementNode(measurementNode, "DoorY6", width)
            SetMeasurementNode(measurementNode, "DoorX7", 24)
            SetMeasurementNode(measurementNode, "DoorY7", width)
            SetMeasurementNode(measurementNode, "DoorX8", 32)
            SetMeasurementNode(measurementNode, "DoorY8", width)
            SetMeasurementNode(measurementNode, "DoorX9", height)
            SetMeasurementNode(measurementNode, "DoorY9", width)

            SetValuePair(measurementNode, allValues, "StrikeX1", "StrikeY1")
            SetValuePair(measurementNode, allValues, "StrikeX2", "StrikeY2")
            SetValuePair(measurementNode, allValues, "StrikeX3", "StrikeY3")
            SetValuePair(measurementNode, allValues, "HingeX1", "HingeY1")
            SetValuePair(measurementNode, allValues, "HingeX2", "HingeY2")
            SetValuePair(measurementNode, allValues, "HingeX3", "HingeY3")
            SetValuePair(measurementNode, allValues, "HingeX4", "HingeY4")

            ' mark that the perfect fit was done
            lineitem.SetAttribute(NameOf(MIDEVIOAttributeNames.MIDEVIOPerfectFit),
                               "YES", "LineItemFunctionsEltaVex.CreateNonMeasurementData", True)

            ' we also set widht and height
            lineitem.SetAttribute(NameOf(MIDEVIOAttributeNames.MIDEVIOWide), width, "LineItemFunctionsEltaVex.CreateNonMeasurementData", True)
            lineitem.SetAttribute(NameOf(MIDEVIOAttributeNames.MIDEVIOTall), height, "LineItemFunctionsEltaVex.CreateNonMeasurementData", True)
            lineitem.SetAttribute(NameOf(MIDEVIOAttributeNames.MIDEVIONarrow), width, "LineItemFunctionsEltaVex.CreateNonMeasurementData", True)
            lineitem.SetAttribute(NameOf(MIDEVIOAttributeNames.MIDEVIOShort), height, "LineItemFunctionsEltaVex.CreateNonMeasurementData", True)

            Exit Sub

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.CreateNonMeasurementData(lineitem,quote,detail)", New Object() {lineitem, quote, detail})
        End Sub

        Friend Sub CreateMeasurementDataForExport(ByVal detail As IDetail)

            Dim measurementNode As XmlNode
            Dim doorcode As String
            Dim isDoubleDoor As Boolean
            Dim modifiedDoorcode As String
            Dim quote As IQuote
            Dim xmlDoc As XmlDocument
            Dim allvalues As Dictionary(Of String, String)
            Dim catalog As ICatalog

            On Error GoTo ErrHandler

            doorcode = detail.Symbol

            quote = detail.ParentQuote
            isDoubleDoor = DoorCodeFunctionsEltaVex.DoorTypeIsDoubleDoor(doorcode)
            modifiedDoorcode = String.Empty

            ' the doorcode with full width (only for double door)
            If isDoubleDoor Then
                ' For a double door the last character of the door code is dropped to name the
                ' full-width door, so a five-character code is exported as its first four. The
                ' unmodified code still selects the DoorType and the special-rule data.
                modifiedDoorcode = Left(doorcode, Len(doorcode) - 1)
            Else
                modifiedDoorcode = doorcode
            End If

            xmlDoc = Document
            ' The Measurement element becomes the document root, so the document must not already
            ' have one; XmlDocument accepts only a single root element.
            measurementNode = xmlDoc.CreateNode(XmlNodeType.Element, "Measurement", "")
            xmlDoc.AppendChild(measurementNode)

            ' set the name to be a friendly format (this is what eltavex measurer uses to show in their UI).
            SetAttribute(xmlDoc, measurementNode, "Name", String.Format("{0}-{1}", quote.ShipTo.Name, modifiedDoorcode))

            ' mark that measurement was not done
            If String.IsNullOrEmpty(detail.PerfectFitData) Then
                ' Measured="False" is written only when no perfect-fit data exists. Otherwise the
                ' attribute is left out, not set to True.
                SetAttribute(xmlDoc, measurementNode, "Measured", "False")
            End If

            ' record the door code that was used to create this data
            SetTextNode(xmlDoc, measurementNode, "DoorCode", modifiedDoorcode, 3)

            ' set type to filename here.
            SetTextNode(xmlDoc, measurementNode, "DoorType", DoorCodeFunctions.GetDoorTypePCI(doorcode), 3)

            ' get the data from the special rule
            catalog = detail.Catalog
            allvalues = catalog.SpecialRules.GetMeasurementDeviceDataForExport(detail, doorcode)

            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "EdgePrep", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "Swing", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "Astragal", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "BoreQty", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "DoorBackset", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "HingeNumber", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "HingeSize", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "HingeRadius", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "HingeBackset", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "DoorThickness", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "Sweep", 3)
            SetTextNodeFromDictionary(xmlDoc, measurementNode, allvalues, "Bevel", 3)

            AddCrlfToXml(xmlDoc, measurementNode, 2)

            Exit Sub

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.CreateMeasurementDataForExport(detail)", detail)
        End Sub

        ' Create/Set the node data
        Protected Overrides Sub SetMeasurementNode(ByVal parentNode As XmlNode, ByVal name As String, ByVal value As Double, ByVal indentLevel As Integer)
            Dim node As XmlNode
            Dim tempValue As String

            On Error GoTo ErrHandler

            node = FindXmlNode(parentNode, name)
            tempValue = value.ToString(System.Globalization.CultureInfo.InvariantCulture)

            ' An existing element is updated in place. A new one is preceded by AddCrlfToXml at
            ' indentLevel. The number text uses the invariant culture's format.
            If node Is Nothing Then
                AddCrlfToXml(parentNode.OwnerDocument, parentNode, indentLevel)
                AddNode(parentNode.OwnerDocument, parentNode, name, tempValue)
            Else
                SetNodeValue(node, tempValue)
            End If
            Exit Sub
ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.SetMeasurementNode(parentNode,name,value,indentLevel)", New Object() {parentNode, name, value, indentLevel})
        End Sub

        Protected Overrides Function GetMeasurementValue(ByVal node As XmlNode) As Double
            Dim temp As String

            On Error GoTo ErrHandler

            temp = GetNodeValue(node)

            ' Val reads only the leading number and returns 0 for empty or non-numeric text. A
            ' blank measurement therefore counts as 0 rather than failing.
            Return Val(temp)

ErrHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn("FragmentContainerEltaVex.GetMeasurementValue(node)", node)
        End Function
#End Region

    End Class

End Namespace
