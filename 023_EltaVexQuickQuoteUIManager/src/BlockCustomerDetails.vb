' Asks the customer block web service, whose address is CommonUrls.BlockCustomerURL, whether a
' customer is blocked, and maps the JSON reply onto a BlockCustomer object. BlockCustomer only
' holds properties, and their names must match the JSON keys because JavaScriptSerializer binds by
' name. CustBlockDetails builds the request, reads the whole body, deserializes it, and logs and
' swallows every failure, so callers get either an object or Nothing.
Imports System.Net
Imports System.Web.Script.Serialization
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog

Public Class BlockCustomer

    Private _CustNum As String
    Public Property CustNum() As String
        Get
            Return _CustNum
        End Get
        Set(ByVal value As String)
            _CustNum = value
        End Set
    End Property

    Private _CustIsBlocked As Boolean
    Public Property CustIsBlocked() As Boolean
        Get
            Return _CustIsBlocked
        End Get
        Set(ByVal value As Boolean)
            _CustIsBlocked = value
        End Set
    End Property

    Private _BlockDate As DateTime
    Public Property BlockDate() As DateTime
        Get
            Return _BlockDate
        End Get
        Set(ByVal value As DateTime)
            _BlockDate = value
        End Set
    End Property

    Private _Message As String
    Public Property Message() As String
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            _Message = value
        End Set
    End Property
End Class

Public Class BlockCustomerDetails
    Dim m_logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Returns Nothing for a null or empty customer number, for an empty reply body, and for any
    ''' caught exception, since objCustBlock is set only after a successful deserialize; a Nothing
    ''' result therefore does not tell a failed call apart from a skipped one.
    ''' </summary>
    Public Function CustBlockDetails(ByVal CustNum As String) As BlockCustomer
        Dim blockResponse As String = String.Empty
        Dim strGetCustBlockUrl As String = String.Empty
        Dim objCustBlock As BlockCustomer = Nothing

        Try
            If String.IsNullOrEmpty(CustNum) = True Then
                Return Nothing
            End If

            'Next we will build the web service url
            strGetCustBlockUrl = CommonUrls.BlockCustomerURL

            'the next 3 lines are new code that will call the web service
            'and assign the results to our license manager object
            Dim request As WebRequest = WebRequest.Create(strGetCustBlockUrl & "?custNum=" & CustNum)
            m_logger.Info($"QQ CustBlock URL {strGetCustBlockUrl}.")

            ' The nested Using blocks close the reader and the response even when reading throws.
            Using response As WebResponse = request.GetResponse()
                Using reader As New System.IO.StreamReader(response.GetResponseStream())
                    blockResponse = reader.ReadToEnd()
                End Using
            End Using

            If Not String.IsNullOrEmpty(blockResponse) Then
                Dim js As New JavaScriptSerializer()
                ' Keys missing from the JSON leave their properties at default values, so
                ' CustIsBlocked reads False and BlockDate reads DateTime.MinValue.
                objCustBlock = js.Deserialize(Of BlockCustomer)(blockResponse)
            End If
            Return objCustBlock

        Catch wex As WebException
            m_logger.ErrorException("An unexpected error occurred accessing customer block service.", wex)
            Return objCustBlock
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred in customer block validation.", ex)
            Return objCustBlock
        End Try
    End Function
End Class
