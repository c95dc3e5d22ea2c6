' Converts between .NET Image or Icon objects and OLE StdPicture objects; the class inherits
' AxHost so its shared functions can call AxHost's protected shared conversion helpers.
Imports System.Drawing
Imports System.Windows.Forms

Public NotInheritable Class ImageConverter
    Inherits AxHost

    'cnstr
    Protected Sub New()
        MyBase.New("3AFF760D-9937-4f65-95B7-258AB7CB4E78")
    End Sub

    Public Shared Function ImageToIPicture(Image As Image) As stdole.StdPicture
        Return DirectCast(AxHost.GetIPictureFromPicture(Image), stdole.StdPicture)
    End Function

    Public Shared Function IPictureToImage(Image As stdole.StdPicture) As Image
        Return AxHost.GetPictureFromIPicture(Image)
    End Function

    Public Shared Function IPictureToIcon(image As stdole.StdPicture) As Icon
        ' The picture's OLE handle is wrapped as a native pointer so Icon.FromHandle can build an
        ' icon from it.
        Dim ip As New IntPtr(image.Handle)
        Return Icon.FromHandle(ip)
    End Function
End Class
