' Defines the abstract base for writers that turn a quote into measurement-device data returned as
' a string, with each subclass naming its device type and file extension. GetExporter maps the
' quote's device type to a concrete exporter, and the protected constructors give each subclass an
' XmlDocument that it reads through Document and DocumentElement.
Imports System.Xml

Namespace MeasurementDevice
Public MustInherit Class MeasurementFileExportBase

  Public MustOverride ReadOnly Property DeviceType() As MeasurementDeviceTypes
  Public MustOverride ReadOnly Property ExportFileExtension() As String

  Private m_xmlDoc As XmlDocument

#Region "Public Methods"

  Public MustOverride Function GetMeasurementData(ByVal quote As Interfaces.OrderEngine.IQuote, ByVal author As String) As String

  Public Shared Function GetExporter(ByVal quote As Interfaces.OrderEngine.IQuote) As MeasurementFileExportBase
    On Error GoTo ErrHandler

    Dim quoteDeviceType As MeasurementDeviceTypes = DoorCodeFunctions.GetDeviceType(quote)

    ' Only the EltaVex device type yields an exporter; HiMark and any other type return Nothing,
    ' so callers must check the result before calling GetMeasurementData.
    Select Case quoteDeviceType
      Case MeasurementDeviceTypes.HiMark
        Return Nothing
      Case MeasurementDeviceTypes.EltaVex
        Return New EltaVexDevice.FileExportEltaVex
      Case Else
        Return Nothing
    End Select

    Exit Function
ErrHandler:
    ' When ErrMustStop returns True, Resume re-runs the statement that failed; otherwise the error
    ' goes to ErrorIn, and if that returns, the function yields Nothing.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("FileExportBase.GetExporter(quote)", quote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

#End Region

#Region "Constructors"

  Protected Sub New()
    m_xmlDoc = New XmlDocument
  End Sub

  Protected Sub New(ByVal xmlDoc As XmlDocument)
    m_xmlDoc = xmlDoc
  End Sub

  ''' <summary>
  ''' Load reads the file at once, so a missing or malformed file makes construction fail.
  ''' </summary>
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
