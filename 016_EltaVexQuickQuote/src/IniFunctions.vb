' Reads and writes INI-style settings files through the ANSI kernel32 profile functions, wrapping
' them as typed readers for flags, integers, doubles, GUIDs, strings, whole sections and key
' lists, plus writers that can also delete keys or sections. ReadIniString is the hub: the double
' and GUID readers parse its result, and its key-list branch is built from ReadIniSection's
' entries, which ReadIniSectionKeys then splits. Several readers fall back to the caller's default
' when no file path is given, and the ones using On Error route failures to the HuntERR31
' handlers. The license-data reader bypasses the API and scans the file's lines itself.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices

Public NotInheritable Class IniFunctions
    Protected Sub New()

    End Sub
    ''' <summary>
    ''' Output buffers are passed as ByVal Strings that the API fills, so each caller pre-sizes the
    ''' string and then cuts it to the returned length.
    ''' </summary>
    Private Declare Ansi Function GetPrivateProfileSection _
        Lib "kernel32" Alias "GetPrivateProfileSectionA" _
        (ByVal sectionName As String,
        ByVal returnedString As String,
        ByVal size As Integer,
        ByVal fileName As String) As Integer

    Private Declare Ansi Function GetPrivateProfileString _
        Lib "kernel32" Alias "GetPrivateProfileStringA" _
        (ByVal sectionName As String,
        ByVal keyName As String,
        ByVal defaultValue As String,
        ByVal returnedString As String,
        ByVal size As Integer,
        ByVal fileName As String) As Integer

    Private Declare Ansi Function GetPrivateProfileInt _
        Lib "kernel32" Alias "GetPrivateProfileIntA" _
        (ByVal sectionName As String,
        ByVal keyName As String,
        ByVal defaultValue As Integer,
        ByVal sFileName As String) As Integer

    Private Declare Ansi Function WritePrivateProfileString _
        Lib "kernel32" Alias "WritePrivateProfileStringA" _
        (ByVal sectionName As String,
        ByVal keyName As String,
        ByVal stringToWrite As String,
        ByVal fileName As String) As Integer

    ' Mono cannot hand Nothing to the API through a ByVal String of a Declare: this form of the
    ' same call deletes a key, with IntPtr.Zero as its value.
    Private Declare Ansi Function DeletePrivateProfileKey Lib "kernel32" Alias "WritePrivateProfileStringA" _
        (ByVal sectionName As String, ByVal keyName As String, ByVal noValue As IntPtr, ByVal fileName As String) As Integer
    ' ... and this one a whole section, with IntPtr.Zero as its key and value.
    Private Declare Ansi Function DeletePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileStringA" _
        (ByVal sectionName As String, ByVal noKey As IntPtr, ByVal noValue As IntPtr, ByVal fileName As String) As Integer

    ''' <summary>
    ''' A missing file returns the default before any API call.
    ''' </summary>
    Public Shared Function ReadIniFlag(ByVal sectionName As String, ByVal keyName As String,
    ByVal defaultValue As Boolean, ByVal iniFilePath As String) As Boolean
        If Not File.Exists(iniFilePath) Then Return defaultValue
        ' GetPrivateProfileInt parses the key as an integer and CBool maps 0 to False and any
        ' other value to True; CInt(True) is -1, so an absent key with a True default gives -1 and
        ' thus True.
        Return CBool(GetPrivateProfileInt(sectionName,
            keyName, CInt(defaultValue), iniFilePath))
    End Function

    Public Shared Function ReadIniNumber(ByVal sectionName As String, ByVal keyName As String,
    ByVal defaultValue As Integer, ByVal iniFilePath As String) As Integer
        ' Only a Nothing or empty path falls back here; any other path goes to the API, which
        ' itself returns defaultValue for an absent key.
        If String.IsNullOrEmpty(iniFilePath) Then
            Return defaultValue
        Else
            Return GetPrivateProfileInt(sectionName, keyName,
                defaultValue, iniFilePath)
        End If
    End Function

    Public Shared Function ReadIniDouble(ByVal sectionName As String, ByVal keyName As String,
        ByVal defaultValue As Double, ByVal iniFilePath As String) As Double
        ' Passing String.Empty as the default makes an absent key and an empty value both end in
        ' defaultValue.
        Dim value As String = ReadIniString(sectionName, keyName, String.Empty, iniFilePath)
        If String.IsNullOrEmpty(value) Then Return defaultValue
        Dim result As Double = 0.0
        ' Cultures are tried in order and the first successful parse wins, so text the standard
        ' culture accepts is never reread by the French ones; text that none accepts returns
        ' defaultValue.
        If Double.TryParse(value, NumberStyles.Any, ConversionFunctions.StandardCultureInfo, result) Then
            Return result
        ElseIf Double.TryParse(value, NumberStyles.Any, ConversionFunctions.FrenchCanadianCultureInfo, result) Then
            Return result
        ElseIf Double.TryParse(value, NumberStyles.Any, ConversionFunctions.FrenchFranceCultureInfo, result) Then
            Return result
        End If
        Return defaultValue
    End Function
    Public Shared Function ReadIniSection(ByVal sectionName As String, ByVal iniFilePath As String) As String()
        On Error GoTo errHandler
        Dim sections As String()
        Dim valueLength As Integer = 0
        Dim value As String = String.Empty
        Dim retVal As String() = Nothing

        If String.IsNullOrEmpty(iniFilePath) Then Return New String() {}

        ' A fixed 8192-character buffer: a larger section is cut off by the API rather than
        ' retried with a bigger buffer.
        valueLength = 8192
        value = Space(valueLength)
        ' The API fills the buffer as "k1=v1\0k2=v2\0\0" and returns the count without the final
        ' null, so Left keeps "k1=v1\0k2=v2\0" and Split yields "k1=v1", "k2=v2" and a trailing
        ' empty string that the ReDim Preserve drops.
        valueLength = GetPrivateProfileSection(sectionName, value, valueLength, iniFilePath)
        value = Left(value, valueLength)
        retVal = Split(value, Chr(0))
        ' An empty or absent section returns 0, Left gives "", and Split gives one empty element,
        ' which becomes an empty array.
        If retVal.Length = 1 Then
            ReDim retVal(-1)
        ElseIf retVal.Length > 1 Then
            ReDim Preserve retVal(retVal.Length - 2)
        End If

        Return retVal

errHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised the error.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("IniFunctions.ReadIniSection(sectionName,iniFilePath)", New Object() {sectionName, iniFilePath}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        Return sections
    End Function
    Public Shared Function ReadIniSectionKeys(ByVal sectionName As String, ByVal iniFilePath As String) As String()
        On Error GoTo errHandler
        Dim retVal As String() = Nothing
        Dim enteredValue As String = String.Empty

        ' With a Nothing key this takes ReadIniString's section-entry branch, which returns names
        ' as "k1\0k2\0"; splitting and dropping the trailing empty element gives {"k1", "k2"}.
        enteredValue = ReadIniString(sectionName, Nothing, Nothing, iniFilePath)
        If enteredValue IsNot Nothing Then
            retVal = Split(enteredValue, Chr(0))
            If retVal.Length = 1 Then
                ReDim retVal(-1)
            ElseIf retVal.Length > 1 Then
                ReDim Preserve retVal(retVal.Length - 2)
            End If
        Else
            ' A Nothing result comes from a Nothing or empty path, since the default passed is
            ' Nothing, and gives an empty array.
            ReDim retVal(-1)
        End If

        Return retVal

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("IniFunctions.ReadIniSection(sectionName,iniFilePath)", New Object() {sectionName, iniFilePath}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Public Shared Function ReadIniGuid(ByVal sectionName As String, ByVal keyName As String, ByVal defaultValue As Guid, ByVal iniFilePath As String) As Guid
        On Error GoTo errHandler
        Dim value As String = ReadIniString(sectionName, keyName, String.Empty, iniFilePath)
        If String.IsNullOrEmpty(value) Then Return defaultValue
        ' New Guid throws on text that is not a GUID, sending control to errHandler; if that does
        ' not resume, the function ends with no Return and so yields Guid.Empty.
        Dim result As Guid = New Guid(value)
        Return result
errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("IniFunctions.ReadIniGuid(sectionName,keyName,defaultValue,iniFilePath)", New Object() {sectionName, keyName, defaultValue, iniFilePath}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    Public Shared Function ReadIniString(ByVal sectionName As String, ByVal keyName As String, ByVal defaultValue As String, ByVal iniFilePath As String) As String
        On Error GoTo errHandler
        If String.IsNullOrEmpty(iniFilePath) Then Return defaultValue
        ' Mono cannot hand Nothing to the API through a ByVal String of a Declare, so the key names
        ' of a section are taken from its entries, in the API's null-separated form.
        If keyName Is Nothing AndAlso sectionName IsNot Nothing Then
            ' Each "key=value" entry is split at its first '=' and only the part before it is
            ' kept, so an entry with no '=' contributes its whole text.
            Return String.Concat(ReadIniSection(sectionName, iniFilePath).Select(Function(entry) Split(entry, "=")(0) & vbNullChar))
        End If
        Dim ret As Integer = 0
        Dim value As String = String.Empty
        ' The buffer starts at 256 characters and grows fourfold (256, 1024, 4096 and so on) until
        ' the value fits.
        Dim length As Integer = 256
        Dim expectedLen As Integer = 0
        Do
            value = New String(" "c, length)
            ' On truncation the API returns size minus 1, or size minus 2 when a Nothing or empty
            ' section or key asks for a null-separated list; a return below that limit proves the
            ' whole value fit.
            If String.IsNullOrEmpty(sectionName) OrElse String.IsNullOrEmpty(keyName) Then
                expectedLen = length - 2
            Else
                expectedLen = length - 1
            End If

            ret = GetPrivateProfileString(sectionName, keyName, If(defaultValue, String.Empty), value, length, iniFilePath)
            If ret < expectedLen Then
                Exit Do
            End If

            length *= 4
        Loop
        ' Trim removes the space padding after the terminator and Left cuts at the returned count,
        ' so a value "abc" gives ret 3 and returns "abc".
        Return Left(value.Trim(), ret)
errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("IniFunctions.ReadIniString(sectionName,keyName,defaultValue,iniFilePath)", New Object() {sectionName, keyName, defaultValue, iniFilePath}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Shared Function ReadIniLicenseData(ByVal defaultValue As String, ByVal iniFilePath As String) As String
        On Error GoTo errHandler

        If String.IsNullOrEmpty(iniFilePath) Then Return defaultValue
        Dim value As String = defaultValue
        Dim sr As New StreamReader(iniFilePath)

        Dim currentLine As String = String.Empty
        ' Lines are read in order and the first one starting with "LicenseData", in any section
        ' and case-sensitively, is taken; Replace removes every "LicenseData=" in it, leaving the
        ' rest as the value.
        While sr.Peek() <> -1
            currentLine = sr.ReadLine()
            If currentLine.StartsWith("LicenseData") Then
                value = Replace(currentLine, "LicenseData=", String.Empty)
                Exit While
            End If
        End While
        sr.Close()

        ' The value is trimmed whether it was found or is the default; a Nothing default that is
        ' never replaced reaches Trim and goes to errHandler.
        Return value.Trim()

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("IniFunctions.ReadIniLicenseData(defaultValue,iniFilePath)", New Object() {defaultValue, iniFilePath}, 43, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Shared Function WriteIniString(ByVal sectionName As String, ByVal keyName As String, ByVal value As String, ByVal iniFilePath As String) As Integer
        ' Order of checks matters: a Nothing key deletes the whole section even if a value is
        ' given, and only with a key present does a Nothing value delete just that key. The API's
        ' result is returned, nonzero on success.
        If keyName Is Nothing Then Return DeletePrivateProfileSection(sectionName, IntPtr.Zero, IntPtr.Zero, iniFilePath)
        If value Is Nothing Then Return DeletePrivateProfileKey(sectionName, keyName, IntPtr.Zero, iniFilePath)
        Return WritePrivateProfileString(sectionName, keyName, value, iniFilePath)
    End Function

    Public Shared Function WriteIniLicenseData(ByVal sectionName As String, ByVal keyName As String, ByVal value As String, ByVal iniFilePath As String) As Integer
        If value IsNot Nothing Then
            ' The stored value is trimmed, as ReadIniLicenseData also trims what it returns.
            value = value.Trim()
        End If

        ' The key is deleted before the new value is written. Only the second call's result is
        ' returned, so a failed delete goes unreported; a Nothing value deletes the key twice.
        DeletePrivateProfileKey(sectionName, keyName, IntPtr.Zero, iniFilePath)

        If value Is Nothing Then Return DeletePrivateProfileKey(sectionName, keyName, IntPtr.Zero, iniFilePath)
        Return WritePrivateProfileString(sectionName, keyName, value, iniFilePath)
    End Function
End Class
