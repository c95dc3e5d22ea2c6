' Writes an XML measurement request for a quote. The file has a Framesensor root stamped with a
' version and the author, and one Project element named after the ship-to party that carries the
' quote number and the sold-to contact fields. It then holds one measurement fragment for each
' door that still needs measuring. The fragments are built by FragmentContainerEltaVex and
' imported into Document before they are appended.
Imports System.Collections.Specialized
Imports System.Xml
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31

Namespace MeasurementDevice.EltaVexDevice
Public Class FileExportEltaVex
    Inherits MeasurementFileExportBase

    Public Overrides ReadOnly Property DeviceType() As MeasurementDeviceTypes
        Get
            Return MeasurementDeviceTypes.EltaVex
        End Get

    End Property

    Public Overrides ReadOnly Property ExportFileExtension() As String
        Get
            Return ".xml"
        End Get
    End Property
    ''' <summary>
    ''' Builds Document from the top down and returns its OuterXml; the author string goes straight
    ''' into the root's Author attribute.
    ''' </summary>
    Public Overrides Function GetMeasurementData(ByVal quote As IQuote, ByVal author As String) As String

        On Error GoTo errHnd

        Dim doorCode As String
        Dim doorCodeParent As String

        With Document
            Dim framesensorNode As XmlNode
            Dim projectNode As XmlNode
            Dim xmlInstruction As XmlProcessingInstruction
            xmlInstruction = .CreateProcessingInstruction("xml", " version='1.0' encoding='UTF-8'")

            .AppendChild(xmlInstruction)

            framesensorNode = .CreateNode(XmlNodeType.Element, "Framesensor", "")
            Call EltaVex.QuickQuote.XmlFunctions.SetAttribute(Document, framesensorNode, "Version", "1.0")
            Call EltaVex.QuickQuote.XmlFunctions.SetAttribute(Document, framesensorNode, "Author", author)
            .AppendChild(framesensorNode)
            Call EltaVex.QuickQuote.XmlFunctions.AddCrlfToXml(Document, framesensorNode, 1)

            projectNode = .CreateNode(XmlNodeType.Element, "Project", "")
            Call EltaVex.QuickQuote.XmlFunctions.SetAttribute(Document, projectNode, "Name", quote.ShipTo.Name)
            framesensorNode.AppendChild(projectNode)
            Call EltaVex.QuickQuote.XmlFunctions.AddCrlfToXml(Document, framesensorNode, 0)

            EltaVex.QuickQuote.MeasurementDevice.MeasurementXmlFunctions.SetTextNode(Document, projectNode, "QuoteNumber", quote.QuoteNumber, 2)
            EltaVex.QuickQuote.MeasurementDevice.MeasurementXmlFunctions.SetTextNode(Document, projectNode, "Customer", quote.SoldTo.Name, 2)
            EltaVex.QuickQuote.MeasurementDevice.MeasurementXmlFunctions.SetTextNode(Document, projectNode, "Street", quote.SoldTo.Address, 2)
            EltaVex.QuickQuote.MeasurementDevice.MeasurementXmlFunctions.SetTextNode(Document, projectNode, "City", quote.SoldTo.City, 2)
            EltaVex.QuickQuote.MeasurementDevice.MeasurementXmlFunctions.SetTextNode(Document, projectNode, "State", quote.SoldTo.State, 2)
            EltaVex.QuickQuote.MeasurementDevice.MeasurementXmlFunctions.SetTextNode(Document, projectNode, "Zip", quote.SoldTo.Zip, 2)
            EltaVex.QuickQuote.MeasurementDevice.MeasurementXmlFunctions.SetTextNode(Document, projectNode, "Country", quote.SoldTo.Country, 2)
            EltaVex.QuickQuote.MeasurementDevice.MeasurementXmlFunctions.SetTextNode(Document, projectNode, "HomePhone", quote.SoldTo.Phone, 2)
            ' WorkPhone is always written, with empty text.
            EltaVex.QuickQuote.MeasurementDevice.MeasurementXmlFunctions.SetTextNode(Document, projectNode, "WorkPhone", "", 2)
            EltaVex.QuickQuote.XmlFunctions.AddCrlfToXml(Document, projectNode, 2)

            ' Holds the parent codes already exported, so both leaves of a double door, or a
            ' repeated symbol, produce only one fragment.
            Dim seenDoorCodes As New StringCollection()

            For Each det As IDetail In quote.Details
                If Not det.IsAccessory Then
                    doorCode = det.Symbol
                    Dim hasMeasurementData As Boolean = Not String.IsNullOrEmpty(det.PerfectFitData)

                    If DoorCodeFunctions.DoorTypeIsDoubleDoor(doorCode) Then
                        ' Example: "1BD1AAAL" and "1BD1AAAR" both reduce to "1BD1AAA"; the first
                        ' detail exports it and seenDoorCodes makes the second skip.
                        doorCodeParent = Left(doorCode, Len(doorCode) - 1) 'this will get the data for both doors
                    Else
                        doorCodeParent = doorCode
                    End If

                    ' A detail is skipped if it already holds measurement data, is a mull subline,
                    ' has an invalid code, has a type that needs no device measurement, or its
                    ' parent code was already written. Only details that pass all five checks
                    ' reach Case Else.
                    Select Case True
                        Case hasMeasurementData, det.IsMullSubline, _
                                Not DoorCodeFunctions.IsDoorCodeValid(doorCode), _
                                Not DoorCodeFunctions.DoorTypeRequiresMeasurementDataForDevice(doorCode), _
                                seenDoorCodes.Contains(doorCodeParent)
                            ' "do nothing"; these values go into the case clause
                        Case Else
                            ' The fragment is built from the detail, and ImportNode deep-copies
                            ' its root into this document so that it can be appended under
                            ' projectNode.
                            Dim frag As New FragmentContainerEltaVex()
                            frag.CreateMeasurementDataForExport(det)
                            Dim fragmentNode As XmlNode = Document.ImportNode(frag.GetDocumentElement(), True)
                            projectNode.AppendChild(fragmentNode)
                            EltaVex.QuickQuote.XmlFunctions.AddCrlfToXml(Document, projectNode, 2)
                            seenDoorCodes.Add(doorCodeParent)
                    End Select
                End If
            Next det
        End With

        Return Document.OuterXml

errHnd:

        If ErrMustStop() Then Resume
        ErrorIn("FileExportEltaVex.GetMeasurementData(quote,author)", New Object() {quote, author}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

End Class
End Namespace
