' Reads a HiMark measurement XML document and copies measured door data onto the lines of a quote.
' IsValidForQuote accepts the document only when it has DoorCode text under a Project measurement
' and the Project Name matches the quote's customer PO, ignoring case. UpdateDetailsFromData then
' walks the quote details and finds the Measurement node for each door code. When that node is
' flagged as measured, it is wrapped in a FragmentContainerHiMark, translated, and stored in
' PerfectFitData. Callers may pass lists that collect which door codes were measured and which
' still lack data.
Imports EltaVex.Tools.XPath
Imports System.Xml
Imports EltaVex.Wison2
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.MeasurementDevice.HiMarkDevice
Imports EltaVex.QuickQuote.MeasurementDevice

Namespace MeasurementDevice.HiMarkDevice

  Class FileImportHiMark : Inherits MeasurementFileImportBase
    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Public Sub New(ByVal filepath As String)
      MyBase.New(filepath)
    End Sub

    Public Sub New(ByVal xmlDoc As XmlDocument)
      MyBase.New(xmlDoc)
    End Sub

    Public Overrides ReadOnly Property DeviceType As MeasurementDeviceTypes
      Get
        Return MeasurementDeviceTypes.HiMark
      End Get
    End Property
    ''' <summary>
    ''' Each check returns False at the first missing piece. For example, a Project Name of "po-123"
    ''' matches a CustomerPO of "PO-123".
    ''' </summary>
    Friend Overrides Function IsValidForQuote(quote As IQuote) As Boolean
      On Error GoTo ErrorHandler
      Dim nodes As XmlNodeList = Me.DocumentElement.SelectNodes("//Project/Measurement/Text[@Name='DoorCode']")
      If nodes Is Nothing OrElse nodes.Count = 0 Then Return False

      Dim node As XmlNode = Me.DocumentElement.SelectSingleNode("//Project")
      If node Is Nothing Then Return False

      Dim attr As XmlAttribute = node.Attributes("Name")
      If attr Is Nothing Then Return False

      Dim meas As String = attr.Value
      If Not String.Equals(meas, quote.CustomerPO, StringComparison.OrdinalIgnoreCase) Then Return False

      Return True

ErrorHandler:
      ' If ErrMustStop is true, the failing statement is retried. Otherwise the error is reported
      ' and the function ends with its default value, False.
      If HuntERR31.HuntERR31.ErrMustStop() Then Resume
      HuntERR31.HuntERR31.ErrorIn("FileImportHiMark.IsValidForQuote(quote)", quote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Public Overrides Sub UpdateDetailsFromData(ByVal quote As IQuote, ByVal progressForm As IProgressIndicator, ByVal measuredDoorCodes As List(Of String), ByVal notMeasuredDoorCodes As List(Of String))

      On Error GoTo ErrorHandler

      'using a progress indicator...
      If progressForm IsNot Nothing Then
        progressForm.InitializeObject("Importing Measurement Data", quote.Details.Count)
        progressForm.Value = 0
        progressForm.Show()
      End If

      For Each detail In quote.Details

        ' Only lines with a MullLineNumber of zero that are not accessories are matched. Other
        ' lines only advance the progress count.
        If detail.MullLineNumber = 0 AndAlso Not detail.IsAccessory Then

          Dim doorCode As String = detail.Symbol
          Dim doorSelectionToLookFor As String = doorCode

          If DoorCodeFunctionsHiMark.DoorTypeRequiresDoorSideCode(doorCode) Then
            ' Drops the last character, so "ABCL" is searched as "ABC". The full code is still
            ' used below.
            doorSelectionToLookFor = Left(doorCode, Len(doorCode) - 1) 'Actually look for the double door
          End If

          If Not String.IsNullOrEmpty(doorCode) Then
            ' Only the first Measurement whose Text child equals the code is used.
            Dim node As XmlNode = Me.DocumentElement.SelectSingleNode(String.Format("//Measurement[Text='{0}']", doorSelectionToLookFor))

            If node Is Nothing Then
            Else
              Dim measurement As New FragmentContainerHiMark(node.OuterXml)
              Dim val As String = measurement.GetMeasuredFlag

              ' Door type and quote number come from the full code. They are set before the flag
              ' check but only take effect when the data is stored.
              measurement.SetDoorType(DoorCodeFunctionsHiMark.GetDoorTypePCI(doorCode))
              measurement.SetQuoteNumber(quote.QuoteNumber)

              ' Data is imported only when Can_Do accepts the measured flag against the list
              ' "true,done".
              If ComparisonFunctions.Can_Do("true,done", val) Then

                If DoorCodeFunctionsHiMark.DoorTypeIsDoubleDoor(doorCode) Then
                  ' The node was found with the trimmed code, so double doors get their full code
                  ' put back here.
                  measurement.SetDoorCode(doorCode)
                End If

                measurement.SetDeviceType()
                measurement.TranslateHiMarkMeasurementsToJw(doorCode)
                detail.PerfectFitData = measurement.GetMeasurementData

                If measuredDoorCodes IsNot Nothing Then
                  measuredDoorCodes.Add(String.Format("{0} (Line {1})", doorCode, detail.LineNumber))
                End If
              End If
            End If

            ' This check runs whether or not a node was found. A detail that already holds
            ' PerfectFitData does not count as missing.
            If DoorCodeFunctionsHiMark.DoorTypeRequiresMeasurementDataForDevice(doorCode) Then
              If String.IsNullOrEmpty(detail.PerfectFitData) Then
                If notMeasuredDoorCodes IsNot Nothing Then
                  notMeasuredDoorCodes.Add(String.Format("{0} (Line {1})", doorCode, detail.LineNumber))
                End If
              End If
            End If

          End If

        End If

        'using a progress indicator...
        If progressForm IsNot Nothing Then
          ' Advances once per detail, including skipped ones, so the final value equals
          ' Details.Count.
          progressForm.Value += 1
        End If

      Next

      'using a progress indicator...
      If progressForm IsNot Nothing Then
        progressForm.Close()
      End If

      Exit Sub

ErrorHandler:
      If HuntERR31.HuntERR31.ErrMustStop() Then Resume
      ' Closes the progress form before the error is reported so that it is not left open.
      If progressForm IsNot Nothing Then
        progressForm.Close()
      End If
      HuntERR31.HuntERR31.ErrorIn("FileImportHiMark.UpdateDetailsFromData(quote,progressForm,measuredDoorCodes,notMeasuredDoorCodes)", New Object() {quote, progressForm, measuredDoorCodes, notMeasuredDoorCodes}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub
  End Class
End Namespace
