#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Text

Imports NLog

#End Region

Partial Public NotInheritable Class FtpFunctions

  ''' <summary>
  ''' Shared by all methods: FileExists logs misses at Debug level and RenameFile logs failures as
  ''' errors.
  ''' </summary>
  Private Shared m_logger As Logger = NLog.LogManager.GetCurrentClassLogger()

  ' Use SHA-1 thumbprint/hashes or SHA-256 thumbprint/hashes.

  Private Shared ReadOnly apiCertHash As Byte() = New Byte(19) {&H6D, &H8F, &HE0, &HED, &H44, &HAD, &HC2, &H50, &H66, &H17, &H12, &HEB, &HB7, &HC5, _
                                                                &HC7, &H5C, &H21, &H66, &H12, &H9D}

  Shared Sub New()

    ' Runs once, before the first use of any shared member. Assigning the global callback replaces
    ' any callback installed earlier elsewhere in the program, and a later assignment elsewhere
    ' would replace this one.
    System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate)

  End Sub

  Private Sub New()

    'Do not allow instances of this class to be created.

  End Sub

  ''' <summary>
  ''' Builds a request for one FTP command; callers must call GetResponse themselves (writing the
  ''' request stream first for uploads) and close the response. KeepAlive defaults to True so the
  ''' connection can be reused across calls; SendFile passes False.
  ''' </summary>
  Private Shared Function CreateFtpRequest(uri As String, _
                                           username As String, _
                                           password As String, _
                                           proxyServer As String, _
                                           requestMethod As String, _
                                           Optional keepAlive As Boolean = True) As FtpWebRequest

    Dim ftpRequest As FtpWebRequest = CType(WebRequest.Create(uri), FtpWebRequest)
    ftpRequest.Credentials = GetCredentials(username, password)
    ftpRequest.KeepAlive = keepAlive
    ftpRequest.Method = requestMethod

    ' An empty or missing proxyServer means a direct connection, the literal "%IE%" in any case
    ' means the system default proxy, and any other text is passed to WebProxy as its address.
    If String.IsNullOrEmpty(proxyServer) Then

      ftpRequest.Proxy = Nothing

    ElseIf String.Equals(proxyServer, "%IE%", StringComparison.OrdinalIgnoreCase) Then

      ftpRequest.Proxy = WebRequest.DefaultWebProxy

    Else

      ftpRequest.Proxy = New WebProxy(proxyServer)

    End If

    Return ftpRequest

  End Function

  ''' <summary>
  ''' Returns Nothing for an empty or missing username, so the request carries no credentials.
  ''' Otherwise one NetworkCredential is kept per (username, password) pair in a static dictionary
  ''' that lasts for the process and is never pruned, so a changed password adds a second entry
  ''' rather than replacing the first.
  ''' </summary>
  Private Shared Function GetCredentials(username As String, _
                                         password As String) As NetworkCredential

    ' Credentials are cached so that they can be reused
    ' between FTP requests, thereby increasing performance.

    Static cachedCreds As New Dictionary(Of KeyValuePair(Of String, String), NetworkCredential)()

    Dim creds As NetworkCredential = Nothing

    If Not String.IsNullOrEmpty(username) Then

      Dim key As New KeyValuePair(Of String, String)(username, password)

      If Not cachedCreds.TryGetValue(key, creds) Then

        creds = New NetworkCredential(username, password)
        cachedCreds(key) = creds

      End If

    End If

    Return creds

  End Function

  ''' <summary>
  ''' Asks the server for the size of the file: a file that has one exists. Any failure is logged
  ''' and reported as False, like RenameFile.
  ''' </summary>
  Public Shared Function FileExists(pathUri As String, _
                                    fileName As String, _
                                    username As String, _
                                    password As String, _
                                    proxyServer As String) As Boolean

    Dim response As WebResponse = Nothing

    ' Only a WebException becomes False, and that includes login or network failures, not just a
    ' missing file. Any other exception, such as a malformed URI rejected by WebRequest.Create,
    ' reaches the caller.
    Try

      ' The response is only closed, never read; the size the server reports is ignored.
      response = CreateFtpRequest(UriCombine(pathUri, fileName), username, password, proxyServer, WebRequestMethods.Ftp.GetFileSize).GetResponse()
      Return True

    Catch ex As WebException

      m_logger.Debug(String.Format("The file '{0}' was not found at '{1}': {2}", fileName, pathUri, ex.Message))
      Return False

    Finally

      If response IsNot Nothing Then

        response.Close()

      End If

    End Try

  End Function

  Public Shared Function CreatePathUriText(serverName As String, portNumber As Integer, remotePath As String) As String

    Dim ftpServerName As New System.Text.StringBuilder()
    ftpServerName.AppendFormat("ftp://{0}", serverName)
    If portNumber > 0 Then
      ftpServerName.AppendFormat(":{0}", portNumber)
    End If
    Return UriCombine(ftpServerName.ToString(), remotePath)

  End Function

  ''' <summary>
  ''' fileUri names the existing remote file and newFileName is sent as the rename target, so the
  ''' server decides how a bare name or a path is resolved. Every exception, not only WebException,
  ''' is logged and turned into False.
  ''' </summary>
  Public Shared Function RenameFile(fileUri As String, _
                                    newFileName As String, _
                                    username As String, _
                                    password As String, _
                                    proxyServer As String) As Boolean

    Dim response As WebResponse = Nothing
    Dim ftpRequest As FtpWebRequest = Nothing

    Try

      ftpRequest = CreateFtpRequest(fileUri, username, password, proxyServer, WebRequestMethods.Ftp.Rename)
      ftpRequest.RenameTo = newFileName

      response = ftpRequest.GetResponse()
      Return True

    Catch ex As Exception

      m_logger.ErrorException(String.Format("An error occurred while renaming the file specified by the URI '{0}' to '{1}'.", fileUri, newFileName), ex)
      Return False

    Finally

      If response IsNot Nothing Then

        response.Close()

      End If

    End Try

  End Function

  Public Shared Function RetrieveFile(fileName As String, _
                                      filePath As String, _
                                      serverName As String, _
                                      portNumber As Integer, _
                                      remotePath As String, _
                                      username As String, _
                                      password As String, _
                                      proxyServer As String) As Boolean
    Return RetrieveFile(UriCombine(CreatePathUriText(serverName, portNumber, remotePath), fileName), filePath, username, password, proxyServer)
  End Function

  ''' <summary>
  ''' Decodes the downloaded bytes as text with Encoding.Default, then writes them to filePath with
  ''' the same encoding, overwriting any existing file. It returns True on success and otherwise
  ''' rethrows, so callers get exceptions rather than False. The response is closed in Finally
  ''' either way.
  ''' </summary>
  Public Shared Function RetrieveFile(fileUri As String, _
                                      filePath As String, _
                                      username As String, _
                                      password As String, _
                                      proxyServer As String) As Boolean

    Dim ftpRequest As FtpWebRequest = Nothing
    Dim ftpResponse As FtpWebResponse = Nothing

    Try

      ftpRequest = CreateFtpRequest(fileUri, username, password, proxyServer, WebRequestMethods.Ftp.DownloadFile)

      Dim contents As String = Nothing

      ftpResponse = CType(ftpRequest.GetResponse(), FtpWebResponse)

      Using responseStream As Stream = ftpResponse.GetResponseStream()

        Using reader As New StreamReader(responseStream, System.Text.Encoding.Default)

          contents = reader.ReadToEnd()
          reader.Close()

        End Using

        responseStream.Close()

      End Using

      My.Computer.FileSystem.WriteAllText(filePath, contents, False, System.Text.Encoding.Default)
      Return True

    Catch ex As Exception

      Throw ex

    Finally

      If ftpResponse IsNot Nothing Then

        ftpResponse.Close()

      End If

    End Try

  End Function

  Public Shared Function SendFile(filePath As String, _
                                  serverName As String, _
                                  portNumber As Integer, _
                                  remotePath As String, _
                                  username As String, _
                                  password As String, _
                                  proxyServer As String) As String
    Return SendFile(filePath, CreatePathUriText(serverName, portNumber, remotePath), username, password, proxyServer)
  End Function

  Public Shared Function SendFile(filePath As String, _
                                  pathUri As String, _
                                  username As String, _
                                  password As String, _
                                  proxyServer As String) As String

    Dim cnt As Integer = 0
    Dim fName As String = Path.GetFileName(filePath)
    Dim fileExists As Boolean = True
    ' Looks for a free remote name: "q.txt" first, then "q001.txt", "q002.txt" and so on. If
    ' "q998.txt" also exists, cnt reaches 999 and the loop stops with fileExists still True, so
    ' the method throws after the original plus 998 numbered names. Because FileExists reports any
    ' WebException as False, an unreachable server ends the search at once.
    While cnt <> 999 AndAlso fileExists = True
      fileExists = FtpFunctions.FileExists(pathUri, fName, username, password, proxyServer)
      If fileExists Then
        cnt += 1
        ' Format(cnt, "000") pads the counter to three digits, so cnt 7 gives "007".
        fName = System.IO.Path.GetFileNameWithoutExtension(filePath) & Format(cnt, "000") & System.IO.Path.GetExtension(filePath)
      End If
    End While

    If fileExists Then
      Throw New InvalidOperationException("A file to write to could not be found on the FTP server.")
    End If

    Dim fileUri As String = UriCombine(pathUri, fName)
    Dim ftpRequest As FtpWebRequest = Nothing
    Dim ftpResponse As WebResponse = Nothing
    ' This path has no Try, so a failure here or in the name search above propagates to the
    ' caller; DoSendFile relies on that to retry.
    ftpRequest = CreateFtpRequest(fileUri, username, password, proxyServer, WebRequestMethods.Ftp.UploadFile, False)
    ' The file makes a text round trip through Encoding.Default, and ContentLength is set from the
    ' re-encoded byte count rather than from the size on disk.
    Dim contents As String = My.Computer.FileSystem.ReadAllText(filePath, System.Text.Encoding.Default)
    Dim bits() As Byte = System.Text.Encoding.Default.GetBytes(contents)

    ftpRequest.ContentLength = bits.Length
    Using requestStream As Stream = ftpRequest.GetRequestStream()
      requestStream.Write(bits, 0, bits.Length)
      requestStream.Close()
    End Using

    ' GetResponse completes the upload; the response is closed only when execution reaches this
    ' point.
    ftpResponse = ftpRequest.GetResponse()

    If ftpResponse IsNot Nothing Then
      ftpResponse.Close()
    End If

    ' Returns the remote name actually used, which differs from the local name when a numbered
    ' suffix was needed.
    Return fName

  End Function

  Public Shared Function UriCombine(ByVal path1 As String, ByVal path2 As String) As String

    Dim filePath As New StringBuilder()

    path1 = path1.TrimEnd("/"c)
    If Not String.IsNullOrEmpty(path1) Then
      filePath.Append(path1)
    End If

    filePath.Append("/"c)

    path2 = path2.Trim("/"c)
    If Not String.IsNullOrEmpty(path2) Then
      filePath.Append(path2)
    End If

    Return filePath.ToString()

  End Function

  ''' <summary>
  ''' Accepts a certificate that passed normal validation. Otherwise it accepts the certificate only
  ''' when its hash matches apiCertHash byte for byte.
  ''' </summary>
  Private Shared Function ValidateServerCertificate(sender As Object, cert As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean

    ' If the SSL certificates were valid, then no need for
    ' a custom certificate validation process.

    If sslPolicyErrors = SslPolicyErrors.None Then Return True

    ' This section gets hit only if errors were returned
    ' during the certificate validation process.

    Dim isValidCert As Boolean = False
    ' GetCertHash returns the 20-byte SHA-1 hash, the length apiCertHash is declared with; a hash
    ' of any other length is rejected without being compared.
    Dim actualCertHash As Byte() = cert.GetCertHash()

    If actualCertHash.Length = apiCertHash.Length Then

      isValidCert = True

      For i As Integer = 0 To actualCertHash.Length - 1

        ' The first differing byte rejects the certificate.
        If actualCertHash(i) <> apiCertHash(i) Then

          isValidCert = False
          Exit For

        End If

      Next

    End If

    Return isValidCert

  End Function

End Class
