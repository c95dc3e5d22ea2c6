Imports System.Text
Imports System.Net
Imports System.IO
Imports System.Threading


''' <summary>
''' One instance tracks one request at a time. Starting another overwrites mrWebRequest and the
''' status fields. Results of the Begin methods arrive through StatusUpdate, which can be raised
''' from a thread-pool callback thread, so form handlers must marshal to the UI thread.
''' </summary>
Public Class HttpRequest

    ''' <summary>
    ''' Data is an empty string when the two-argument constructor is used.
    ''' </summary>
    Public Class HttpRequestStatusUpdateEventArgs : Inherits EventArgs

        Private m_status As Enumerations.EHttpRequestStatus
        Private m_description As String
        Private m_data As String


        Public Sub New(ByVal status As Enumerations.EHttpRequestStatus, ByVal description As String)

            m_status = status
            m_description = description
            m_data = String.Empty

        End Sub

        Public Sub New(ByVal status As Enumerations.EHttpRequestStatus, ByVal description As String, ByVal data As String)

            Me.New(status, description)
            m_data = data

        End Sub

        Public ReadOnly Property Status As Enumerations.EHttpRequestStatus
            Get
                Return m_status
            End Get
        End Property

        Public ReadOnly Property Description As String
            Get
                Return m_description
            End Get
        End Property

        Public ReadOnly Property Data As String
            Get
                Return m_data
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Carried through the asynchronous callbacks. The single read buffer is reused by each
    ''' read, which works because each BeginRead is started only after the previous EndRead.
    ''' </summary>
    Private Class HttpRequestState

        Public requestData As StringBuilder = New StringBuilder()
        ''' <summary>
        ''' A VB array bound is the upper index, so this allocates exactly BUFFER_SIZE (1024)
        ''' bytes.
        ''' </summary>
        Public _readbuf As Byte() = New Byte(BUFFER_SIZE - 1) {}
        Public request As HttpWebRequest = Nothing
        Public response As HttpWebResponse = Nothing
        Public streamResponse As Stream = Nothing

    End Class

    Public Delegate Sub StatusUpdateEventHandler(ByVal sender As Object, ByVal e As HttpRequestStatusUpdateEventArgs)
    Public Event StatusUpdate As StatusUpdateEventHandler

    Private Const BUFFER_SIZE As Integer = 1024
    ''' <summary>
    ''' 120000 ms is 2 minutes. Only BeginGetFile registers this timeout; the POST methods do
    ''' not.
    ''' </summary>
    Private Const DefaultTimeout As Integer = 120000 ' 2 minutes timeout (in milliseconds)

    ''' <summary>
    ''' Checked at the start of each callback. Once it is set, later callbacks drop their
    ''' results without raising events.
    ''' </summary>
    Private mbCancelled As Boolean = False
    Private mrWebRequest As HttpWebRequest
    Private msResponseContentType As String
    Private msResponseData As String
    Private meRequestStatus As Enumerations.EHttpRequestStatus
    Private msRequestStatusDescription As String


    ''' <summary>Gets the response type of the data, for example text/html, text/plain, text/xml, etc.</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ResponseContentType() As String
        Get
            Return msResponseContentType
        End Get
    End Property

    ''' <summary>Gets the retrieved data as a string.  No assumptions were made as to the type of data.</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property ResponseData() As String
        Get
            Return msResponseData
        End Get
    End Property

    ReadOnly Property RequestStatus() As Enumerations.EHttpRequestStatus
        Get
            Return meRequestStatus
        End Get
    End Property

    ReadOnly Property RequestStatusDescription() As String
        Get
            Return msRequestStatusDescription
        End Get
    End Property


    ''' <summary>The callback for a timeout during the GetResponse call.</summary>
    ''' <param name="state"></param>
    ''' <param name="timedOut"></param>
    ''' <remarks></remarks>
    Private Sub TimeoutCallback(ByVal state As Object, ByVal timedOut As Boolean)

        Dim request As HttpWebRequest

        ' timedOut is False when the wait handle was signalled because the response arrived,
        ' and then nothing is done.
        If timedOut Then

            ' Abort the request.
            request = CType(state, HttpWebRequest)

            If Not request Is Nothing Then
                request.Abort()
            End If

            ' mbCancelled is not set here, so after the abort RespCallback still runs. Its
            ' EndGetResponse fails with a WebException whose status is RequestCanceled, which
            ' it reports as UnexpectedError in a second event.
            RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(Enumerations.EHttpRequestStatus.TimeOut, HttpRequestStatusMessages.TimeOut))

        End If

    End Sub

    ''' <summary>The callback for the response of a GET method request.
    ''' Begin reading the response stream.</summary>
    ''' <param name="asyncResult"></param>
    ''' <remarks></remarks>
    Private Sub RespCallback(ByVal asyncResult As IAsyncResult)

        If mbCancelled Then
            Exit Sub ' Request cancelled since control no longer cares.
        End If

        ' Grab the request off of the Async result
        Dim request As HttpWebRequest
        Dim state As HttpRequestState = CType(asyncResult.AsyncState, HttpRequestState)
        request = state.request
        ' Set to Loading before EndGetResponse so the check after the Select can tell whether
        ' any case matched.
        meRequestStatus = Enumerations.EHttpRequestStatus.Loading


        Try

            state.response = CType(request.EndGetResponse(asyncResult), HttpWebResponse)

        Catch ex As WebException

            ' The error answer (a 401 or 500) holds its connection until it is closed.
            If Not ex.Response Is Nothing Then ex.Response.Close()

            Select Case ex.Status

                Case WebExceptionStatus.ProtocolError

                    ' A 401 is recognised only from the message text. Other protocol errors
                    ' fall through to UnexpectedError.
                    If ex.Message.Contains("(401)") Then
                        ' This error results when the network user name and/or password is incorrect
                        meRequestStatus = Enumerations.EHttpRequestStatus.LoginNotRecognized
                        msRequestStatusDescription = HttpRequestStatusMessages.LoginNotRecognized
                        msResponseData = ex.Message
                    End If

                Case WebExceptionStatus.NameResolutionFailure

                    ' An example of this error is when the host name does not exists
                    meRequestStatus = Enumerations.EHttpRequestStatus.UrlNotLocated
                    msRequestStatusDescription = HttpRequestStatusMessages.UrlNotLocated
                    msResponseData = ex.Message

            End Select

            ' Still Loading means neither case above assigned a status.
            If meRequestStatus = Enumerations.EHttpRequestStatus.Loading Then
                ' No error match found on the web exception, so set a generic message
                meRequestStatus = Enumerations.EHttpRequestStatus.UnexpectedError
                msRequestStatusDescription = HttpRequestStatusMessages.UnexpectedError
                msResponseData = ex.ToString
            End If

            RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(meRequestStatus, msRequestStatusDescription, msResponseData))


        Catch ex As Exception

            meRequestStatus = Enumerations.EHttpRequestStatus.UnexpectedError
            msRequestStatusDescription = HttpRequestStatusMessages.UnexpectedError
            msResponseData = ex.ToString
            RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(meRequestStatus, msRequestStatusDescription, msResponseData))

        End Try

        ' After any exception response stays Nothing, so no read is started. The failure event
        ' has already been raised.
        If Not state.response Is Nothing Then

            ' Get the response stream and read in the data (asynchronously)
            Dim responseStream As Stream = state.response.GetResponseStream()
            state.streamResponse = responseStream

            ' Initiate the first read operation
            Dim asyncResult2 As IAsyncResult = responseStream.BeginRead(state._readbuf, 0, BUFFER_SIZE, New AsyncCallback(AddressOf ReadCallBack), state)

        End If

    End Sub

    ''' <summary>The callback for read operations.</summary>
    ''' <param name="asyncResult"></param>
    ''' <remarks></remarks>
    Private Sub ReadCallBack(ByVal asyncResult As IAsyncResult)

        If mbCancelled Then
            Exit Sub ' Request cancelled since control no longer cares.
        End If

        ' This method is called by the system for each read operation so an 
        ' array and buffer area is needed.
        Dim responseStream As Stream
        Dim count As Integer
        Dim state As HttpRequestState = CType(asyncResult.AsyncState, HttpRequestState)
        responseStream = state.streamResponse

        ' Read the response from the SQLPassthru() web service.
        count = responseStream.EndRead(asyncResult)

        ' A count of 0 marks end of stream. Code page 1252 maps each byte to one character, so
        ' decoding each 1024-byte chunk separately never splits a character.
        If count > 0 Then

            ' Add the data from the current buffer to our final String
            state.requestData.Append(Encoding.GetEncoding(1252).GetString(state._readbuf, 0, count))

            ' Make the same call to EndRead to get subsequent data until there 
            ' is no more data to read from the Stream.
            Dim asyncResult2 As IAsyncResult = responseStream.BeginRead(state._readbuf, 0, BUFFER_SIZE, New AsyncCallback(AddressOf ReadCallBack), state)

        Else

            ' No more data on the Stream so close the stream.
            responseStream.Close()

            ' Status is chosen only after the whole body is read, from the content type and
            ' the data.
            msResponseContentType = state.response.ContentType
            msResponseData = state.requestData.ToString()
            SetRequestStatusByResponseData()
            RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(meRequestStatus, msRequestStatusDescription, msResponseData))

        End If

    End Sub

    ''' <summary>
    ''' Always raises UserAborted, even when no request is running.
    ''' </summary>
    Public Sub EndGetFile()

        ' The flag is set before Abort so callbacks triggered by the abort exit without
        ' raising a second event.
        mbCancelled = True

        If Not mrWebRequest Is Nothing Then
            mrWebRequest.Abort()
        End If

        RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(Enumerations.EHttpRequestStatus.UserAborted, HttpRequestStatusMessages.UserAborted))

    End Sub


    ''' <summary>
    ''' Same steps as EndGetFile; both abort whichever request mrWebRequest holds.
    ''' </summary>
    Public Sub EndPostData()

        mbCancelled = True

        If Not mrWebRequest Is Nothing Then
            mrWebRequest.Abort()
        End If

        RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(Enumerations.EHttpRequestStatus.UserAborted, HttpRequestStatusMessages.UserAborted))

    End Sub

    ''' <summary>Initiates post data call.</summary>
    ''' <param name="username">This is the network username</param>
    ''' <param name="password">This is the network password</param>
    ''' <param name="url">The URL of the target web service</param>
    ''' <param name="data">The data being passed to the target web service</param>
    ''' <remarks></remarks>
    Public Sub BeginPostData(ByVal username As String, ByVal password As String, ByVal url As String, data As String)

        ' Reset so callbacks from this new request are not ignored after an earlier cancel.
        mbCancelled = False
        meRequestStatus = Enumerations.EHttpRequestStatus.Initializing
        msRequestStatusDescription = HttpRequestStatusMessages.Initializing
        RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(meRequestStatus, msRequestStatusDescription))

        ' Determine if network credentials are necessary, create a cache for storing the credentials if needed
        Dim myCredentialCache As CredentialCache
        Dim ubUriBuilder As New UriBuilder(url)
        myCredentialCache = Nothing
        ' Credentials are attached only when both username and password are non-empty.
        ' Otherwise Credentials is Nothing.
        If Not String.IsNullOrEmpty(username) AndAlso Not String.IsNullOrEmpty(password) Then
            myCredentialCache = New CredentialCache
            ' The cache offers this credential only for Basic challenges on URIs matching this
            ' prefix.
            myCredentialCache.Add(ubUriBuilder.Uri, "Basic", New NetworkCredential(username, password))
        End If


        ' Initial the web request
        mrWebRequest = CType(WebRequest.Create(ubUriBuilder.Uri), HttpWebRequest)
        mrWebRequest.Method = "POST"
        mrWebRequest.ContentType = "application/x-www-form-urlencoded"
        mrWebRequest.Credentials = myCredentialCache
        mrWebRequest.UnsafeAuthenticatedConnectionSharing = False
        mrWebRequest.KeepAlive = True

        ' Encode data and determine length
        Dim encoding As New UTF8Encoding
        Dim bytes As Byte() = encoding.GetBytes(data)
        ' ContentLength must be the UTF-8 byte count, not the character count, e.g. "a=é" is 3
        ' characters but 4 bytes.
        mrWebRequest.ContentLength = bytes.Length

        ' GetRequestStream runs synchronously and opens the connection, so name lookup
        ' failures surface here. Any other exception propagates to the caller.
        Try

            ' Write encoded data to the request stream
            Using requestStream As Stream = mrWebRequest.GetRequestStream()
                requestStream.Write(bytes, 0, bytes.Length)
                requestStream.Close()
            End Using

        Catch ex As Net.WebException When ex.Message.StartsWith("The remote name could not be resolved")
            ' Exit Sub leaves RequestStatus at Initializing, so this event is the only report
            ' of the failure.
            RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(Enumerations.EHttpRequestStatus.UrlNotLocated, ex.Message))
            Exit Sub
        End Try

        ' Getting request state for the async operation
        Dim state As HttpRequestState = New HttpRequestState
        state.request = mrWebRequest

        ' Issue the async dowload request and check for timeouts
        Dim asyncResult As IAsyncResult = mrWebRequest.BeginGetResponse(New AsyncCallback(AddressOf RespCallback), state)
        ' No timeout wait is registered for POST, unlike BeginGetFile.
        meRequestStatus = Enumerations.EHttpRequestStatus.Loading
        msRequestStatusDescription = HttpRequestStatusMessages.Loading
        RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(meRequestStatus, msRequestStatusDescription))

    End Sub

    ''' <summary>Begin retrieving a file via an http request.</summary>
    ''' <param name="url">Network location of the file to be downloaded.</param>
    ''' <param name="username">This is the network username</param>
    ''' <param name="password">This is the network password</param>
    ''' <remarks></remarks>
    Public Sub BeginGetFile(ByVal url As String, ByVal username As String, ByVal password As String)

        ' Indicate that the request has not been cancelled
        mbCancelled = False
        meRequestStatus = Enumerations.EHttpRequestStatus.Initializing
        msRequestStatusDescription = HttpRequestStatusMessages.Initializing
        RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(meRequestStatus, msRequestStatusDescription))

        ' Create a cache for storing the credentials
        Dim myCredentialCache As CredentialCache
        Dim ubUriBuilder As New UriBuilder(url)
        ' Unlike the POST methods, credentials are always added here, even when username or
        ' password is empty or Nothing.
        myCredentialCache = New CredentialCache
        myCredentialCache.Add(ubUriBuilder.Uri, "Basic", New NetworkCredential(username, password))

        ' Initial the web request
        mrWebRequest = CType(WebRequest.Create(ubUriBuilder.Uri), HttpWebRequest)
        mrWebRequest.Method = WebRequestMethods.Http.Get
        mrWebRequest.Credentials = myCredentialCache
        mrWebRequest.UnsafeAuthenticatedConnectionSharing = False
        mrWebRequest.KeepAlive = True

        ' Getting request state for the async operation
        Dim state As HttpRequestState = New HttpRequestState
        state.request = mrWebRequest

        ' Issue the async dowload request and check for timeouts
        Dim asyncResult As IAsyncResult = mrWebRequest.BeginGetResponse(New AsyncCallback(AddressOf RespCallback), state)
        ' executeOnlyOnce is True, so TimeoutCallback fires once: either when the response
        ' arrives or after DefaultTimeout. The request is passed as state, so the abort
        ' targets this request even if mrWebRequest is replaced later.
        ThreadPool.RegisterWaitForSingleObject(asyncResult.AsyncWaitHandle, New WaitOrTimerCallback(AddressOf TimeoutCallback), mrWebRequest, DefaultTimeout, True)
        meRequestStatus = Enumerations.EHttpRequestStatus.Loading
        msRequestStatusDescription = HttpRequestStatusMessages.Loading
        RaiseEvent StatusUpdate(Me, New HttpRequestStatusUpdateEventArgs(meRequestStatus, msRequestStatusDescription))

    End Sub

    ''' <summary>Posts a request to the target URL and returns the response.</summary>
    ''' <param name="username">This is the network username</param>
    ''' <param name="password">This is the network password</param>
    ''' <param name="url">The target web service</param>
    ''' <param name="data">The data being passed to the web service</param>
    ''' <returns>The data returned from the web service</returns>
    ''' <remarks></remarks>
    Public Function PostData(ByVal username As String, ByVal password As String, ByVal url As String, data As String) As String

        mbCancelled = False

        ' Determine if network credentials are necessary, create a cache for storing the credentials if needed
        Dim myCredentialCache As CredentialCache
        Dim ubUriBuilder As New UriBuilder(url)
        myCredentialCache = Nothing
        If Not String.IsNullOrEmpty(username) AndAlso Not String.IsNullOrEmpty(password) Then
            myCredentialCache = New CredentialCache
            myCredentialCache.Add(ubUriBuilder.Uri, "Basic", New NetworkCredential(username, password))
        End If


        ' Initial the web request
        mrWebRequest = CType(WebRequest.Create(ubUriBuilder.Uri), HttpWebRequest)
        mrWebRequest.Method = "POST"
        mrWebRequest.ContentType = "application/x-www-form-urlencoded"
        mrWebRequest.Credentials = myCredentialCache
        mrWebRequest.UnsafeAuthenticatedConnectionSharing = False
        mrWebRequest.KeepAlive = True

        ' Encode data and determine length
        Dim encoding As New UTF8Encoding
        Dim bytes As Byte() = encoding.GetBytes(data)
        mrWebRequest.ContentLength = bytes.Length

        ' Write encoded data to the request stream
        Using requestStream As Stream = mrWebRequest.GetRequestStream()
            requestStream.Write(bytes, 0, bytes.Length)
            requestStream.Close()
        End Using

        ' Retrieve the response
        Dim TheResponse As WebResponse = mrWebRequest.GetResponse()

        ' Retrieve the response stream
        msResponseContentType = TheResponse.ContentType
        ' The body is decoded as code page 1252 whatever charset the content type names.
        Dim Encod As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)

        ' Read in the response and close the stream
        Using ReadStream As New StreamReader(TheResponse.GetResponseStream, Encod)
            msResponseData = ReadStream.ReadToEnd()
            ReadStream.Close()
        End Using

        ' Close the web response
        TheResponse.Close()
        ' Cleared only on success, so a later EndGetFile or EndPostData has nothing to abort.
        mrWebRequest = Nothing

        ' Callers read the outcome from RequestStatus after this returns.
        SetRequestStatusByResponseData()

        ' Return the response data back to the caller
        PostData = msResponseData

    End Function

    ''' <summary>Posts a request to the target URL and returns the response.</summary>
    ''' <param name="url">The target web service</param>
    ''' <param name="data">The data being passed to the web service</param>
    ''' <returns>The data returned from the web service</returns>
    ''' <remarks></remarks>
    Public Function PostCPTData(ByVal url As String, data As String) As String

        mbCancelled = False

        Dim ubUriBuilder As New UriBuilder(url)

        mrWebRequest = CType(WebRequest.Create(ubUriBuilder.Uri), HttpWebRequest)
        mrWebRequest.Method = "POST"
        mrWebRequest.ContentType = "application/json"
        mrWebRequest.Headers.Add("CallFrom", "QQ")
        mrWebRequest.UnsafeAuthenticatedConnectionSharing = False
        mrWebRequest.KeepAlive = True

        ' Encode data and determine length
        Dim encoding As New UTF8Encoding
        Dim bytes As Byte() = encoding.GetBytes(data)
        mrWebRequest.ContentLength = bytes.Length

        ' Write encoded data to the request stream
        Using requestStream As Stream = mrWebRequest.GetRequestStream()
            requestStream.Write(bytes, 0, bytes.Length)
            requestStream.Close()
        End Using

        ' Retrieve the response
        Dim TheResponse As WebResponse = mrWebRequest.GetResponse()

        ' Retrieve the response stream
        msResponseContentType = TheResponse.ContentType
        ' JSON comes in UTF-8.
        Dim Encod As System.Text.Encoding = System.Text.Encoding.UTF8

        ' Read in the response and close the stream
        Using ReadStream As New StreamReader(TheResponse.GetResponseStream, Encod)
            msResponseData = ReadStream.ReadToEnd()
            ReadStream.Close()
        End Using

        ' Close the web response
        TheResponse.Close()
        mrWebRequest = Nothing

        SetRequestStatusByResponseData()

        ' Return the response data back to the caller
        PostCPTData = msResponseData

    End Function

    ''' <summary>Evaluates the response data and returns the appropriate status</summary>
    ''' <remarks>The data evaluated is the ContentType from the web request, the ResponseData from the web request,
    ''' the web service run status, and the run time message.</remarks>
    Private Sub SetRequestStatusByResponseData()

        ' An empty body is NoDataReturned whatever the content type.
        If String.IsNullOrEmpty(msResponseData) Then

            meRequestStatus = Enumerations.EHttpRequestStatus.NoDataReturned
            msRequestStatusDescription = HttpRequestStatusMessages.NoDataReturned

        ElseIf String.Equals(msResponseContentType, "application/octet-stream", StringComparison.Ordinal) Then

            ' Based on content type
            meRequestStatus = Enumerations.EHttpRequestStatus.Complete
            msRequestStatusDescription = HttpRequestStatusMessages.Complete

        ElseIf String.Equals(msResponseContentType, "text/xml", StringComparison.Ordinal) OrElse msResponseContentType.StartsWith("text/xml;") Then

            ' Based on content type
            meRequestStatus = Enumerations.EHttpRequestStatus.Complete
            msRequestStatusDescription = HttpRequestStatusMessages.Complete

        ElseIf String.Equals(msResponseContentType, "text/plain", StringComparison.Ordinal) OrElse msResponseContentType.StartsWith("text/plain;") Then

            ' Based on content type
            meRequestStatus = Enumerations.EHttpRequestStatus.Complete
            msRequestStatusDescription = HttpRequestStatusMessages.Complete

        ElseIf String.Equals(msResponseContentType, "application/json; charset=utf-8", StringComparison.Ordinal) OrElse msResponseContentType.StartsWith("application/json;") Then

            ' Based on content type
            meRequestStatus = Enumerations.EHttpRequestStatus.Complete
            msRequestStatusDescription = HttpRequestStatusMessages.Complete

        ElseIf msResponseData.Trim.StartsWith("ok", StringComparison.OrdinalIgnoreCase) Then

            ' Based on data returned
            meRequestStatus = Enumerations.EHttpRequestStatus.Complete
            msRequestStatusDescription = HttpRequestStatusMessages.Complete

        Else

            meRequestStatus = Enumerations.EHttpRequestStatus.InvalidData
            msRequestStatusDescription = HttpRequestStatusMessages.InvalidData

        End If

    End Sub

End Class
