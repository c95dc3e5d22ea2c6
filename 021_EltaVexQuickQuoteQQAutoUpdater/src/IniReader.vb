' Reads INI files through the Win32 ANSI profile functions. ReadIniString retries with a larger
' buffer until the value fits, and GetINISectionNames splits the API's null-separated output into
' a list.
Imports System.Text

Public Class IniReader
  Private Declare Ansi Function GetPrivateProfileSectionNames Lib "kernel32.dll" Alias "GetPrivateProfileSectionNamesA" (ByVal lpReturnedString As Byte(), ByVal nSize As Integer, ByVal lpFileName As String) As Integer

  Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal sSectionName As String, ByVal sKeyName As String, ByVal sDefault As String, ByVal sReturnedString As String, ByVal lSize As Integer, ByVal sFileName As String) As Integer

  Public Const SEC_SIZE As Integer = 8000

  Public Shared Function ReadIniString(ByVal sectionName As String, ByVal keyName As String, ByVal defaultValue As String, ByVal iniFilePath As String) As String

    Dim res As String

    Try

      If String.IsNullOrEmpty(iniFilePath) Then
        Return defaultValue
      End If

      Dim nSize As Integer = 256

      Dim lenResult As Integer

      Dim filler As String

      Dim minLength As Integer

      ' The buffer starts at 256 characters and quadruples on each retry. For example, a return of
      ' 255 in a 256 buffer means the value was cut off, so it retries with 1024.
      Do

        filler = New String(" "c, nSize)

        ' With a section or key missing, the API returns a double-null-terminated list, so
        ' truncation shows as nSize - 2.
        If String.IsNullOrEmpty(sectionName) OrElse String.IsNullOrEmpty(keyName) Then

          minLength = nSize - 2

        Else

          minLength = nSize - 1

        End If

        lenResult = GetPrivateProfileString(sectionName, keyName, defaultValue, filler, nSize, iniFilePath)

        If lenResult >= minLength Then nSize = 4 * nSize Else Exit Do

      Loop

      res = Left(filler, lenResult)

    Catch ex As Exception

      ' Any failure returns the default value.
      Return defaultValue

    End Try

    Return res

  End Function

  Public Shared Function GetINISectionNames(ByVal sIniFile As String) As ArrayList

    Dim sSections() As String

    Dim INISections As Byte()

    ReDim INISections(SEC_SIZE)

    Dim iSectionsLen As Integer = GetPrivateProfileSectionNames(INISections, SEC_SIZE, sIniFile)

    Dim sSectionNames As String = System.Text.Encoding.Default.GetString(INISections)

    ' Trailing zero bytes are trimmed before splitting. With no sections, the list holds one empty
    ' string.
    sSections = sSectionNames.Trim(New Char() {Chr(0)}).Split(New Char() {Chr(0)})

    Return New ArrayList(sSections)

  End Function
End Class
