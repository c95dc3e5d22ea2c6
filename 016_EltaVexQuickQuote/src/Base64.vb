''' <summary>
''' Wraps the framework's Base64 conversion so that null input raises ArgumentNullException instead
''' of passing through. Every text overload turns strings into bytes, and bytes back into strings,
''' through ASCIIEncoding in StringToByteArray and ByteArrayToString, so only ASCII text round-trips
''' as written; other characters become '?'. The Object overload encodes byte arrays as they are and
''' passes anything else through CStr first. FileToBase64 reads the file as text, so it goes through
''' the same ASCII step, and it returns an empty string when the file does not exist.
''' </summary>
Public Module Base64

    ' Encode
    Public Function ToBase64(data As Byte()) As String
        If data Is Nothing Then Throw New ArgumentNullException("data")
        Return Convert.ToBase64String(data)
    End Function

    Public Function ToBase64(data As String) As String
        If data Is Nothing Then Throw New ArgumentNullException("data")
        Return Convert.ToBase64String(StringToByteArray(data))
    End Function

    Public Function ToBase64(data As Object) As String
        If data Is Nothing Then Throw New ArgumentNullException("data")
        If TypeOf data Is Byte() Then
            Return Convert.ToBase64String(DirectCast(data, Byte()))
        Else
            Return Convert.ToBase64String(StringToByteArray(CStr(data)))
        End If
    End Function

    ' Decode
    Public Function FromBase64ToString(base64 As String) As String
        If base64 Is Nothing Then Throw New ArgumentNullException("base64")
        Return ByteArrayToString(Convert.FromBase64String(base64))
    End Function

    Public Function FromBase64ToByteArray(base64 As String) As Byte()
        If base64 Is Nothing Then Throw New ArgumentNullException("base64")
        Return Convert.FromBase64String(base64)
    End Function

    ' read file and encode
    Public Function FileToBase64(isFilePath As String) As String

        If System.IO.File.Exists(isFilePath) Then
            Dim sData As String = My.Computer.FileSystem.ReadAllText(isFilePath)
            Return (ToBase64(StringToByteArray(sData)))
        Else
            Return String.Empty
        End If

    End Function

    Public Function StringToByteArray(data As String) As Byte()
        Dim e As System.Text.ASCIIEncoding
        Dim AsciiBytes As Byte()
        e = New System.Text.ASCIIEncoding()
        AsciiBytes = e.GetBytes(data)
        e = Nothing
        Return AsciiBytes
    End Function

    Public Function ByteArrayToString(data As Byte()) As String
        Dim sData As String
        Dim e As System.Text.ASCIIEncoding
        e = New System.Text.ASCIIEncoding()
        sData = e.GetString(data)
        e = Nothing
        Return sData
    End Function

End Module
