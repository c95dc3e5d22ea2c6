Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports System.Xml.XPath
Imports Eltavex.OrderEntry.Services.Interfaces
Imports Eltavex.OrderEntry.Services.Common

Namespace Global.Eltavex.OrderEntry.Services.Models
  Public Class CustomExportPackage
    Implements Interfaces.ICustomExportPackage

    ''' <summary>
    ''' The package must be base64 text of gzip-compressed XML. Bad base64 throws FormatException, a
    ''' bad gzip stream throws InvalidDataException, and bad XML throws XmlException.
    ''' </summary>
    Public Sub New(package As String)
      '	<custom-export-package-node>
      '	<gzip-base64-node type="bit8_base64_string"/>
      '</custom-export-package-node>
      Dim ms As New MemoryStream(Convert.FromBase64String(package))
      Dim gz As New GZipStream(ms, CompressionMode.Decompress)
      Dim sr As New StreamReader(gz)
      Dim str As String = sr.ReadToEnd
      ' Closing the reader also closes the gzip and memory streams beneath it.
      sr.Close()
      Dim x As XElement = XElement.Parse(str)
      ' This must run before the XPath queries, because they depend on the "def" prefix it
      ' registers.
      _ns = XMLUtility.BuildNSM(x)
      Dim q = x.XPathSelectElement("def:exportquote/def:quote", _ns)
      Dim o = x.XPathSelectElement("def:exportorder/def:quote", _ns)
      Dim e = x.XPathSelectElement("def:etx", _ns)
    End Sub
    Public Sub New(package As XElement)

    End Sub

    ''' <summary>
    ''' A collectionb of 850 or 855 ETX files to publish to PLM
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This is bound to change when PLM rececives and processes ETX files from our system</remarks>
    Public ReadOnly Property EtxFiles As List(Of String) Implements Interfaces.ICustomExportPackage.EtxFiles

    ''' <summary>
    ''' The cooresponding Order on the Custom Quote
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property Order As IQuote Implements Interfaces.ICustomExportPackage.Order

    ''' <summary>
    ''' The Original Quote
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public ReadOnly Property Quote As IQuote Implements Interfaces.ICustomExportPackage.Quote

    ''' <summary>
    ''' Only the string constructor sets this.
    ''' </summary>
    Private _ns As XmlNamespaceManager
  End Class
End Namespace
