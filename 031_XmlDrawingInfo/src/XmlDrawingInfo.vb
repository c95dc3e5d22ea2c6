Imports EltaVex.QuickQuote.QQDraw

<System.Runtime.InteropServices.ComVisible(False)> _
Public Module XmlDrawingInfo
    Private m_schema As Xml.Schema.XmlSchema

    ''' <summary>
    ''' Parses the first element of the fragment as either a mull assembly or a single drawing,
    ''' and other root names throw. Returns Nothing when the text holds no element. Validation
    ''' runs as the nested readers advance, so the first schema error stops the read part way
    ''' through with DataFormatException.
    ''' </summary>
    Public Function CreateDrawingInfo(ByVal xmlString As String) As DrawingInfo
        If m_schema Is Nothing Then LoadSchema()

        Dim result As DrawingInfo
        Dim reader As System.Xml.XmlValidatingReader
        'Validate the Xml file to the schema (XSD) - will throw a DataFormatException
        'if the validation fails. An overload to the XmlValidatingReader constructor could take a system.xml.xmlreader
        'instance - possible efficiency by eliminating the following construction of a stringReader.
        reader = New System.Xml.XmlValidatingReader(xmlString, Xml.XmlNodeType.Element, Nothing)
        reader.Schemas.Add(m_schema)
        ' With no resolver, external references in the XML are not fetched.
        reader.XmlResolver = Nothing
        AddHandler reader.ValidationEventHandler, AddressOf OnSchemaValidationEvent
        While reader.Read()
            Select Case reader.NodeType
                Case Xml.XmlNodeType.Element
                    Select Case reader.LocalName
                        Case "mullDrawing"
                            result = New XmlMullInfo(reader)
                        Case "drawing"
                            result = New XmlComponentInfo(reader)
                        Case Else
                            'Validation is supposed to occur prior to this instruction.
                            Throw New Global.EltaVex.QuickQuote.QQDraw.Exception("invalid start element")
                    End Select
                    Exit While
            End Select
        End While
        Return result
    End Function

    ''' Load a map of Enum names mapped to Enum values.
    Friend Sub LoadNameValueMap(ByVal enumType As System.Type, ByVal map As Hashtable)
        ' Keys are lower-cased so lookups can ignore case. Enum names that are equal apart
        ' from case make Add throw.
        For Each name As String In [Enum].GetNames(enumType)
            'The enumeration name must be lower cased.
            map.Add(name.ToLower, [Enum].Parse(enumType, name))
        Next
    End Sub

    ''' Load the schema information from a XSD file.
    Private Sub LoadSchema()
        Dim currentAssembly As System.Reflection.Assembly
        Dim inputStream As System.IO.Stream
        currentAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' The name is the default namespace plus the file name. If it does not match,
        ' GetManifestResourceStream returns Nothing.
        inputStream = currentAssembly.GetManifestResourceStream("XmlDrawingInfo.QQDraw.xsd")
        m_schema = Xml.Schema.XmlSchema.Read(inputStream, AddressOf OnSchemaValidationEvent)
        inputStream.Close()
    End Sub

    ''' Event raised during schema validation.
    Private Sub OnSchemaValidationEvent(ByVal sender As Object, ByVal e As Xml.Schema.ValidationEventArgs)
        ' Severity is not checked, so schema warnings stop parsing just as errors do.
        Throw New Global.EltaVex.QuickQuote.QQDraw.DataFormatException(e.Message, New ArgumentException)
    End Sub
End Module
