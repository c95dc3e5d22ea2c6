' Defines the abstract base for readers of measurement-device XML that apply measured values to a
' quote. GetImporter loads a file, or takes an already loaded XmlDocument, and offers it to the
' EltaVex importer and then the HiMark importer. It returns the first one whose IsValidForQuote
' accepts the quote. The chosen importer holds the document, exposes it to subclasses through
' Document and DocumentElement, and returns its markup through GetMeasurementData.
' UpdateDetailsFromData is where a subclass applies the data, taking lists for measured and
' not-measured door codes.
Imports System.Xml

Namespace MeasurementDevice
Public MustInherit Class MeasurementFileImportBase

#Region "Fields"

  Private m_xmlDoc As XmlDocument

#End Region

#Region "Public Properties"

  Public MustOverride ReadOnly Property DeviceType As MeasurementDeviceTypes

#End Region

#Region "Public Methods"

  Friend MustOverride Function IsValidForQuote(ByVal quote As Interfaces.OrderEngine.IQuote) As Boolean
  Public MustOverride Sub UpdateDetailsFromData(ByVal quote As Interfaces.OrderEngine.IQuote, ByVal progressForm As Interfaces.IProgressIndicator, ByVal measuredDoorCodes As List(Of String), ByVal notMeasuredDoorCodes As List(Of String))

  ''' <summary>
  ''' The markup comes from OuterXml, so it includes the root element and reflects any changes made
  ''' to the document since loading. Subclasses may override this.
  ''' </summary>
  Public Overridable Function GetMeasurementData() As String
    Return m_xmlDoc.OuterXml
  End Function

  Public Shared Function GetImporter(ByVal quote As Interfaces.OrderEngine.IQuote, ByVal filepath As String) As MeasurementFileImportBase
    On Error GoTo ErrHandler

    Dim xmlDoc As New XmlDocument

    ' A missing or malformed file raises an error here, which jumps to ErrHandler, so no importer
    ' is built.
    xmlDoc.Load(filepath)

    Return GetImporter(quote, xmlDoc)

    Exit Function
ErrHandler:
    ' When ErrMustStop returns True, Resume re-runs the failing statement; otherwise ErrorIn
    ' receives the quote and path, and if it returns, the function yields Nothing.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FileImportBase.GetImporter(quote,filepath)", New Object() {quote, filepath}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Order matters: the EltaVex importer is asked first and HiMark only if EltaVex rejects the
  ''' quote, so a document both accept is always read as EltaVex. Returns Nothing when neither
  ''' accepts it.
  ''' </summary>
  Public Shared Function GetImporter(ByVal quote As Interfaces.OrderEngine.IQuote, ByVal xmlDoc As XmlDocument) As MeasurementFileImportBase
    On Error GoTo ErrHandler

    Dim eltaVexDeviceImport As New EltaVexDevice.FileImportEltaVex(xmlDoc)
    Dim hiMarkDeviceImport As HiMarkDevice.FileImportHiMark

    If eltaVexDeviceImport.IsValidForQuote(quote) Then
      Return eltaVexDeviceImport
    End If

    ' Built only after the EltaVex check fails; both importers share the same XmlDocument
    ' instance.
    hiMarkDeviceImport = New HiMarkDevice.FileImportHiMark(xmlDoc)

    If hiMarkDeviceImport.IsValidForQuote(quote) Then
      Return hiMarkDeviceImport
    End If

    ' Nothing here means neither importer accepted the quote, not that loading failed; callers
    ' must test for it before calling UpdateDetailsFromData.
    Return Nothing

    Exit Function
ErrHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FileImportBase.GetImporter(quote,xmlDoc)", New Object() {quote, xmlDoc}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

#End Region

#Region "Constructors"

  Protected Sub New()
    m_xmlDoc = New XmlDocument
  End Sub

  Protected Sub New(ByVal xmlDoc As XmlDocument)
    m_xmlDoc = xmlDoc
  End Sub

  Protected Sub New(ByVal filepath As String)
    m_xmlDoc = New XmlDocument
    m_xmlDoc.Load(filepath)
  End Sub

#End Region

#Region "Properties"

  Protected ReadOnly Property Document() As XmlDocument
    Get
      Return m_xmlDoc
    End Get
  End Property

  Protected ReadOnly Property DocumentElement() As XmlElement
    Get
      Return m_xmlDoc.DocumentElement
    End Get
  End Property

#End Region

End Class
End Namespace
