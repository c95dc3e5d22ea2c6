' Turns an XML drawing string into a drawing description: the string is read through a reader that
' validates against a schema embedded in the assembly, and the first element decides whether a
' mull reader or a component reader consumes the document. Validation problems surface as
' DataFormatException from the event handler during the chosen reader's Read calls. The enum
' name-to-number map loader is shared with the element readers.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Schema

Public NotInheritable Class XmlDrawingInfo
    Public Shared Function CreateDrawingInfo(ByVal xmlString As String) As DrawingInfoBase
        Dim settings As New XmlReaderSettings
        settings.ValidationType = ValidationType.Schema
        Using schemaReader As XmlTextReader = GetSchemaReader()
            settings.Schemas.Add(Nothing, schemaReader)
        End Using
        AddHandler settings.ValidationEventHandler, AddressOf OnSchemaValidationEvent

        Dim textReader As New XmlTextReader(New StringReader(xmlString))
        ' With no resolver the reader does not fetch external entities or DTDs referenced by the
        ' string.
        textReader.XmlResolver = Nothing
        Dim reader As XmlReader = XmlReader.Create(textReader, settings)
        Dim drawingInfo As DrawingInfoBase = Nothing

        Do While reader.Read()
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    ' Only the first element is examined; non-element nodes before it are skipped,
                    ' and the loop exits once a recognised root has been read.
                    Select Case reader.LocalName
                        Case "mullDrawing"
                            drawingInfo = New XmlMullInfo(reader)
                            Exit Do
                        Case "drawing"
                            drawingInfo = New XmlComponentInfo(reader)
                            Exit Do
                        Case Else
                            Throw New Exception("invalid start element")
                    End Select

            End Select
        Loop

        reader.Close()

        Return drawingInfo
    End Function

    ''' <summary>
    ''' Adds one entry per enum name, valued by its number; a name already in the map, including one
    ''' differing only in case in a case-insensitive map, makes Add throw.
    ''' </summary>
    Friend Shared Sub LoadNameValueMap(ByVal enumType As Type, ByVal map As Dictionary(Of String, Integer))
        Dim enumValues() As String = [Enum].GetNames(enumType)
        Dim enumValue As String
        Dim i As Integer
        For i = 0 To enumValues.Length - 1
            enumValue = enumValues(i)
            map.Add(enumValue, CInt([Enum].Parse(enumType, enumValue)))
        Next
    End Sub

    Private Shared Function GetSchemaReader() As XmlTextReader
        Return New XmlTextReader([Assembly].GetExecutingAssembly.GetManifestResourceStream("EltaVex.Drawing.XmlDrawingInfo.QQDraw.xsd"))
    End Function

    Private Shared Sub OnSchemaValidationEvent(ByVal sender As Object, ByVal e As ValidationEventArgs)
        ' Throwing ends the read from inside the current Read call, so no partly built drawing is
        ' returned.
        Throw New DataFormatException(e.Message, New ArgumentException())
    End Sub
End Class
