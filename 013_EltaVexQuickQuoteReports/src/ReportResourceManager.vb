Imports System.Globalization
Imports System.IO
Imports System.Resources

''' <summary>
''' Fills the warranty and protection tables with the pictures of this part's resources whose
''' names begin with one of the given prefixes, in the order of the prefixes, then of the
''' names. Each picture is written to the temporary folder and its row points at that file.
''' </summary>
Public NotInheritable Class ReportResourceManager

    Private Sub New()
    End Sub

    Public Shared Sub GetImages(ByVal prefixes As List(Of String), ByVal table As ReportsDataset.tblWarrantyDataTable)
        Fill(prefixes, table)
    End Sub

    Public Shared Sub GetProtectImages(ByVal prefixes As List(Of String), ByVal table As DataTable)
        Fill(prefixes, table)
    End Sub

    Private Shared Sub Fill(ByVal prefixes As List(Of String), ByVal table As DataTable)
        If prefixes Is Nothing Then Return
        Dim resources As ResourceSet = My.Resources.ResourceManager.GetResourceSet(CultureInfo.CurrentUICulture, True, True)
        Dim images As New SortedDictionary(Of String, System.Drawing.Image)(StringComparer.OrdinalIgnoreCase)
        For Each entry As DictionaryEntry In resources
            If TypeOf entry.Value Is System.Drawing.Image Then images(CStr(entry.Key)) = DirectCast(entry.Value, System.Drawing.Image)
        Next

        Dim folder As String = MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder
        For Each prefix As String In prefixes
            For Each image In images
                If Not image.Key.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim imagePath As String = Path.Combine(folder, image.Key & ".png")
                image.Value.Save(imagePath, System.Drawing.Imaging.ImageFormat.Png)
                table.Rows.Add(image.Key, "image/png", New Uri(imagePath).AbsoluteUri)
            Next
        Next
    End Sub

End Class
