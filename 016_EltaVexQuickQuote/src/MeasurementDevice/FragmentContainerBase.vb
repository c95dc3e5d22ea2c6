' Wraps one XML measurement fragment, as stored in a detail's PerfectFitData string, and moves
' values between it and a priced line item through device-specific subclasses. The shared entry
' points parse the stored string and let GetFragmentContainer pick a device container that accepts
' it. They then run the subclass override and write the container's OuterXml back to
' PerfectFitData, because the container only changes its own in-memory document.
' SaveNonMeasurementData instead builds a fresh container for the device implied by the door code,
' fills it from the line item after pricing, and saves the detail. Instance helpers find or create
' the Measurement element that holds the Measured flag, the device type and the door code.
Imports System.Xml
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Namespace MeasurementDevice

    Public MustInherit Class FragmentContainerBase
        ''' <summary>
        ''' The fragment that every instance method reads and writes. When an instance is built from
        ''' an XmlDocument it keeps that same object, so its edits are visible to whoever passed the
        ''' document in.
        ''' </summary>
        Private m_xmlDoc As XmlDocument
        Private m_processorType As MeasurementDeviceTypes

        Public MustOverride ReadOnly Property DeviceType() As MeasurementDeviceTypes

        Protected MustOverride Overloads Sub UpdateMeasurementDataFromLineItem(
            lineitem As ILineItem)
        Protected MustOverride Overloads Sub UpdateLineItemFromMeasurementData(
            lineitem As ILineItem,
            doorcode As String)
        ''' <summary>
        ''' Decides whether the loaded fragment belongs to this device; GetFragmentContainer uses it
        ''' to choose between device types.
        ''' </summary>
        Protected MustOverride Function IsValid() As Boolean
        Protected MustOverride Sub CreateNonMeasurementData(
            lineitem As ILineItem,
            quote As IQuote,
            detail As IDetail)
        Protected MustOverride Overloads Sub SetMeasurementNode(
            parentNode As XmlNode,
            name As String,
            value As Double,
            indentLevel As Integer)
        Protected MustOverride Function GetMeasurementValue(
            node As XmlNode) As Double

        Protected Sub New()
            m_xmlDoc = New XmlDocument()
        End Sub

        Protected Sub New(xmlDoc As XmlDocument)
            m_xmlDoc = xmlDoc
        End Sub

        Protected Sub New(xmlFragment As String)
            m_xmlDoc = New XmlDocument()
            ' LoadXml throws on malformed or empty text, so this constructor needs a well-formed
            ' fragment.
            m_xmlDoc.LoadXml(xmlFragment)
        End Sub

        Protected Overloads ReadOnly Property Document() As XmlDocument
            Get
                Return m_xmlDoc
            End Get
        End Property

        Protected Overloads ReadOnly Property DocumentElement() As XmlElement
            Get
                Return m_xmlDoc.DocumentElement
            End Get
        End Property

        Friend Overridable Function GetMeasurementData() As String
            On Error GoTo errH
            Return m_xmlDoc.OuterXml
errH:
            ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise
            ' ErrorIn receives the method name, and the same pattern repeats in every method
            ' below.
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.GetMeasurementData")
        End Function

        Friend Overloads Function GetDocumentElement() As XmlNode
            On Error GoTo errH
            Return m_xmlDoc.DocumentElement
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.GetDocumentElement")
        End Function

        Public Overloads Shared Sub UpdateMeasurementDataFromLineItem(
            lineitem As ILineItem,
            detail As IDetail)

            On Error GoTo errH
            ' Null or empty PerfectFitData yields Nothing, so details without measurement XML are
            ' left unchanged.
            Dim fc As FragmentContainerBase = GetFragmentContainer(detail.PerfectFitData)
            If fc IsNot Nothing Then
                fc.UpdateMeasurementDataFromLineItem(lineitem)
                ' The update only persists once the serialized XML is assigned back to the detail.
                detail.PerfectFitData = fc.GetMeasurementData
            End If


            Exit Sub
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.UpdateMeasurementDataFromLineItem(lineitem,detail)", New Object() {lineitem, detail})
        End Sub

        Public Overloads Shared Sub UpdateLineItemFromMeasurementData(
            lineitem As ILineItem,
            detail As IDetail)

            On Error GoTo errH
            Dim fc As FragmentContainerBase = GetFragmentContainer(detail.PerfectFitData)
            ' With no recognised fragment, PerfectFit is hard-set to NO and both message
            ' attributes are overwritten with empty strings, replacing whatever they held before.
            If fc Is Nothing Then
                lineitem.SetAttribute("MIDEVIOPerfectFit", "NO", OperatorTypes.HardAssign, "UpdateLineItemFromMeasurementData")
                lineitem.SetAttribute("MD-Message", String.Empty, OperatorTypes.HardAssign, "UpdateLineItemFromMeasurementData")
                lineitem.SetAttribute("MDI-Message", String.Empty, OperatorTypes.HardAssign, "UpdateLineItemFromMeasurementData")
            Else
                ' The detail's Symbol is passed as the door code.
                fc.UpdateLineItemFromMeasurementData(lineitem, detail.Symbol)
            End If

            Exit Sub
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.UpdateLineItemFromMeasurementData(lineitem,detail)", New Object() {lineitem, detail})
        End Sub

        Protected Shared Overloads Function GetFragmentContainer(xmlDoc As XmlDocument) As FragmentContainerBase
            On Error GoTo errH
            ' HiMark is tried before EltaVex on the same document, and the first container whose
            ' IsValid is True is returned. Nothing is returned when neither accepts it.
            Dim hiMarkHolder As New HiMarkDevice.FragmentContainerHiMark(xmlDoc)
            If hiMarkHolder.IsValid Then
                Return hiMarkHolder
            End If

            Dim eltavexHolder As New EltaVexDevice.FragmentContainerEltaVex(xmlDoc)
            If eltavexHolder.IsValid Then
                Return eltavexHolder
            End If


            Return Nothing

            Exit Function
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.GetFragmentContainer(xmlDoc)", xmlDoc)
        End Function

        Protected Shared Overloads Function GetFragmentContainer(xmlFragment As String) As FragmentContainerBase
            On Error GoTo errH
            ' Returning early keeps null or empty text away from LoadXml, which would throw on it.
            If String.IsNullOrEmpty(xmlFragment) Then Return Nothing
            Dim xmlDoc As New XmlDocument()
            xmlDoc.LoadXml(xmlFragment)

            Return GetFragmentContainer(xmlDoc)

            Exit Function
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.GetFragmentContainer(xmlFragment)", xmlFragment)
        End Function

        Public Shared Sub SaveNonMeasurementData(
            lineitem As ILineItem,
            quote As IQuote,
            detail As IDetail)

            On Error GoTo errH
            ' A missing argument makes the call a silent no-op.
            If quote Is Nothing OrElse detail Is Nothing OrElse lineitem Is Nothing Then Exit Sub
            Dim doorcode As String = detail.Symbol
            Dim md As MeasurementDeviceTypes = DoorCodeFunctions.GetDeviceType(doorcode)
            ' The code continues only when the door code maps to a known device whose door type
            ' needs non-measured data; in every other case the detail is left unchanged.
            Select Case True
                Case md = MeasurementDeviceTypes.Unknown
                    Exit Sub
                Case Not DoorCodeFunctions.DoorTypeRequiresNonMeasuredData(md, doorcode)
                    Exit Sub
            End Select

            Dim fc As FragmentContainerBase = Nothing

            ' A new, empty container is used instead of the detail's existing PerfectFitData, so
            ' the saved fragment is built from scratch by CreateNonMeasurementData.
            If md = MeasurementDeviceTypes.EltaVex Then
                fc = New EltaVexDevice.FragmentContainerEltaVex()
            ElseIf md = MeasurementDeviceTypes.HiMark Then
                fc = New HiMarkDevice.FragmentContainerHiMark()
            End If

            fc.CreateNonMeasurementData(lineitem, quote, detail)

            ' Pricing runs before the line item is copied into the fragment, so both the XML and
            ' ResponseString reflect the priced line item.
            lineitem.PriceIt()
            fc.UpdateMeasurementDataFromLineItem(lineitem)

            detail.ResponseString = lineitem.GetResponseString
            detail.PerfectFitData = fc.GetMeasurementData
            ' Both strings are assigned before Save, so they are persisted together.
            detail.Save()

            Exit Sub
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.CreateNonMeasurementData(lineitem,quote,detail)", New Object() {lineitem, quote, detail})
        End Sub

        Friend Function GetMeasurementNode() As XmlNode
            On Error GoTo errH
            Return GetMeasurementNode(False)

            Exit Function
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.GetMeasurementNode")
        End Function

        Protected Function GetMeasurementNode(create As Boolean) As XmlNode
            On Error GoTo errH
            ' The XPath //Measurement returns the first Measurement element at any depth, not only
            ' at the root.
            Dim node As XmlNode = m_xmlDoc.SelectSingleNode("//Measurement")

            If node Is Nothing Then
                If create Then
                    node = m_xmlDoc.CreateNode(XmlNodeType.Element, "Measurement", "")
                    ' The new element is appended to the document itself and becomes its document
                    ' element; XmlDocument allows only one, so this branch fits a document that
                    ' has none yet.
                    m_xmlDoc.AppendChild(node)
                End If
            End If

            Return node

            Exit Function
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.GetMeasurementNode")
        End Function

        Public Shared Sub ResetMeasuredFlag(
            detail As IDetail)

            On Error GoTo errH
            Dim fc As FragmentContainerBase = GetFragmentContainer(detail.PerfectFitData)
            If fc IsNot Nothing Then
                ' This lookup does not create the element when it is missing.
                Dim node As XmlNode = fc.GetMeasurementNode
                XmlFunctions.SetAttribute(fc.Document, node, "Measured", "False")
                detail.PerfectFitData = fc.GetMeasurementData
            End If

            Exit Sub
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.ResetMeasuredFlag(detail)", detail)
        End Sub

        Public Function GetMeasuredFlag() As String
            On Error GoTo errH
            ' Returns the attribute text exactly as stored, for example "False" after
            ' ResetMeasuredFlag; a missing Measurement element or Measured attribute ends in the
            ' error handler.
            Return GetMeasurementNode.Attributes.GetNamedItem("Measured").Value

            Exit Function
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.GetMeasuredFlag")
        End Function

        Public Sub SetDeviceType()
            On Error GoTo errH
            ' CStr on the enum writes its numeric value, not its name, into the XmlType attribute.
            XmlFunctions.SetAttribute(m_xmlDoc, GetMeasurementNode, "XmlType", CStr(DeviceType))
            Exit Sub
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.SetDeviceType")
        End Sub

        Protected Overridable Overloads Sub SetMeasurementNode(
            parentNode As XmlNode,
            name As String,
            value As Double)

            On Error GoTo errH
            ' Uses an indent level of 1 by default.
            SetMeasurementNode(parentNode, name, value, 1)

            Exit Sub
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.SetMeasurementNode(parentNode,name,value)", New Object() {parentNode, name, value})
        End Sub

        Friend Overridable Sub SetDoorCode(doorCode As String)
            On Error GoTo errH
            MeasurementXmlFunctions.SetTextNode(m_xmlDoc, GetMeasurementNode, "DoorCode", doorCode)
            Exit Sub
errH:
            If ErrMustStop() Then Resume
            ErrorIn("FragmentContainerBase.SetDoorCode(doorCode)", doorCode)
        End Sub

        Protected Sub SetValuePair(
            node As XmlNode,
            values As Dictionary(Of String, String),
            valueName1 As String,
            valueName2 As String)

            Dim value1 As String = "0"
            ' TryGetValue overwrites the "0" start value with Nothing when a key is missing, so an
            ' absent value1 counts as empty in the check below.
            values.TryGetValue(valueName1, value1)
            Dim value2 As String = "0"
            values.TryGetValue(valueName2, value2)

            'only set the value if it has a value (value1 is the one that determines null values, value2 is almost always filled in)
            If Not String.IsNullOrEmpty(value1) AndAlso Not String.Equals(value1, "0", StringComparison.Ordinal) Then
                ' Example: value1 "12.5" and value2 "3" write nodes holding 12.5 and 3. A value1
                ' of "0" writes neither, but "0.0" differs ordinally from "0" and is written. Val
                ' reads only the leading number, so "12in" becomes 12.
                SetMeasurementNode(node, valueName1, Val(value1))
                SetMeasurementNode(node, valueName2, Val(value2))
            End If
        End Sub
    End Class

End Namespace
