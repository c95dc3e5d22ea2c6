' Reads a measurement XML file back into a quote. IsValidForQuote checks that the file's
' QuoteNumber text matches the quote. UpdateDetailsFromData then walks the quote's details, finds
' each door's Measurement element by its parent code, and copies the measured data into the
' detail's PerfectFitData. Callers may pass lists that collect which doors were measured and which
' still lack data, each entry formatted as "code (Line n)".
Imports System.Xml
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31

Namespace MeasurementDevice.EltaVexDevice
Friend Class FileImportEltaVex
    Inherits MeasurementFileImportBase

    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' The two constructors hand the source to the base class, either as a file path or as an
    ''' already parsed XmlDocument.
    ''' </summary>
    Public Sub New(ByVal filepath As String)
        MyBase.New(filepath)
    End Sub

    Public Sub New(ByVal xmlDoc As XmlDocument)
        MyBase.New(xmlDoc)
    End Sub

    Public Overrides ReadOnly Property DeviceType() As MeasurementDeviceTypes
        Get
            Return MeasurementDeviceTypes.EltaVex
        End Get

    End Property

    Friend Overrides Function IsValidForQuote(ByVal quote As IQuote) As Boolean

        On Error GoTo errHnd

        'Try getting the QuoteNumber Node from this xml document.
        ' if we don't have one, then we aren't valid.
        Dim quoteNumberNode As XmlNode = Me.DocumentElement.SelectSingleNode("//Project/Text[@Name='QuoteNumber']")

        ' A missing node or a missing quote both mean no match; the quote number text is compared
        ' ignoring case.
        If quoteNumberNode Is Nothing Then Return False
        If quote Is Nothing Then Return False

        Return String.Equals(quoteNumberNode.InnerText, quote.QuoteNumber, StringComparison.OrdinalIgnoreCase)

errHnd:
        If ErrMustStop() Then Resume
        ErrorIn("FileImportEltaVex.IsValidForQuote(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Overrides Sub UpdateDetailsFromData(ByVal quote As IQuote, ByVal progressForm As IProgressIndicator, ByVal measuredDoorCodes As System.Collections.Generic.List(Of String), ByVal notMeasuredDoorCodes As System.Collections.Generic.List(Of String))

        On Error GoTo errHnd

        ' The progress maximum is the full detail count, so the counter is advanced for every
        ' detail, skipped ones included.
        If Not progressForm Is Nothing Then
            progressForm.InitializeObject("Importing Measurement Data", quote.Details.Count)
            progressForm.Value = 0
            progressForm.Show()
        End If

        For Each det As IDetail In quote.Details
            ' Only top-level door lines are imported; details with a non-zero MullLineNumber and
            ' accessories are passed over.
            If det.MullLineNumber = 0 AndAlso Not det.IsAccessory Then
                Dim doorCode As String = det.Symbol
                Dim doorCodeParent As String = doorCode
                ' Types that carry a side letter (AA, AI, IA, BP) are looked up without it, e.g.
                ' "1BD1BPAL" searches for "1BD1BPA", so both sides share one Measurement element.
                If DoorCodeFunctionsEltaVex.DoorTypeRequiresDoorSideCode(doorCode) Then
                    doorCodeParent = Left(doorCode, Len(doorCode) - 1) 'this will get the data for both doors
                End If

                If Not String.IsNullOrEmpty(doorCode) Then
                    ' Matches the first Measurement element anywhere in the document that has a
                    ' Text child whose value equals the parent code.
                    Dim measurementDataNode As XmlNode = Me.DocumentElement.SelectSingleNode(String.Format("//Measurement[Text='{0}']", doorCodeParent))

                    If measurementDataNode Is Nothing Then
                        'no measurement data for this door code
                    Else
                        'detect how to create the next fragment object.
                        Dim fragment As New FragmentContainerEltaVex(measurementDataNode.OuterXml)
                        Dim measuredFlagValue As String = fragment.GetMeasuredFlag()
                        ' Only fragments whose measured flag is true or done are copied; any other
                        ' flag leaves PerfectFitData as it was.
                        If Can_Do("true,done", measuredFlagValue) Then
                            ' Differentiate between the door sides for binding purposes on the details table
                            If DoorCodeFunctionsEltaVex.DoorTypeIsDoubleDoor(doorCode) Then
                                ' One fragment serves both leaves, so it takes this detail's full
                                ' code before its data is stored.
                                fragment.SetDoorCode(doorCode)
                            End If
                            fragment.SetDeviceType()
                            det.PerfectFitData = fragment.GetMeasurementData()
                            If Not measuredDoorCodes Is Nothing Then measuredDoorCodes.Add(String.Format("{0} (Line {1})", doorCode, det.LineNumber))
                        End If
                    End If

                    ' Checked after any import. A door counts as not measured when it needs device
                    ' measurement and its PerfectFitData is still empty, whether or not a
                    ' Measurement element was found.
                    If DoorCodeFunctionsEltaVex.DoorTypeRequiresMeasurementDataForDevice(doorCode) AndAlso String.IsNullOrEmpty(det.PerfectFitData) Then
                        If Not notMeasuredDoorCodes Is Nothing Then notMeasuredDoorCodes.Add(String.Format("{0} (Line {1})", doorCode, det.LineNumber))
                    End If
                End If
            End If

            If Not progressForm Is Nothing Then progressForm.Value += 1
        Next det

        If Not progressForm Is Nothing Then progressForm.Close()

        Exit Sub

errHnd:
        If ErrMustStop() Then Resume
        ' Closes the progress form before ErrorIn so that it does not stay open after a failure.
        If Not progressForm Is Nothing Then progressForm.Close()
        ErrorIn("FileImportEltaVex.UpdateDetailsFromData(quote,progressForm,measuredDoorCodes,notMeasuredDoorCodes)", New Object() {quote, progressForm, measuredDoorCodes, notMeasuredDoorCodes}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
End Namespace
