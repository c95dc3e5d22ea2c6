Imports System.IO
Imports EltaVex.QuickQuote.HuntERR31

''' <summary>
''' Windows API INI File Functions
''' </summary>
Public NotInheritable Class IniFunctions

    ''' <summary>
    ''' The "A" entry points marshal strings as ANSI. A Declare with ByVal String lets the API write
    ''' into the passed string and hands the text back, so callers pre-size each buffer with spaces.
    ''' </summary>
    Private Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" ( _
                                                            ByVal sSectionName As String, _
                                                            ByVal sReturnedString As String, _
                                                            ByVal lSize As Integer, _
                                                            ByVal sFileName As String) As Integer

    ''' <summary>
    ''' With keyName Nothing the API returns every key name in the section, each ending in a null
    ''' char. A value too long for the buffer is cut short, and the count comes back as lSize - 1,
    ''' or lSize - 2 when a name is Nothing.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" ( _
                                                            ByVal sSectionName As String, _
                                                            ByVal sKeyName As String, _
                                                            ByVal sDefault As String, _
                                                            ByVal sReturnedString As String, _
                                                            ByVal lSize As Integer, _
                                                            ByVal sFileName As String) As Integer

    ''' <summary>
    ''' Returns lDefault when the key or the file is missing; otherwise the entry is read as an
    ''' integer.
    ''' </summary>
    Private Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" ( _
                                                            ByVal sSectionName As String, _
                                                            ByVal sKeyName As String, _
                                                            ByVal lDefault As Integer, _
                                                            ByVal sFileName As String) As Integer

    ''' <summary>
    ''' Passing keyName Nothing deletes the whole section; passing sString Nothing deletes the key.
    ''' </summary>
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" ( _
                                                            ByVal sSectionName As String, _
                                                            ByVal sKeyName As String, _
                                                            ByVal sString As String, _
                                                            ByVal sFileName As String) As Integer

    ''' <summary>
    ''' Protected constructor to prevent direct instantiation of this sealed class
    ''' </summary>
    Protected Sub New()
        MyBase.New()

    End Sub


    ''' <summary>
    ''' CInt(True) is -1, so a True default reaches the API as -1 and still compares non-zero. An
    ''' entry of "2" reads True and "0" reads False.
    ''' </summary>
    Public Shared Function ReadIniFlag( _
            ByVal sectionName As String, _
            ByVal keyName As String, _
            ByVal defaultValue As Boolean, _
            ByVal iniFilePath As String) As Boolean
        '*******************************************************************************
        '   PURPOSE: Read values from a private INI file
        '*******************************************************************************

        If Not File.Exists(iniFilePath) Then
            '   No Ini File Exists, simply return the Default Value
            Return (defaultValue)
        Else
            '   Read the requested entry
            '   Any Non-Zero integer value should be "True."
            '   The Default Value is passed to the API so that a missing entry
            '   still yields a valid Boolean value.
            Return (GetPrivateProfileInt(sectionName, keyName, CInt(defaultValue), iniFilePath) <> 0)
        End If

    End Function

    ''' <summary>
    ''' Return a numeric value from the INI file
    ''' </summary>
    ''' <param name="iniFilePath">Full PATH to the INI file.</param>
    ''' <returns>Integer from the INI file, or the default value.</returns>
    ''' <remarks>The INI file value is expected to be an integer value</remarks>
    Public Shared Function ReadIniNumber( _
            ByVal sectionName As String, _
            ByVal keyName As String, _
            ByVal defaultValue As Integer, _
            ByVal iniFilePath As String) As Integer


        ' Only an empty path short-cuts here. A path to a missing file still reaches the API,
        ' which then hands back the default.
        If String.IsNullOrEmpty(iniFilePath) Then
            '   No Ini File Exists, simply return the Default Value
            Return defaultValue

        Else
            '   Read the requested entry
            Return (GetPrivateProfileInt(sectionName, keyName, defaultValue, iniFilePath))

        End If

    End Function

    ''' <summary>
    ''' Return string array of all entries in a section.
    ''' </summary>
    ''' <param name="sectionName">The name of the profile (INI) SECTION.</param>
    ''' <param name="iniFilePath">the full "PATH" to the INI file</param>
    ''' <remarks>
    ''' Returns String Array of one or more elements containing complete
    ''' key=value pairs; as contained in the specified section
    ''' </remarks>
    Public Shared Function ReadIniSection( _
                    ByVal sectionName As String, _
                    ByVal iniFilePath As String) As String()

        ' Every failure jumps to the handler, which returns Nothing. Callers must therefore expect
        ' Nothing as well as an empty array.
        On Error GoTo ReadIniSection_Err

        '   The SectionString Variable will be padded to the buffer size...
        '   Later the pertinent data will be "LEFT$'d to remove the excess spaces.
        Dim intASize As Integer
        Dim strSectionString As String

        Dim astrSectionStrings() As String


        If String.IsNullOrEmpty(iniFilePath) Then
            '   No Ini File Exists, simply return empty array
            Return New String() {}
        Else
            '   Begin reading ENTRY Values
            '   These API "Strings" are "Passed Into" the API calls...so they need
            '   to be initialized to the largest possible value.
            intASize = 32 * 256  '(max size for any section or this fuction...in bytes)
            ' 8192 characters is the only attempt. There is no retry with a larger buffer as in
            ' ReadIniString, so a bigger section comes back cut short.
            strSectionString = Space(intASize)

            ' The count excludes the final null. For a section with a=1 and b=2, the buffer holds
            ' "a=1", null, "b=2", null, and the count is 8.
            intASize = GetPrivateProfileSection(sectionName, strSectionString, intASize, iniFilePath)

            '   Trim out everything after the section size
            '   leaving only the section data
            strSectionString = Left$(strSectionString, intASize)

            '   Delimit the data from chr(0) and load into an ARRAY
            astrSectionStrings = Split(strSectionString, vbNullChar)

            ' The kept text always ends in a null char, so Split yields one trailing empty
            ' element. "a=1|b=2|" gives three elements, trimmed to two. An empty section gives
            ' Split("") = one empty element, which becomes a zero-length array.
            If astrSectionStrings.Length = 1 Then
                '   The only delimited element is the "Null Zero-Length String"
                '   so we'll redim the array to 0...meaning, no sections found
                ReDim astrSectionStrings(-1)

            ElseIf astrSectionStrings.Length > 1 Then
                '   Drop the last "Element" of the array
                '   Will always be the "FINAL Null zero-length string"
                ReDim Preserve astrSectionStrings(astrSectionStrings.Length - 2)

            Else
                '   This condition seems impossible, but just in case...
                '   Do not REDIM the array...leave as is

            End If


            Return (astrSectionStrings)

        End If


    ' When ErrMustStop is set, the assert breaks into the debugger and Resume retries the failing
    ' statement. Otherwise the error is logged with the arguments and Nothing is returned.
    ReadIniSection_Err:
        '   Halt Program - Does not Trap Errors inside .dll
        If HuntERR31.ErrMustStop Then Debug.Assert(False) : Resume
        Call HuntERR31.ErrorIn("IniFunctions.ReadIniSection(sectionName,iniFilePath)", New Object() {sectionName, iniFilePath}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Return Nothing

    End Function

    ''' <summary>
    ''' Return string array of all keys in a section.
    ''' </summary>
    ''' <param name="sectionName">The name of the profile (INI) SECTION.</param>
    ''' <param name="iniFilePath">the full "PATH" to the INI file</param>
    ''' <returns>String array of the key names in the given section</returns>
    Public Shared Function ReadIniSectionKeys( _
                    ByVal sectionName As String, _
                    ByVal iniFilePath As String) As String()
        On Error GoTo ReadIniSection_Err

        Dim keysString As String
        Dim keys() As String

        ' A Nothing key name asks the API for the list of key names, joined by null chars, each
        ' ending in a null. For example "a", null, "b", null splits to {"a","b",""}, and the last
        ' element is dropped below.
        keysString = ReadIniString(sectionName, Nothing, Nothing, iniFilePath)
        ' ReadIniString gives Nothing for an empty path (it returns the Nothing default) or after
        ' its own error. Both cases yield an empty array here.
        If keysString IsNot Nothing Then
            keys = Split(keysString, vbNullChar)

            If keys.Length = 1 Then
                '   The only delimited element is the "Null Zero-Length String"
                '   so we'll redim the array to 0...meaning, no sections found
                ReDim keys(-1)

            ElseIf keys.Length > 1 Then
                '   Drop the last "Element" of the array
                '   Will always be the "FINAL Null zero-length string"
                ReDim Preserve keys(keys.Length - 2)

            Else
                '   This condition seems impossible, but just in case...
                '   Do not REDIM the array...leave as is

            End If

        Else
            keys = New String() {}

        End If

        Return keys


ReadIniSection_Err:
        '   Halt Program - Does not Trap Errors inside .dll
        If HuntERR31.ErrMustStop Then Debug.Assert(False) : Resume
        Call HuntERR31.ErrorIn("IniFunctions.ReadIniSection(sectionName,iniFilePath)", New Object() {sectionName, iniFilePath}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        Return Nothing

    End Function

    ''' <summary>
    ''' Return a GUID from the INI file
    ''' </summary>
    ''' <returns>GUID from the INI file, or the default value.</returns>
    ''' <remarks>The INI file value is expected to be formatted as the GUID String</remarks>
    Public Shared Function ReadIniGuid( _
            ByVal sectionName As String, _
            ByVal keyName As String, _
            ByVal defaultValue As System.Guid, _
            ByVal iniFilePath As String) As System.Guid

        On Error GoTo ReadIniGuid_Err

        Dim guidString As String

        ' String.Empty as the default makes a missing key come back empty, which selects
        ' defaultValue below.
        guidString = ReadIniString(sectionName, keyName, String.Empty, iniFilePath)

        If String.IsNullOrEmpty(guidString) Then
            Return defaultValue

        Else
            ' Text that is not a valid GUID makes New Guid throw, which sends control to the
            ' handler.
            Return New Guid(guidString)

        End If


ReadIniGuid_Err:
        '   Halt Program - Does not Trap Errors inside .dll
        If HuntERR31.ErrMustStop Then Debug.Assert(False) : Resume
        Call HuntERR31.ErrorIn("IniFunctions.ReadIniGuid(sectionName,keyName,defaultValue,iniFilePath)", New Object() {sectionName, keyName, defaultValue, iniFilePath}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

        ' A malformed entry yields the caller's defaultValue.
        Return defaultValue
    End Function

    ''' <summary>
    ''' Return String Value from a given SECTION & KEY within the specified INI file
    ''' </summary>
    ''' <returns>
    ''' If Section or Key is not found, return the DEFAULT String as given in call.
    ''' </returns>
    Public Shared Function ReadIniString( _
            ByVal sectionName As String, _
            ByVal keyName As String, _
            ByVal defaultValue As String, _
            ByVal iniFilePath As String) As String

        On Error GoTo ReadIniString_Err

        '   The KeyString variable will be padded to the buffer size...
        '   Later the pertinent data will be "LEFT$'d to remove the excess spaces.
        Dim intASize As Integer
        Dim strKeyString As String

        ' The starting buffer is 256 characters. It grows fourfold each pass until the value fits.
        Dim intDefaultBlockSize As Integer = 256


        If String.IsNullOrEmpty(iniFilePath) Then
            '   No Initialization File Exists, simply return the Default String
            Return defaultValue

        Else
            '   Read the current entry's value
            '   Begin reading ENTRY Values
            '   These API strings are "Passed Into" the API calls...so they need
            '   to be initialized to the largest possible value.
            Do
                strKeyString = New String(Chr(32), intDefaultBlockSize)
                intASize = GetPrivateProfileString(sectionName, keyName, defaultValue, strKeyString, intDefaultBlockSize, iniFilePath)

                ' A count below size - 2 proves nothing was cut off, for a value or a key-name list.
                ' For example, a 300-character value in a 256 buffer returns 255, so the loop
                ' retries at 1024; that call returns 300, and those 300 characters are kept.
                If intASize < intDefaultBlockSize - 2 Then
                    '   All of the value was returned with room to spare
                    '   Trim out everything Greater Than the value limit
                    '   Which leaves only the data desired
                    '   and break out of the size-search loop
                    Return (Left$(strKeyString, intASize))

                Else
                    '   More than "Default" number of chars available...try a bigger string.
                    '   4X the current value of bytes represents the next reasonable
                    '   choice for a 'bigger string' value
                    '   If 256 was the first default, then the next tries will be:
                    '       1024, 4096, 16384, 65536, ...
                    intDefaultBlockSize = intDefaultBlockSize * 4

                End If

            Loop While True  'Exits inside loop

        End If


    ' The handler has no Return, so after a logged error the function yields Nothing.
    ReadIniString_Err:
        '   Halt Program - Does not Trap Errors inside .dll
        If HuntERR31.ErrMustStop Then Debug.Assert(False) : Resume
        Call HuntERR31.ErrorIn("IniFunctions.ReadIniString(sectionName,keyName,defaultValue,iniFilePath)", New Object() {sectionName, keyName, defaultValue, iniFilePath}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Write a string to the INI/Profile File
    ''' </summary>
    ''' <returns>
    ''' Nonzero on success; 0 if the entry cannot be written to
    ''' (e.g. path to ini file in invalid, read-only, etc.)
    ''' </returns>
    Public Shared Function WriteIniString( _
            ByVal sectionName As String, _
            ByVal keyName As String, _
            ByVal value As String, _
            ByVal iniFilePath As String) As Integer

        ' Nonzero means the entry was written. Nothing as keyName or value deletes rather than
        ' writes.
        Return WritePrivateProfileString(sectionName, keyName, value, iniFilePath)  'Write Entry to Ini File

    End Function

End Class
