' Provides shared helpers that read and write measurement values in an XmlDocument. A value is
' either a child element named after it or a Text element whose Name attribute holds that name.
' FindXmlNode is the single lookup that SetTextNode and RemoveNode build on. The
' SetTextNodeFromDictionary overloads take a value from a dictionary, falling back to a default,
' and pass it to SetTextNode. The shorter overloads only fill in indent level 1 or String.Empty as
' the default and forward to the full form. Each routine sends errors to the same ErrMustStop and
' ErrorIn handler.
Imports System.Xml

Namespace MeasurementDevice
Friend NotInheritable Class MeasurementXmlFunctions

  ''' <summary>
  ''' The private constructor, together with NotInheritable, keeps the class from being instantiated
  ''' or extended, so it is used only through its Shared members.
  ''' </summary>
  Private Sub New()

  End Sub

  ''' <summary>
  ''' Only direct children of parentNode are searched, so the first matching child wins. An element
  ''' named nodeName takes precedence over a Text element with that Name.
  ''' </summary>
  Public Shared Function FindXmlNode(ByVal parentNode As XmlNode, ByVal nodeName As String) As XmlNode
    On Error GoTo ErrHandler

    ' nodeName is placed directly into the XPath text, so it must be a valid XML name that
    ' contains no apostrophe. A name with a space, such as "Door Width", makes the expression
    ' invalid, and the error goes to ErrHandler.
    Dim foundNode As XmlNode = Nothing

    'check for node
    foundNode = parentNode.SelectSingleNode("./" & nodeName)

    'check for text node
    If foundNode Is Nothing Then
      ' Tried only when no child element with that name exists under parentNode.
      foundNode = parentNode.SelectSingleNode(String.Format("./Text[@Name='{0}']", nodeName))
    End If

    ' Returns Nothing when neither a child element nor a matching Text element exists.
    Return foundNode

    Exit Function
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("MeasurementXmlFunctions.FindXmlNode(parentNode,nodeName)", New Object() {parentNode, nodeName}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Public Shared Sub SetTextNode(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal nodeName As String, ByVal nodeValue As String)
    On Error GoTo ErrHandler

    ' This overload always writes at indent level 1.
    MeasurementDevice.MeasurementXmlFunctions.SetTextNode(xmlDoc, parentNode, nodeName, nodeValue, 1)

    Exit Sub
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("MeasurementXmlFunctions.SetTextNode(xmlDoc,parentNode,nodeName,nodeValue)", New Object() {xmlDoc, parentNode, nodeName, nodeValue}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' An existing child of parentNode is updated in place; otherwise a new Text
  ''' element is appended under parentNode. Example: nodeName "Width", value "900" and no match adds
  ''' a Text element with Name "Width" and text 900.
  ''' </summary>
  Public Shared Sub SetTextNode(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal nodeName As String, ByVal nodeValue As String, ByVal indentLevel As Integer)
    On Error GoTo ErrHandler

    Dim existingNode As XmlNode

    existingNode = MeasurementDevice.MeasurementXmlFunctions.FindXmlNode(parentNode, nodeName)

    If existingNode Is Nothing Then
      ' Only newly added elements trigger the indentLevel call. An updated node keeps its position
      ' and the whitespace around it.
      Call XmlFunctions.AddCrlfToXml(xmlDoc, parentNode, indentLevel)

      XmlFunctions.AddNode(xmlDoc, parentNode, "Text", nodeValue, New String() {"Name"}, New String() {nodeName})
    Else
      ' Setting InnerText replaces all of the found node's content, including any child elements,
      ' with the single text value.
      existingNode.InnerText = nodeValue
    End If

    Exit Sub
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("MeasurementXmlFunctions.SetTextNode(xmlDoc,parentNode,nodeName,nodeValue,indentLevel)", New Object() {xmlDoc, parentNode, nodeName, nodeValue, indentLevel}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Removes only the first match. Only direct children of parentNode are searched, so the match
  ''' is always one that RemoveChild can remove.
  ''' </summary>
  Public Shared Sub RemoveNode(ByVal parentNode As XmlNode, ByVal nodeName As String)
    On Error GoTo ErrHandler

    Dim existingNode As XmlNode

    existingNode = MeasurementDevice.MeasurementXmlFunctions.FindXmlNode(parentNode, nodeName)

    ' A missing node is not an error; the call then does nothing.
    If existingNode IsNot Nothing Then
      parentNode.RemoveChild(existingNode)
    End If

    Exit Sub
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("MeasurementXmlFunctions.RemoveNode(parentNode,nodeName)", New Object() {parentNode, nodeName}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Public Shared Sub SetTextNodeFromDictionary(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal values As Dictionary(Of String, String), ByVal name As String)
    On Error GoTo ErrHandler

    ' A missing key still writes the node, with empty text, at indent level 1.
    MeasurementDevice.MeasurementXmlFunctions.SetTextNodeFromDictionary(xmlDoc, parentNode, values, name, String.Empty, 1)

    Exit Sub
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("MeasurementXmlFunctions.SetTextNodeFromDictionary(xmlDoc,parentNode,values,name)", New Object() {xmlDoc, parentNode, values, name}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Public Shared Sub SetTextNodeFromDictionary(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal values As Dictionary(Of String, String), ByVal name As String, ByVal indentLevel As Integer)
    On Error GoTo ErrHandler

    ' Same as the overload above, but it uses the caller's indent level instead of 1.
    MeasurementDevice.MeasurementXmlFunctions.SetTextNodeFromDictionary(xmlDoc, parentNode, values, name, String.Empty, indentLevel)

    Exit Sub
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("MeasurementXmlFunctions.SetTextNodeFromDictionary(xmlDoc,parentNode,values,name,indentLevel)", New Object() {xmlDoc, parentNode, values, name, indentLevel}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Public Shared Sub SetTextNodeFromDictionary(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal values As Dictionary(Of String, String), ByVal name As String, ByVal defaultValue As String)
    On Error GoTo ErrHandler

    ' Uses the caller's fallback value and indent level 1.
    MeasurementDevice.MeasurementXmlFunctions.SetTextNodeFromDictionary(xmlDoc, parentNode, values, name, defaultValue, 1)

    Exit Sub
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("MeasurementXmlFunctions.SetTextNodeFromDictionary(xmlDoc,parentNode,values,name,defaultValue)", New Object() {xmlDoc, parentNode, values, name, defaultValue}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Public Shared Sub SetTextNodeFromDictionary(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal values As Dictionary(Of String, String), ByVal name As String, ByVal defaultValue As String, ByVal indentLevel As Integer)
    On Error GoTo ErrHandler

    Dim value As String = String.Empty

    ' On a miss, TryGetValue sets value to Nothing, so defaultValue replaces it. A key that is
    ' present with an empty value is written as it stands and does not fall back. Example: values
    ' {"Width":"900"}, name "Height" and default "0" write Height as 0. A Nothing dictionary
    ' raises an error here.
    If Not values.TryGetValue(name, value) Then
      value = defaultValue
    End If

    ' The dictionary key is also used as the node name, so the element or Text Name attribute that
    ' is found or written matches the key exactly.
    MeasurementDevice.MeasurementXmlFunctions.SetTextNode(xmlDoc, parentNode, name, value, indentLevel)

    Exit Sub
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("MeasurementXmlFunctions.SetTextNodeFromDictionary(xmlDoc,parentNode,values,name,defaultValue,indentLevel)", New Object() {xmlDoc, parentNode, values, name, defaultValue, indentLevel}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

End Class
End Namespace
