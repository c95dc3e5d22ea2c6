Public Module FileFunctions

    Private Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer
    Friend Declare Function SHGetFolderPath Lib "shfolder.dll" Alias "SHGetFolderPathA" (ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByVal hToken As Integer, ByVal dwFlags As Integer, ByVal pszPath As String) As Integer

    ''' <summary>
    ''' Indicates if a file exists and is writable.
    ''' </summary>
    ''' <param name="path">The file to check.</param>
    ''' <returns>Returns True if the file exists and is writable, False otherwise.</returns>
    Public Function IsFileWritable(ByVal path As String) As Boolean

        On Error GoTo errHandler

        ' Starts False, so the result stays False unless every check completes.
        IsFileWritable = False
        If IO.File.Exists(path) Then
            Dim fa As IO.FileAttributes = IO.File.GetAttributes(path)
            ' Only the read-only attribute is tested; permissions and locks held by other
            ' processes are not.
            If (fa And IO.FileAttributes.ReadOnly) <> IO.FileAttributes.ReadOnly Then
                IsFileWritable = True
            End If
        End If

        Exit Function

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileFunctions.IsFileWritable(path)", path, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Indicates if two paths refer to the same path.
    ''' </summary>
    ''' <param name="path1">The first path.</param>
    ''' <param name="path2">The second path.</param>
    ''' <returns>Returns True if path1 and path2 refer to the same file or path (ignoring case), False otherwise.</returns>
    Public Function IsPathSamePath(ByVal path1 As String, ByVal path2 As String) As Boolean

        On Error GoTo errHandler

        Dim sp1 As String
        Dim sp2 As String

        ' Windows MAX_PATH, used as the buffer size for GetShortPathName.
        Const MAX_BUFFER As Integer = 260

        IsPathSamePath = False

        'trim trailing backslashes
        If path1.EndsWith("\") Then
            ' Trailing separators are removed so "C:\Data\" and "C:\Data" compare alike.
            path1 = path1.TrimEnd("\"c)
        End If
        If path2.EndsWith("\") Then
            path2 = path2.TrimEnd("\"c)
        End If

        'convert to short name
        sp1 = Space(MAX_BUFFER)
        ' A zero return, for example for a path that does not exist, leaves the result False.
        ' Comparing short forms lets a long name and its 8.3 alias match.
        If GetShortPathName(path1, sp1, Len(sp1)) Then
            sp2 = New String(" "c, MAX_BUFFER)
            If GetShortPathName(path2, sp2, Len(sp2)) Then
                ' vbTextCompare makes the comparison ignore case.
                IsPathSamePath = (StrComp(sp1, sp2, vbTextCompare) = 0)
            End If
        End If

        Exit Function

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileFunctions.IsPathSamePath(path1,path2)", New Object() {path1, path2}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


    ''' <summary>
    ''' Used to identify if a drive or object is Removeable, Local, CD/DVD drive, etc.
    ''' </summary>
    Private Enum EDriveType
        ''' <summary>
        ''' The values are the codes returned by GetDriveType.
        ''' </summary>
        DRIVE_UNKNOWN = 0
        DRIVE_NO_ROOT_DIR = 1
        DRIVE_REMOVABLE = 2
        DRIVE_FIXED = 3
        DRIVE_REMOTE = 4
        DRIVE_CDROM = 5
        DRIVE_RAMDISK = 6
    End Enum


    ''' <summary>
    ''' Indicates if a file/path is located remote.
    ''' </summary>
    ''' <param name="path">The path to check.</param>
    ''' <returns>Returns True if the path is remote, False otherwise.</returns>
    ''' <remarks>Works for both UNC and mapped drives.</remarks>
    Public Function IsPathNetPath(ByVal path As String) As Boolean

        ' Upper-casing lets a lower-case drive letter match the [A-Z] pattern. Left(path, 3) gives
        ' a root such as "C:\" for GetDriveType, which reports mapped drives as DRIVE_REMOTE.
        ' Relative paths return False.
        On Error GoTo errHandler

        'if is UNC then
        If path Like "\\*" Then
            ' A leading double backslash marks a UNC path, which is treated as remote without a
            ' drive lookup.
            Return True
        End If

        'if path matches a [A-Z]:\* pattern
        If path.ToUpper() Like "[A-Z]:\*" Then

            'check to see if Remote
            If GetDriveType(Left(path, 3)) = EDriveType.DRIVE_REMOTE Then Return True
        End If

        'otherwise
        Return False

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileFunctions.IsPathNetPath(path)", path, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Declare Function GetDriveType Lib "kernel32.dll" Alias "GetDriveTypeA" (ByVal lpRootPathName As String) As EDriveType

    ''' <summary>
    ''' Tries to obtain full path from given input path.
    ''' </summary>
    ''' <param name="inputPath">The path to check.</param>
    ''' <param name="outputPath">On success, contains full path; otherwise, an empty string.</param>
    ''' <returns>Returns True if a full path could be found, False otherwise.</returns>
    Public Function TryGetFullPath(ByVal inputPath As String, ByRef outputPath As String) As Boolean

        On Error GoTo errHandler
        ' Cleared first so a failed or skipped lookup never leaves an earlier value in the
        ' caller's variable.
        outputPath = Nothing
        ' Null or empty input returns False without calling GetFullPath, which throws on such
        ' input.
        If Not String.IsNullOrEmpty(inputPath) Then outputPath = IO.Path.GetFullPath(inputPath)
        Return Not String.IsNullOrEmpty(outputPath)

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FileFunctions.TryGetFullPath(inputPath,outputPath)", New Object() {inputPath, outputPath}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Attempts to delete a file.
    ''' </summary>
    ''' <param name="path">The file to delete.</param>
    ''' <returns>Returns True on success, False if file doesn't exist or on error.</returns>
    Function TryFileDelete(ByVal path As String) As Boolean
        ' A missing file returns False here, because File.Delete does not throw when the file is
        ' absent.
        If IO.File.Exists(path) = False Then Return False
        Try
            IO.File.Delete(path)
        Catch ex As IO.IOException
            Return False
        Catch exx As Exception
            Throw
        End Try
        Return True
    End Function

End Module
