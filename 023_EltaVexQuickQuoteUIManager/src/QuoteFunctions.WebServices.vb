Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports System.Globalization
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager.Enumerations

''' <summary>
''' Pricing one line item, the custom pricing and order web services, and what the export reads
''' from an ETX file.
''' </summary>
Partial Public Module QuoteFunctions

    ''' <summary>
    ''' Prices the line item. checkDiscounts compares the customer's pricing discounts with the
    ''' line item's first (discountsChanged is set when they were changed); the two formula flags
    ''' go to PriceIt; updateDetail copies the prices and the rest of the line item to the detail
    ''' in memory. A line that needs custom pricing is priced only when priceCustomUnits is set.
    ''' Returns True when the line item was priced without errors.
    ''' </summary>
    Public Function PriceItem(lineItem As ILineItem, detail As IDetail, checkDiscounts As Boolean, updateDetail As Boolean,
                              runMullValidationFormulas As Boolean, runEndFormulas As Boolean, priceCustomUnits As Boolean,
                              ByRef discountsChanged As Boolean) As Boolean
        Dim priced As Boolean = False
        Try
            If lineItem Is Nothing Then Return False
            If checkDiscounts AndAlso detail IsNot Nothing AndAlso CheckForDiscountChange(lineItem, detail, False) Then
                discountsChanged = True
                SetLineItemDiscountProperties(lineItem, detail, QQContainer.OrderEngine.Quotes(detail.QuoteNumber))
            End If
            If priceCustomUnits OrElse Not lineItem.CustomPricingRequired Then
                priced = lineItem.PriceIt(runMullValidationFormulas, runEndFormulas)
            End If
            If updateDetail AndAlso detail IsNot Nothing Then
                UpdateThisLineItemInMemory(lineItem, detail)
                detail.PriceValid = priced
            End If
            Return priced
        Catch ex As Exception
            m_logger.ErrorException("QuoteFunctions.PriceItem", ex)
            Throw
        End Try
    End Function

#Region "Custom pricing web service"

    ''' <summary>
    ''' Writes the request for the custom pricing service: one line element per mainline detail
    ''' that uses custom pricing, keyed by its serial number (the answer is matched by it).
    ''' </summary>
    Private Sub CreateCustomPricingXML(quote As IQuote, ByRef fileName As String, ByRef requestCount As Integer)
        Dim doc As New XmlDocument()
        Dim root As XmlElement = doc.CreateElement("customPricing")
        root.SetAttribute("quoteNumber", quote.QuoteNumber)
        root.SetAttribute("customerNumber", GetCustomerID(quote))
        doc.AppendChild(root)
        requestCount = 0
        For Each d As IDetail In quote.Details
            If d.MullLineNumber = 0 AndAlso d.UsesCustomPricing Then
                Dim line As XmlElement = doc.CreateElement("line")
                line.SetAttribute("serialNum", d.SerialNumber)
                line.SetAttribute("entity", d.Entity)
                line.SetAttribute("priceVersion", d.PriceVersion)
                line.SetAttribute("quantity", d.Quantity.ToString(CultureInfo.InvariantCulture))
                line.SetAttribute("responseString", d.ResponseString)
                root.AppendChild(line)
                requestCount += 1
            End If
        Next
        fileName = Path.Combine(QQContainer.Configuration.ApplicationTempFolder, quote.QuoteNumber & "_CustomPricing.xml")
        doc.Save(fileName)
    End Sub

    ''' <summary>Posts the request file to the custom pricing service; the answer is in ResponseData.</summary>
    Private Function SendDataToCustomPricingWebService(fileName As String) As HttpRequest
        Dim request As New HttpRequest()
        Try
            request.PostData(String.Empty, String.Empty, CUSTOM_PRICING_WEB_SERVICE_URL, File.ReadAllText(fileName))
        Catch ex As WebException
            m_logger.ErrorException("Custom pricing request failed.", ex)
        End Try
        Return request
    End Function

    Private Function GetCustomPricingWebRequestErrorText(status As EHttpRequestStatus) As String
        Select Case status
            Case EHttpRequestStatus.LoginNotRecognized : Return HttpRequestStatusMessages.LoginNotRecognized
            Case EHttpRequestStatus.UrlNotLocated : Return HttpRequestStatusMessages.UrlNotLocated
            Case EHttpRequestStatus.NoDataReturned : Return HttpRequestStatusMessages.NoDataReturned
            Case EHttpRequestStatus.TimeOut : Return HttpRequestStatusMessages.TimeOut
            Case EHttpRequestStatus.InvalidData : Return HttpRequestStatusMessages.InvalidData
            Case EHttpRequestStatus.UserAborted : Return HttpRequestStatusMessages.UserAborted
            Case EHttpRequestStatus.Initializing : Return HttpRequestStatusMessages.UnableToSendRequest
            Case Else : Return HttpRequestStatusMessages.UnexpectedError
        End Select
    End Function

    ''' <summary>
    ''' Sends the quote's custom-priced lines to the custom pricing service. transferMsg stays
    ''' empty when the service took them, and holds the reason otherwise.
    ''' </summary>
    Public Sub SendCustomPriceInfoToWebService(quote As IQuote, ByRef transferMsg As String)
        Dim fileName As String = Nothing
        Dim requestCount As Integer
        transferMsg = String.Empty
        CreateCustomPricingXML(quote, fileName, requestCount)
        If requestCount = 0 Then
            transferMsg = My.Resources.I18nQuoteFunctions.NoItemsWereFoundThatRequiredCustomPricing
        Else
            Dim request As HttpRequest = SendDataToCustomPricingWebService(fileName)
            If request.RequestStatus <> EHttpRequestStatus.Complete Then
                transferMsg = GetCustomPricingWebRequestErrorText(request.RequestStatus)
            End If
        End If
    End Sub

#End Region

#Region "Order entry and commercial project web services"

    ''' <summary>
    ''' Posts the ETX text to the order-entry service. A customer that the block service reports
    ''' as blocked is not sent; blockedCustomer then holds its details and message the reason.
    ''' Otherwise message holds the service's answer, which starts with "ok" when it took the order.
    ''' </summary>
    Public Function TrySendEtxToEltaVexOrderEntryWebService(etxText As String, ByRef message As String, ByRef blockedCustomer As BlockCustomer) As Boolean
        message = String.Empty
        Try
            Dim customerNumber As String = GetEtxField(etxText, "FHD", 3)
            blockedCustomer = New BlockCustomerDetails().CustBlockDetails(customerNumber)
            If blockedCustomer IsNot Nothing AndAlso blockedCustomer.CustIsBlocked Then
                message = blockedCustomer.Message
                Return False
            End If
            Dim request As New HttpRequest()
            message = request.PostData(String.Empty, String.Empty, ORDER_ENTRY_WEB_SERVICE_URL, etxText)
            If request.RequestStatus = EHttpRequestStatus.Complete AndAlso message.Trim().StartsWith("ok", StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
            If String.IsNullOrEmpty(message) Then message = request.RequestStatusDescription
            m_logger.Error("The order entry service refused the ETX: {0}", message)
            Return False
        Catch ex As Exception
            m_logger.ErrorException("Sending the ETX to the order entry service failed.", ex)
            message = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks the commercial project service to approve the order (one ETX line) for the quote's
    ''' project, and keeps the request id and approval state on the quote's project.
    ''' </summary>
    Public Function TrySendEtxToEltaVexCommercialProjectWebService(userId As String, quote As IQuote, etxText As String, ByRef errorMessage As String, ByRef blockedCustomer As BlockCustomer) As Boolean
        errorMessage = String.Empty
        Try
            blockedCustomer = New BlockCustomerDetails().CustBlockDetails(ConfigurationFunctions.GetCustomerNumber(quote))
            If blockedCustomer IsNot Nothing AndAlso blockedCustomer.CustIsBlocked Then
                errorMessage = blockedCustomer.Message
                Return False
            End If
            Dim request As New OrderApprovalReq With {.UserId = userId, .OrderEtx = etxText, .ProjectGuid = quote.QuoteProject.ProjectGuid.ToString(), .QuoteNumber = quote.QuoteNumber}
            Dim answer As String = New HttpRequest().PostCPTData(CPT_ORDER_APPROVAL_API, JsonHelper.JsonSerializer(request))
            Dim response As OrderApprovalResponse = JsonHelper.JsonDeserialize(Of OrderApprovalResponse)(answer)
            If response Is Nothing OrElse response.OrderApprovalRequestGuid = Guid.Empty Then
                errorMessage = answer
                Return False
            End If
            quote.QuoteProject.OrderApprovalRequestGuid = response.OrderApprovalRequestGuid
            SetApprovalStatus(quote, response.StateId)
            Return True
        Catch ex As Exception
            m_logger.ErrorException("Sending the ETX to the commercial project service failed.", ex)
            errorMessage = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the approval state of the quote's order request from the commercial project service.
    ''' statusText holds the service's answer when it could not be read.
    ''' </summary>
    Public Sub CheckEltaVexCommercialProjectstatusWebService(quote As IQuote, ByRef statusText As String)
        Try
            Dim answer As String = GetResponse(CPT_ORDER_APPROVAL_API & quote.QuoteProject.OrderApprovalRequestGuid.ToString())
            Dim response As OrderApprovalResponse = JsonHelper.JsonDeserialize(Of OrderApprovalResponse)(answer)
            If response IsNot Nothing Then SetApprovalStatus(quote, response.StateId) Else statusText = answer
        Catch ex As Exception
            m_logger.ErrorException("Reading the approval status failed.", ex)
            statusText = ex.Message
        End Try
    End Sub

    Private Sub SetApprovalStatus(quote As IQuote, stateId As String)
        Dim state As Integer
        If Integer.TryParse(stateId, state) Then
            quote.QuoteProject.ApprovalStatus = CType(state, OrderEngine.ApprovalStatusTypes)
            quote.QuoteProject.Dirty = True
        End If
    End Sub

    ''' <summary>Returns the body of a GET request; a failed request throws its WebException.</summary>
    Public Function GetResponse(url As String) As String
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        request.Headers.Add("CallFrom", "QQ")
        Using response As WebResponse = request.GetResponse()
            Using reader As New StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the project id of the commercial project with this guid, or defaultProjectId when
    ''' the service does not know it.
    ''' </summary>
    Public Function GetProject(projectGuid As String, defaultProjectId As String) As String
        Try
            Dim project As ProjectResponse = JsonHelper.JsonDeserialize(Of ProjectResponse)(GetResponse(CPT_GET_PROJECT & projectGuid))
            If project IsNot Nothing AndAlso Not String.IsNullOrEmpty(project.ProjectId) Then Return project.ProjectId
        Catch ex As Exception
            m_logger.ErrorException("Reading the commercial project failed.", ex)
        End Try
        Return defaultProjectId
    End Function

#End Region

#Region "ETX files"

    ''' <summary>Returns field index of the first record of the given type, or an empty string.</summary>
    Private Function GetEtxField(etxText As String, recordType As String, index As Integer) As String
        For Each line As String In etxText.Split({ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            If line.StartsWith(recordType & "|", StringComparison.Ordinal) Then
                Dim fields As String() = line.Split("|"c)
                If index < fields.Length Then Return fields(index)
                Exit For
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads from an ETX file the catalog (HDR field 44) and the entity (HDR field 1) of its
    ''' first quote, and the customer number it was written for (FHD field 3), the number the
    ''' vendor knows the dealer by. False when the file has no such header.
    ''' </summary>
    Public Function TryGetInfoFromEtxFile(etxFileName As String, ByRef catalogId As Guid, ByRef entity As String, ByRef vendorCode As String) As Boolean
        Try
            Dim etxText As String = File.ReadAllText(etxFileName, Encoding.Default)
            entity = GetEtxField(etxText, "HDR", 1)
            Dim catalog As String = GetEtxField(etxText, "HDR", 44)
            If Not String.IsNullOrEmpty(catalog) Then catalogId = New Guid(catalog)
            vendorCode = GetEtxField(etxText, "FHD", 3)
            Return Not String.IsNullOrEmpty(entity) AndAlso Not String.IsNullOrEmpty(vendorCode)
        Catch ex As Exception
            m_logger.ErrorException("Reading the ETX file " & etxFileName & " failed.", ex)
            Return False
        End Try
    End Function

    ''' <summary>Reads the catalog id and the catalog's entity key of the ETX file's first quote.</summary>
    Public Sub GetEntityFromEtxFile(etxFileName As String, ByRef catalogId As Guid, ByRef catalogEntityKey As String)
        TryGetInfoFromEtxFile(etxFileName, catalogId, catalogEntityKey, Nothing)
    End Sub

#End Region

End Module

''' <summary>The values of the UserType setting.</summary>
Public NotInheritable Class UserType
    Private Sub New()
    End Sub

    Public Const FrenchUser As String = "FrenchUser"
End Class

''' <summary>How many decimals MathFunctions.RoundIt keeps.</summary>
Public Enum RoundItFormatTypes
    NoTrailing = 0
    OneTrailing = 1
    TwoTrailing = 2
    ThreeTrailing = 3
    FourTrailing = 4
End Enum

''' <summary>Turns objects into JSON and back (the web services' format).</summary>
Public Module JsonHelper
    Public Function JsonSerializer(Of T)(value As T) As String
        Return New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(value)
    End Function

    Public Function JsonDeserialize(Of T)(json As String) As T
        Return New System.Web.Script.Serialization.JavaScriptSerializer().Deserialize(Of T)(json)
    End Function
End Module
