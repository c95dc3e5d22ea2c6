' Performs GET and POST calls with WebRequest and wraps the status code and body in a Response.
' MakeRequest picks the path by method type. Each private Make method tries once, and on any
' failure other than a 404 or 400 protocol error it hands the same call to
' RetryWebServiceHelper.RetryOnException. GetWebResponse and PostRequest do the actual I/O, adding
' the CallFrom header and reading the body only on HTTP 200.
Imports System.IO
Imports System.Net

''' <summary>
''' StatusCodeString is never filled by this handler.
''' </summary>
Public Class Response
    Public Property StatusCode As Integer
    Public Property StatusCodeString As String
    Public Property ResponseString As String
End Class

Public Class RESTRequestHandler
    Private Function MakeGetRequest(url As String) As Response
        Dim webResponse As String = String.Empty
        Dim webStatusCode As New Response
        Try
            webStatusCode = GetWebResponse(url)
        Catch webEx As WebException
            ' A 404 or 400 is rethrown at once without retry. Other protocol errors, such as 500,
            ' and transport failures, such as timeouts, fall through to the retry.
            If webEx.Status = WebExceptionStatus.ProtocolError Then
                If (CType(webEx.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound) _
                    OrElse (CType(webEx.Response, HttpWebResponse).StatusCode = HttpStatusCode.BadRequest) Then
                    Throw
                End If
            End If
            ' Closing the failed response before retrying releases its connection.
            If webEx.Response IsNot Nothing Then
                webEx.Response.Close()
            End If
            ' The lambda assigns webStatusCode, so the value returned comes from whichever attempt
            ' inside the helper last succeeded.
            RetryWebServiceHelper.RetryOnException(Sub() webStatusCode = GetWebResponse(url))
        Catch ex As Exception
            ' Non-web exceptions are retried too, with no status check.
            RetryWebServiceHelper.RetryOnException(Sub() webStatusCode = GetWebResponse(url))
        End Try

        Return webStatusCode
    End Function
    Public Function MakeRequest(url As String, httpRequestMethodType As HttpRequestMethodType, Optional inputJson As String = Nothing) As Response
        Dim response As New Response()
        Try
            ' Any other method type returns the new empty Response without making a call.
            Select Case httpRequestMethodType
                Case HttpRequestMethodType.Get
                    response = MakeGetRequest(url)
                Case HttpRequestMethodType.Post
                    ' Only a Nothing body is rejected; an empty string passes and is posted with
                    ' zero length.
                    If inputJson Is Nothing Then
                        Throw New ArgumentException("Please enter valid data")
                    End If
                    response = MakePostRequest(url, inputJson)
            End Select
        Catch ex As Exception
            Throw
        End Try

        Return response
    End Function
    Private Function MakePostRequest(url As String, postData As String) As Response
        Dim webResponse As New Response

        Try
            webResponse = PostRequest(url, postData)
        Catch webEx As WebException
            If webEx.Status = WebExceptionStatus.ProtocolError Then
                If (CType(webEx.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound) _
                    OrElse (CType(webEx.Response, HttpWebResponse).StatusCode = HttpStatusCode.BadRequest) Then
                    Throw
                End If
            End If
            If webEx.Response IsNot Nothing Then
                webEx.Response.Close()
            End If
            RetryWebServiceHelper.RetryOnException(Sub() webResponse = PostRequest(url, postData))
        Catch ex As Exception
            RetryWebServiceHelper.RetryOnException(Sub() webResponse = PostRequest(url, postData))
        End Try

        Return webResponse
    End Function
    Private Function GetWebResponse(url As String) As Response
        Dim request As WebRequest = WebRequest.Create(url)

        Dim webResponse As New Response()

        request.Headers.Add("CallFrom", "QQ")

        ' GetResponse raises a WebException for error statuses, which is what the callers' Catch
        ' blocks inspect. For other non-200 successes the body is left unread.
        Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            webResponse.StatusCode = response.StatusCode
            If (webResponse.StatusCode = HttpStatusCode.OK) Then

                Using reader = New StreamReader(response.GetResponseStream())
                    webResponse.ResponseString = reader.ReadToEnd()
                End Using
            End If
        End Using

        Return webResponse
    End Function
    Private Function PostRequest(url As String, postData As String) As Response
        Dim responseString As New Response()

        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)

        request.Method = "POST"
        ' Set to zero first, so a POST with an empty body sends no content.
        request.ContentLength = 0
        request.ContentType = "application/json"
        request.MediaType = "application/json"
        request.Accept = "application/json"
        request.Headers.Add("CallFrom", "QQ")

        If postData <> [String].Empty Then
            Dim byteArray As Byte() = Text.Encoding.UTF8.GetBytes(postData)
            ' The length must be the UTF-8 byte count and must be set before opening the request
            ' stream. For example, {"a":"é"} is 9 characters but 10 bytes.
            request.ContentLength = byteArray.Length()

            Using dataStream As Stream = request.GetRequestStream()
                dataStream.Write(byteArray, 0, byteArray.Length)
            End Using
        End If

        Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            responseString.StatusCode = response.StatusCode

            If (response.StatusCode = HttpStatusCode.OK) Then

                Using responsestream = response.GetResponseStream()
                    If Not responsestream Is Nothing Then

                        Using reader = New StreamReader(responsestream)
                            responseString.ResponseString = reader.ReadToEnd()
                        End Using
                    Else
                        ' A missing stream on a 200 becomes an ordinary exception, which
                        ' MakePostRequest's general Catch then retries.
                        Throw New Exception("Missing data in REST API output from POST Call")
                    End If
                End Using
            End If
        End Using
        Return responseString
    End Function
End Class
