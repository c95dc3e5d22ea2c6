' Makes drawing creation available to COM callers under a fixed class GUID and passes the XML
' string straight to the module function, which checks it against the embedded schema and returns
' the parsed drawing.
Namespace EltaVex.QuickQuote.QQDraw
    <System.Runtime.InteropServices.Guid("34754350-FC91-4D33-9C09-B6A348FCE891")> _
    <System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
    Public Class XmlDrawingInfoFactory
        Public Function CreateDrawingInfo(ByVal xmlString As String) As Global.EltaVex.QuickQuote.QQDraw.DrawingInfo
            Return Global.XmlDrawingInfo.XmlDrawingInfo.CreateDrawingInfo(xmlString)
        End Function
    End Class
End Namespace
