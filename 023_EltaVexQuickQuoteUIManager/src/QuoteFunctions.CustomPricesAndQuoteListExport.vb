' Pulls custom prices for a quote from a pricing web service and reprices the affected details. It
' also keeps the detail-to-line-item map in step with the quote, builds a per-line scorecard of
' unanswered and invalid attributes, answers several catalog-entity questions, splits combined
' building/construction codes, and computes area-weighted U-factor and SHGC averages onto the
' quote. Several of these helpers read shared state from QQContainer (catalogs and settings).
' QuoteListExport captures the order engine's quote collection when it is constructed. Its Export
' method then builds one CSV in memory, one row per distinct detail entity per selected quote, and
' writes it to disk in a single call.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine.Quote
Imports EltaVex.QuickQuote.Interfaces.OrderEngine.Detail
Imports EltaVex.QuickQuote.Interfaces.Attributer.LineItem
Imports EltaVex.QuickQuote.OrderEngine
Imports System.Text
Imports System.Runtime.CompilerServices
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports System.Web.Script.Serialization
Imports System.Xml
Imports System.IO
Imports System.Globalization
Imports System.Web
Imports System
Imports NLog

Partial Public Module QuoteFunctions

#Region "Fields"

#End Region

#Region "WinSCP Functions"
    ''' <summary>
    ''' Generate custom pricing xml file and send it to the pricing service. If valid response is returned,populate the detail object
    ''' </summary>
    Public Sub RetrieveCustomPricesFromWebService(ByVal quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem), ByVal progressIndicator As IProgressIndicator, ByRef errorMessage As String)
        ' Any runtime error from here on jumps to ErrorHandler, so no exception leaves this method
        ' directly.
        On Error GoTo ErrorHandler

        'initialize variables
        Dim fileName As String = Nothing
        Dim objHttpRequest As HttpRequest
        Dim objResponseDoc As XmlDocument
        Dim requestCount As Integer
        Dim updatedDetailList As New List(Of IDetail)
        Dim customPricingGroupElement As XmlElement
        Dim price As String
        Dim priceDouble As Double
        Dim expireDate As String
        Dim expireDateDateTime As DateTime
        Dim recalculateRepriceWithCustomPrice As Boolean
        ' Cleared first so that a caller sees an empty errorMessage on the success path; each
        ' failure branch below sets its own text.
        errorMessage = String.Empty

        'generate custom pricing xml
        CreateCustomPricingXML(quote, fileName, requestCount)

        ' A zero request count means no detail needed custom pricing, so the web service is never
        ' contacted.
        If requestCount > 0 Then
            'create file and send it to pricing service
            objHttpRequest = SendDataToCustomPricingWebService(fileName)

            ' An empty response body counts as failure: the request is logged and its status is
            ' turned into user-facing text instead of parsing XML.
            If Not String.IsNullOrEmpty(objHttpRequest.ResponseData) Then
                objResponseDoc = New XmlDocument()
                objResponseDoc.LoadXml(objHttpRequest.ResponseData)

                ' Only details with MullLineNumber 0 that use custom pricing are looked up; every
                ' other detail keeps its current price.
                For Each tmpDetail As IDetail In quote.Details
                    If tmpDetail.MullLineNumber = 0 AndAlso tmpDetail.UsesCustomPricing Then
                        'get custom pricing group from response data
                        customPricingGroupElement = CType(objResponseDoc.SelectSingleNode(String.Format("//line[@serialNum='{0}']", tmpDetail.SerialNumber)), XmlElement)

                        ' A detail with no matching line element in the response is skipped and
                        ' not repriced.
                        If customPricingGroupElement IsNot Nothing Then
                            'get custom pricing from custom pricing group
                            price = customPricingGroupElement.Attributes.GetNamedItem("price").Value
                            expireDate = customPricingGroupElement.Attributes.GetNamedItem("expireDate").Value

                            'update custom pricing on detail object
                            If IsNumeric(price) AndAlso IsDate(expireDate) AndAlso
                                Double.TryParse(price, NumberStyles.Float, StandardCultureInfo.NumberFormat, priceDouble) AndAlso
                                DateTime.TryParse(expireDate, StandardCultureInfo.DateTimeFormat, DateTimeStyles.None, expireDateDateTime) Then

                                ' Reached only when the price passes IsNumeric and TryParse under
                                ' StandardCultureInfo and the expiry passes IsDate and TryParse; a
                                ' value that fails any check leaves the detail unchanged.
                                tmpDetail.BaseListPrice = priceDouble
                                tmpDetail.CustomPriceExpirationDate = expireDateDateTime

                                ' Collected so that repricing runs once after the loop for just
                                ' the changed details, not once per detail.
                                updatedDetailList.Add(tmpDetail)
                            End If
                        End If
                    End If
                Next

                'if we have updated any in the custom pricing group repriceq
                If updatedDetailList.Count > 0 Then
                    ' recalculateRepriceWithCustomPrice is never assigned above, so its default
                    ' False is what gets passed.
                    RepriceDetails(quote, updatedDetailList, lineitems, False, False, True, progressIndicator, recalculateRepriceWithCustomPrice)
                End If
            Else
                ' Logs the service URL and then the full request status and body, so a failed
                ' exchange can be diagnosed from the log alone.
                m_logger.[Error]("The XML sent to the '{0}' web service did not process correctly.", CUSTOM_PRICING_WEB_SERVICE_URL)
                m_logger.[Error]("RequestStatus:{0} - RequestStatusDescription:{1} - RequestContentType:{2} - RequestContent:{3}", objHttpRequest.RequestStatus.ToString(), objHttpRequest.RequestStatusDescription, objHttpRequest.ResponseContentType, objHttpRequest.ResponseData)

                ' The caller gets text derived only from RequestStatus; the raw response stays in
                ' the log.
                errorMessage = GetCustomPricingWebRequestErrorText(objHttpRequest.RequestStatus)
            End If
        Else
            ' Reports that nothing needed custom pricing instead of returning an empty message.
            errorMessage = My.Resources.I18nQuoteFunctions.NoItemsWereFoundThatRequiredCustomPricing
        End If
        ' Keeps the normal path from falling through into the error handler.
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume re-executes the statement that raised the error;
        ' otherwise ErrorIn is given the method name, the quote and the current errorMessage.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.RetrieveCustomPricesFromWebService(quote,errorMessage)", New Object() {quote, errorMessage})
    End Sub

    ''' <summary>
    ''' Rebuilds the map from scratch: every existing line item is disposed, so the map owns its
    ''' values, and each non-"Z" detail is re-added with a Nothing value that later code must fill
    ''' or check.
    ''' </summary>
    Public Sub PopulateLineItemToDetailMap(quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem))
        For Each tmplineitem In lineitems.Values
            If tmplineitem IsNot Nothing Then
                tmplineitem.Dispose()
            End If
        Next
        ' Cleared only after disposal, because clearing first would lose the references that need
        ' disposing.
        lineitems.Clear()

        For Each tmpdetail In quote.Details
            ' Details of ItemType "Z" never get a map entry.
            If tmpdetail.ItemType <> "Z" Then
                lineitems.Add(tmpdetail, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds entries only for non-"Z" details that are not yet keys; existing line items are kept,
    ''' and entries for details no longer in the quote are not removed.
    ''' </summary>
    Public Sub RefreshLineItemToDetailMap(quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem))
        For Each tmpdetail In quote.Details
            If tmpdetail.ItemType <> "Z" AndAlso Not lineitems.ContainsKey(tmpdetail) Then
                lineitems.Add(tmpdetail, Nothing)
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Returns an empty string for Nothing or a fully answered line item; otherwise it returns a
    ''' header plus indented lists, followed by the text for each mull subline in order.
    ''' </summary>
    Public Function BuildScorecard(ByVal lineitem As ILineItem) As String
        Dim ScorecardSb As New StringBuilder
        Dim errorList As New List(Of String)
        Dim unansweredList As New List(Of String)

        If lineitem IsNot Nothing Then
            For Each attrib In lineitem.MIDEVIOAttributes
                ' Hidden or disabled attributes are never reported, whatever their value.
                If attrib.IsVisible AndAlso attrib.IsEnabled Then
                    ' An empty value counts as unanswered unless the attribute is a Divider; an
                    ' empty Divider falls through to the validity check instead.
                    If String.IsNullOrEmpty(attrib.Value) AndAlso attrib.AttributeTypeValue <> AttributeTypeValues.Divider Then
                        unansweredList.Add(attrib.Description)
                    ElseIf Not attrib.IsValid Then
                        errorList.Add(attrib.Description)
                    End If
                End If
            Next

            ' The header is written only when there is something to list, so a clean line adds
            ' nothing to the text.
            If unansweredList.Count > 0 OrElse errorList.Count > 0 Then
                If String.IsNullOrEmpty(lineitem.MullPosition) Then
                    ScorecardSb.AppendLine(My.Resources.I18nQuoteFunctions.ScorecardMainline)
                Else
                    ScorecardSb.AppendLine(My.Resources.I18nQuoteFunctions.ScorecardLine & " " & lineitem.MullPosition & ": ")
                End If

                If unansweredList.Count > 0 Then
                    ScorecardSb.AppendLine("     " & My.Resources.I18nQuoteFunctions.ScorecardUnansweredQuestions)
                    For Each unansweredQuestion In unansweredList
                        ScorecardSb.AppendLine("         " & unansweredQuestion)
                    Next
                End If
                If errorList.Count > 0 Then
                    ScorecardSb.AppendLine("     " & My.Resources.I18nQuoteFunctions.ScorecardInvalidAnswers)
                    For Each invalidAnswer In errorList
                        ScorecardSb.AppendLine("         " & invalidAnswer)
                    Next
                End If
            End If

            ' also get the subline scorecard associatd with a mull unit.
            If lineitem.MullSubLines IsNot Nothing AndAlso
                lineitem.MullSubLines.Count > 0 Then
                ' Recurses into each subline, so each subline that has problems gets its own
                ' header, placed after the parent's lists.
                For Each subLine In lineitem.MullSubLines
                    ScorecardSb.Append(BuildScorecard(subLine))
                Next
            End If
        End If

        Return ScorecardSb.ToString()
    End Function

    Public Function AllowCustomLocationEntry(ByVal catalog As ICatalog, ByVal lineitem As ILineItem) As Boolean
        ' Delegates entirely to the catalog's special rules for this line item.
        Return catalog.SpecialRules.AllowCustomLocationEntry(lineitem)
    End Function

    ''' <summary>
    ''' This is used to set the Non English Configuration script. 
    ''' </summary>
    ''' <returns>Returns boolean </returns>
    Public Function SetNonUSA() As Boolean
        ' Returns True as soon as any enabled catalog's entity passes Can_Do for this code list,
        ' and False when none does or there are no catalogs.
        For Each tmpcat As ICatalog In QQContainer.CatalogManager.Catalogs
            If tmpcat.Enabled AndAlso Can_Do("FB,FF,FH,FR,DF,WW,UW,UK", tmpcat.CatalogSettings.Entity) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' This is used to set the PRILARIX Min.Energy Star Logo path. 
    ''' </summary>
    ''' <returns>Returns boolean </returns>
    Public Function SetShowJWEnergyStarLogo() As Boolean
        For Each tmpcat As ICatalog In QQContainer.CatalogManager.Catalogs
            ' Same first-match scan as SetNonUSA, with a different code list.
            If tmpcat.Enabled AndAlso Can_Do("DF,WW,UW,HE", tmpcat.CatalogSettings.Entity) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' This is used to set the User typr Configuration 
    ''' </summary>
    ''' <returns> Returns string. </returns>
    Public Function SetUserType() As String
        For Each tmpcat As ICatalog In QQContainer.CatalogManager.Catalogs
            ' Returns the French user type on the first enabled catalog whose entity matches,
            ' otherwise an empty string.
            If tmpcat.Enabled AndAlso Can_Do("FB,FC,FE,FF,FH,FQ,VK,VP", tmpcat.CatalogSettings.Entity) Then
                Return UserType.FrenchUser
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' This is used to verify the status of current session
    ''' </summary>
    ''' <returns>Returns boolean </returns>
    Public Function SetIsFirstTimeRepriceCompleted(existingFirstTimeRepriceCompleted As Boolean) As Boolean
        ' The result always equals the argument: True in, True out; False in, False out.
        If existingFirstTimeRepriceCompleted Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' This is used to enable additional columns 
    ''' </summary>
    Public Function CanShowAdditionalColumns() As Boolean
        ' Reads the user type stored in QQContainer settings, which SetUserType can produce.
        If QQContainer.Settings.UserType = UserType.FrenchUser Then
            Return True
        End If

        Return False
    End Function

    ''' <summary> Get the building type </summary>
    Public Function GetBuildingType(constructionType As Integer) As BuildingTypes
        ' Codes of three or more digits carry the building type in their first digit; e.g. 123
        ' gives building type 1. Shorter codes default to Residential, and a negative code such as
        ' -12 makes Integer.Parse fail on "-".
        If constructionType.ToString.Length > 2 Then
            Return Integer.Parse(constructionType.ToString.Substring(0, 1))
        End If

        Return BuildingTypes.Residential
    End Function

    ''' <summary> Get the construction type </summary>
    Public Function GetConstructionType(constructionType As Integer) As ConstructionTypes
        If constructionType.ToString.Length > 2 Then
            ' Takes the two digits after the first, so 123 gives construction type 23 and 1234
            ' also gives 23; codes of one or two digits are returned unchanged.
            Return Integer.Parse(constructionType.ToString.Substring(1, 2))
        End If
        Return constructionType
    End Function

    ''' <summary>
    ''' Set the Lock quote functionality.
    ''' </summary>
    ''' <param name="quote">IQuote</param>
    ''' <returns>true / false</returns>
    Public Function IsLockQuote(ByVal quote As IQuote) As Boolean

        Dim lockQuote As Boolean = False

        ' Looked up once before the loop, because the customer number does not depend on the
        ' catalog.
        Dim m_customerNumber As String = ConfigurationFunctions.GetCustomerNumber(quote)

        For Each tmpcat As ICatalog In QQContainer.CatalogManager.Catalogs
            ' The quote locks only if at least one enabled catalog matches this list, the customer
            ' number is "SALES" in any letter case, and the status is "T"; the first hit ends the
            ' loop.
            If tmpcat.Enabled AndAlso Can_Do("FB,FC,FE,FF,FH,FQ,VK,VP,UF", tmpcat.CatalogSettings.Entity) Then
                If String.Equals(m_customerNumber, "SALES", StringComparison.OrdinalIgnoreCase) AndAlso quote.Status = "T" Then
                    lockQuote = True
                    Exit For
                End If
            End If
        Next

        Return lockQuote
    End Function

    ''' <summary>
    ''' This is for Weighted averate U and Shgc calculation 
    ''' </summary>
    ''' <returns>Returns boolean </returns>
    Public Function WeightedAverageCalculation(ByVal quote As IQuote) As Boolean

        ' The catalog manager is read once and indexed by each detail's CatalogID in the loop
        ' below.
        Dim frenchcatman As ICatalogManager = QQContainer.CatalogManager

        Try
            Dim unitHeight As Double = 0.0R
            Dim unitWidth As Double = 0.0R
            Dim YFactor As Double = 0.0R
            Dim xFactor As Double = 0.0R
            Dim yShgc As Double = 0.0R
            Dim xShgc As Double = 0.0R
            Dim uFactorTotal As Double = 0.0R
            Dim unitArea As Double = 0.0R
            Dim weightedAvgUfactor As Double = 0.0R
            Dim weightedAvgSHGC As Double = 0.0R
            Dim calcString As String = String.Empty
            Dim config As String = String.Empty
            Dim cat As ICatalog = Nothing
            Dim isContinuousMull As Boolean = False

            ' With no quote, no details, or an empty list, the totals stay 0 and the else branch
            ' below sets both averages to 0.
            If quote IsNot Nothing AndAlso quote.Details IsNot Nothing AndAlso quote.Details.Count > 0 Then
                For Each detail As IDetail In quote.Details
                    Dim unitUFactor As Decimal = 0D
                    Dim shgcValue As Decimal = 0D
                    cat = frenchcatman.Catalogs(detail.CatalogID)

                    'determine if this detail is a continuous mull
                    isContinuousMull = cat.SpecialRules.IsContinuousMull(detail)

                    'Is Detail Configured Master and QUote is Master 
                    If detail.ResponseString IsNot Nothing AndAlso isContinuousMull = True AndAlso detail.IsMull Then
                        'add nfrc values for all top and sub lines
                    Else
                        'is detail not master and quote is master
                        If Not isContinuousMull AndAlso detail.IsMullSubline Then
                            'add nfrc values for all sub lines
                        Else
                            'if this is not a continuous mull, skip subline products
                            'if this is a continuous mull, skip mainline
                            'alwyas add for just products
                            If Not isContinuousMull AndAlso Not detail.IsMullSubline AndAlso Not detail.IsMull Then
                                'add nfrc values for all sub lines
                            Else
                                Continue For
                            End If
                        End If
                    End If


                    'get the formatted shgc and ufactor
                    cat.SpecialRules.GetNFRCValues(detail.ResponseString, unitUFactor, shgcValue)

                    ' A detail with either value at 0 is left out completely, so its area does not
                    ' dilute the averages.
                    If shgcValue = 0D OrElse unitUFactor = 0D Then
                        Continue For
                    End If

                    'get the U value and the SHGC value
                    unitHeight = cat.SpecialRules.GetUnitHeight(detail)
                    unitWidth = cat.SpecialRules.GetUnitWidth(detail)
                    ' Both sums and the area total are scaled by the same 1/144, so the factor
                    ' cancels out of the final averages.
                    unitArea = unitWidth * unitHeight / 144.0R '144 = 12 squared
                    YFactor = Convert.ToDouble(unitUFactor) * unitArea
                    yShgc = Convert.ToDouble(shgcValue) * unitArea

                    Dim qty As Double
                    ' Sublines use their mull parent's quantity, because the subline's own count
                    ' is per assembled unit.
                    If detail.IsMullSubline Then
                        qty = detail.MullParent.Quantity
                    Else
                        qty = detail.Quantity
                    End If
                    ' uFactorTotal sums U times area times quantity, xFactor sums SHGC times area
                    ' times quantity, and xShgc sums area times quantity. E.g. 12 sq ft at U 0.30,
                    ' qty 2, plus 4 sq ft at U 0.50, qty 1, gives 9.2 over 28, about 0.33.
                    uFactorTotal += YFactor * qty
                    xFactor += yShgc * qty
                    xShgc += unitArea * qty

                Next

            End If
            ' A zero total area means no qualifying detail, so both averages become 0 instead of
            ' dividing by zero.
            If xShgc > 0 Then
                weightedAvgUfactor = MathFunctions.RoundIt(uFactorTotal / xShgc, RoundItFormatTypes.TwoTrailing)
                weightedAvgSHGC = MathFunctions.RoundIt(xFactor / xShgc, RoundItFormatTypes.TwoTrailing)
                quote.WeightedAvguFactor = weightedAvgUfactor
                quote.WeightedAvgShgc = weightedAvgSHGC
            Else
                quote.WeightedAvguFactor = 0.0
                quote.WeightedAvgShgc = 0.0
            End If
        Catch ex As Exception
            ' Logs the failure and rethrows, so True is returned only when the averages have been
            ' written.
            m_logger.ErrorException("WeightedAverageCalculation()", ex)
            Throw
        End Try
        Return True
    End Function

End Module

''' <summary>
''' Exports quotes as CSV: one header row, then one row per distinct non-empty detail entity in each
''' selected quote.
''' </summary>
Public Class QuoteListExport

    Private m_quotes As IQuoteCollection
    Private m_fileExportPath As String
    Private m_selectedQuoteNumbers As List(Of String)

    Public Sub New(selectedQuoteNumbers As List(Of String), filePath As String)
        ' The collection is captured here, so Export looks up quote numbers in the collection as
        ' it was at construction time.
        m_quotes = QQContainer.OrderEngine.Quotes
        m_fileExportPath = filePath
        ' The caller's list is stored, not copied, so Export's fill-in of all quote numbers
        ' changes the caller's list too.
        m_selectedQuoteNumbers = selectedQuoteNumbers
    End Sub

    ''' <summary>
    ''' Writes the values for an order or Quote to the Stringbuilder Object.
    ''' </summary>
    Public Sub Export()

        Dim strFilePath As String = Nothing
        Dim csvHeaderSB As New StringBuilder
        Dim quoteOrderType As String = String.Empty
        Dim totalQty As Integer
        Dim distinctconfiglist As Dictionary(Of String, String)
        Dim qte As IQuote

        ' An empty selection means every quote; once filled, the list is no longer empty, so a
        ' later Export on this instance uses the same numbers.
        If m_selectedQuoteNumbers.Count = 0 Then
            For i = 0 To m_quotes.Count - 1
                m_selectedQuoteNumbers.Add(m_quotes(i).QuoteNumber)
            Next
        End If

        'Create header.
        csvHeaderSB.Append(My.Resources.I18nQuoteListExport.CsvFileHeader)
        csvHeaderSB.AppendLine()

        For Each quoteNum In m_selectedQuoteNumbers

            qte = m_quotes(quoteNum)
            ' Reset for each quote so no quantity carries over between quotes.
            totalQty = 0

            'Send in the Entity and pricing version that did not match the primary.
            'This is an error condition and reporting on it may be useful.
            'Using a dictionary to make sure bad entity and price version doies not get written more than once.
            distinctconfiglist = New Dictionary(Of String, String)

            'Getting the ttoal qty of the quote and all the details.
            totalQty = (From dtl As IDetail In qte.Details Select dtl.Quantity).Sum

            ' Each new entity writes one row, using the PriceVersion of the first detail seen with
            ' it; e.g. entities A, A, B give two rows. A quote whose details all lack an entity
            ' writes no row.
            For Each dtl As IDetail In qte.Details
                If (Not String.IsNullOrEmpty(dtl.Entity)) AndAlso Not distinctconfiglist.ContainsKey(dtl.Entity) Then
                    distinctconfiglist.Add(dtl.Entity, dtl.PriceVersion)
                    CSVData(qte, dtl.Entity, dtl.PriceVersion, totalQty, csvHeaderSB)
                End If
            Next
        Next

        ' The whole CSV is written in one call, and passing False replaces any existing file.
        My.Computer.FileSystem.WriteAllText(m_fileExportPath, csvHeaderSB.ToString, False)

    End Sub

    ''' <summary>
    '''  Writes the values for an order or Quote to the Stringbuilder Object.
    ''' </summary>
    ''' <param name="quote">The current quote.</param>
    ''' <param name="entity">The company entity.</param>
    ''' <param name="pricevserion">The price version.</param>
    ''' <param name="totalqty">Toatl qty of the quote.</param>
    ''' <param name="outputSB">The stringbuilder.</param>
    Private Sub CSVData(quote As IQuote, entity As String, pricevserion As String, totalqty As Integer, ByRef outputSB As StringBuilder)

        ' Stays empty when the quote is neither an order nor a quote, giving an empty second
        ' column.
        Dim quoteOrderType As String = String.Empty
        If quote.IsOrder Then
            quoteOrderType = My.Resources.I18nQuoteListExport.Order
        ElseIf quote.IsQuote Then
            quoteOrderType = My.Resources.I18nQuoteListExport.Quote
        End If

        ' Every field is wrapped in double quotes, and text fields have embedded quotes doubled.
        ' The currency values, date, quantity, entity and price version are appended without
        ' doubling.
        outputSB.Append(ControlChars.Quote)
        outputSB.Append(quote.QuoteNumber)
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(quoteOrderType.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote))
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(quote.SoldTo.Name.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote))
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(quote.Project.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote))
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(quote.Reference.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote))
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(ConvertToCurrency(quote.NetTotal))
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        ' ToShortDateString formats with the current culture, so the date column differs between
        ' machines with different regional settings.
        outputSB.Append(quote.QuoteDate.ToShortDateString)
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(quote.CustomerPO.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote))
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(quote.SalesmanName.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote))
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(totalqty)
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(ConvertToCurrency(quote.NetCustomColourChargeTotal))
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(entity)
        outputSB.Append(ControlChars.Quote & "," & ControlChars.Quote)
        outputSB.Append(pricevserion)
        outputSB.Append(ControlChars.Quote)
        ' Ends the row; the column order must match the CsvFileHeader resource written in Export.
        outputSB.AppendLine()
    End Sub

End Class
