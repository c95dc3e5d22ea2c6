Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Zip archives: the quote export (.qqe) and the database backups.
''' </summary>
Public NotInheritable Class ZipFunctions

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Adds the files to the archive, each under its own file name; the archive is created when
    ''' it does not exist, and an entry of the same name is replaced.
    ''' </summary>
    Public Shared Sub AddFilesToZip(zipFilePath As String, filePaths As IEnumerable(Of String))
        Using archive As ZipArchive = ZipFile.Open(zipFilePath, If(File.Exists(zipFilePath), ZipArchiveMode.Update, ZipArchiveMode.Create))
            For Each filePath As String In filePaths
                Dim entryName As String = Path.GetFileName(filePath)
                Dim existing As ZipArchiveEntry = If(archive.Mode = ZipArchiveMode.Update, archive.GetEntry(entryName), Nothing)
                If existing IsNot Nothing Then existing.Delete()
                archive.CreateEntryFromFile(filePath, entryName)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Extracts every file of the archive into the folder (created when missing, files of the same
    ''' name overwritten) and returns the paths of the extracted files.
    ''' </summary>
    Public Shared Function UnzipFileToFolder(zipFilePath As String, folderPath As String) As List(Of String)
        Dim extracted As New List(Of String)
        Directory.CreateDirectory(folderPath)
        Using archive As ZipArchive = ZipFile.OpenRead(zipFilePath)
            For Each entry As ZipArchiveEntry In archive.Entries
                If String.IsNullOrEmpty(entry.Name) Then Continue For
                Dim target As String = Path.Combine(folderPath, entry.FullName.Replace("\"c, "/"c).Replace("/"c, Path.DirectorySeparatorChar))
                Directory.CreateDirectory(Path.GetDirectoryName(target))
                entry.ExtractToFile(target, True)
                extracted.Add(target)
            Next
        End Using
        Return extracted
    End Function

End Class
