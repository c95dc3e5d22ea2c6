' Static helpers for building and reading System.Xml nodes. Most methods use On Error GoTo and
' hand failures to the HuntERR31 ErrorIn routine with the method name and arguments; when
' ErrMustStop returns True, Resume re-runs the failing statement instead. AddNode builds on
' SetAttribute, and AddCrlfToXml inserts line-break text nodes for indenting.
' TryLoadXmlDocumentFromXml catches exceptions itself, and IsNil lets them propagate.
Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.Xml.Xsl
Imports EltaVex.QuickQuote.HuntERR31

Public NotInheritable Class XmlFunctions

#Region "Public Methods"
    ''' <summary>
    ''' Updates the attribute in place when it exists, otherwise creates it from xmlDoc; xmlNode
    ''' must belong to xmlDoc, since SetNamedItem rejects an attribute created by a different
    ''' document.
    ''' </summary>
    Public Shared Sub SetAttribute(ByVal xmlDoc As XmlDocument, ByVal xmlNode As XmlNode, ByVal name As String, ByVal value As String)
        On Error GoTo ErrorHandler

        Dim attr As XmlNode = xmlNode.Attributes.GetNamedItem(name)

        If attr Is Nothing Then
            attr = xmlDoc.CreateAttribute(name)
            attr.Value = value
            xmlNode.Attributes.SetNamedItem(attr)
        Else
            attr.Value = value
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("XmlFunctions.SetAttribute(xmlDoc,xmlNode,name,value)", New Object() {xmlDoc, xmlNode, name, value}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Shared Sub AddCrlfToXml(ByVal xmlDoc As XmlDocument, ByVal xmlNode As XmlNode, ByVal indentLevel As Integer)
        On Error GoTo ErrorHandler

        ' Text node of CR LF followed by indentLevel tab characters, e.g. 2 gives CR LF TAB TAB; a
        ' negative level raises an error into the handler.
        Dim tabString As String = New String(Chr(9), indentLevel)
        Dim crlfNode As XmlNode = xmlDoc.CreateTextNode(Chr(13) + Chr(10) + tabString)

        xmlNode.AppendChild(crlfNode)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("XmlFunctions.AddCrlfToXml(xmlDoc,xmlNode,indentLevel)", New Object() {xmlDoc, xmlNode, indentLevel}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Shared Sub AddNode(ByVal xmlDoc As XmlDocument, ByVal xmlNode As XmlNode, ByVal nodeName As String, ByVal nodeValue As String)
        On Error GoTo ErrorHandler
        ' Passing Nothing for both arrays adds the element with no attributes.
        AddNode(xmlDoc, xmlNode, nodeName, nodeValue, Nothing, Nothing)
        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("XmlFunctions.AddNode(xmlDoc,xmlNode,nodeName,nodeValue)", New Object() {xmlDoc, xmlNode, nodeName, nodeValue}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Shared Sub AddNode(ByVal xmlDoc As XmlDocument, ByVal xmlNode As XmlNode, ByVal nodeName As String, ByVal nodeValue As String, ByVal attributeNames() As String, ByVal attributeValues() As String)
        On Error GoTo ErrorHandler

        Dim itemXmlNode As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, nodeName, "")
        ' InnerText stores the value as escaped text, so markup in nodeValue is not parsed into
        ' child elements.
        itemXmlNode.InnerText = nodeValue

        ' Attributes are added only when both arrays exist and have the same length; otherwise all
        ' of them are skipped without error. Blank names are skipped one by one, e.g. names
        ' {"a",""} with values {"1","2"} yields only a="1".
        If Not attributeNames Is Nothing AndAlso Not attributeValues Is Nothing AndAlso attributeNames.Length = attributeValues.Length Then
            For index As Integer = 0 To attributeNames.Length - 1
                If Not String.IsNullOrEmpty(attributeNames(index)) Then
                    SetAttribute(xmlDoc, itemXmlNode, attributeNames(index), attributeValues(index))
                End If
            Next index
        End If

        xmlNode.AppendChild(itemXmlNode)

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("XmlFunctions.AddNode(xmlDoc,xmlNode,nodeName,nodeValue,attributeNames,attributeValues)", New Object() {xmlDoc, xmlNode, nodeName, nodeValue, attributeNames, attributeValues}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    Public Shared Function GetNodeValue(ByVal node As XmlNode) As String
        On Error GoTo ErrorHandler

        If Not node Is Nothing Then
            ' Elements return InnerText, the joined text of all descendants, because an element's
            ' Value is Nothing; attributes and text nodes return Value. A Nothing node gives an
            ' empty string.
            Select Case node.NodeType
                Case XmlNodeType.Element
                    GetNodeValue = node.InnerText
                Case Else
                    GetNodeValue = node.Value
            End Select
        Else
            GetNodeValue = String.Empty
        End If

        Exit Function

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("XmlFunctions.GetNodeValue(node)", node, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Shared Sub SetNodeValue(ByVal node As XmlNode, ByVal value As String)
        On Error GoTo ErrorHandler

        ' A Nothing node is ignored; on an element, InnerText replaces all existing child nodes
        ' with one text node.
        If Not node Is Nothing Then
            Select Case node.NodeType
                Case XmlNodeType.Element
                    node.InnerText = value
                Case Else
                    node.Value = value
            End Select
        End If

        Exit Sub

ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("XmlFunctions.SetNodeValue(node,value)", New Object() {node, value}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Load the Xml string into the passed in XmlDocument object or if none is passed in one is instantiated and returned.
    ''' </summary>
    Public Shared Function TryLoadXmlDocumentFromXml(ByVal xml As String, <Out()> ByRef xmlDocument As XmlDocument) As Boolean
        ' Loads into the caller's document when one is passed, otherwise into a new one.
        Dim _xmlDocument As XmlDocument = If(xmlDocument Is Nothing, New XmlDocument(), xmlDocument)
        Dim retVal As Boolean

        Try
            _xmlDocument.LoadXml(xml)
            retVal = True
        Catch
            retVal = False
        End Try

        ' The new document is handed back only when it was created here and loaded; on failure the
        ' argument keeps its incoming value.
        If retVal AndAlso xmlDocument Is Nothing Then xmlDocument = _xmlDocument
        Return retVal
    End Function

    Public Shared Function IsNil(ByVal node As XmlNode) As Boolean
        Dim retValue As Boolean = False

        ' Nil means a missing node, a schema-validated nil, or any attribute whose name ends in
        ' ":nil" with a true value, e.g. xsi:nil="true". CBool raises an exception for text like
        ' "yes", and nothing here catches it.
        If node Is Nothing Then
            retValue = True
        ElseIf node.SchemaInfo.IsNil Then
            retValue = True
        Else
            For Each attr As XmlAttribute In node.Attributes()
                If attr.Name.EndsWith(":nil", StringComparison.CurrentCultureIgnoreCase) AndAlso CBool(attr.InnerText) Then
                    retValue = True
                End If
            Next
        End If

        Return retValue
    End Function

#End Region '>>ends region "Public Methods"

End Class
