Imports System.IO
Imports GenericAttributeNS
Imports EltaVex.MyExcel
Imports EltaVex.QuickQuote.Core
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports WinSCP

Partial Public Module QuoteFunctions

    Private CUSTOM_PRICING_WEB_SERVICE_URL As String = "https://ws.quotes.example/sales/GetCustomQuote"
    Private ORDER_ENTRY_WEB_SERVICE_URL As String = "https://ws.quotes.example/etxReader/ReaderServlet"
    Private CPT_ORDER_APPROVAL_API As String = CommonUrls.CommercialProjectURL & "/api/Projects/reqApproval/"
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger
    Private CPT_GET_PROJECT As String = CommonUrls.CommercialProjectURL & "/api/Projects/"

#Region "Public Methods"

    ''' <summary>
    ''' This function will check the current user against the customer number on the quote.
    ''' If the current user is a customer then the discount will be compared to the quote discounts.
    ''' If the discounts do not match then they will be changed in the system and a message will be displayed to the user.
    ''' </summary>
    ''' <param name="lineItem">Lineitem which will relay the current discounts.</param>
    ''' <param name="detail">Detail which will have the pricing discounts applied to it.</param>
    ''' <returns>True indicates there was a change to the discounts, false indicates no changes were made.</returns>
    Public Function CheckForDiscountChange(lineItem As ILineItem, detail As IDetail, beSilent As Boolean) As Boolean
        On Error GoTo L0
        Dim changeMade As Boolean = False
        Dim lineItemCatalog As ICatalog
        Dim newDiscount As Double = lineItem.DiscountFactor
        Dim _quote As IQuote
        Dim catLicense As ILicense

        lineItemCatalog = QQContainer.CatalogManager.Catalogs(detail.CatalogID)

        _quote = QQContainer.OrderEngine.Quotes(detail.QuoteNumber)

        catLicense = QQContainer.CatalogManager.License

        ' Only customers with pricing discounts, and only order types O, R, D or SALES, are
        ' checked.
        If lineItemCatalog.CustomerHasPricDisc(GetCustomerNumber(_quote)) _
            AndAlso ComparisonFunctions.Can_Do("O,R,D,SALES", lineItem.OrderType) Then
            ' A zero or negative discount factor never counts as a change.
            If Not detail.ProductLine Is Nothing AndAlso newDiscount > 0 Then
                ' Both sides are compared at three decimals, so 0.4567 and 0.4571 both round
                ' to 0.457 and count as equal.
                If Math.Round(newDiscount, 3) <> Math.Round(detail.Discounts.GetCustomerDiscounts(detail.CatalogID).Item(detail.ProductLine.ProductLineID).Summary, 3) Then
                    ' On a quote the discount is reported as changed but not written. Only an
                    ' order has its manufacturer discount updated.
                    If _quote.IsOrder Then
                        ' The stored value is a percentage, while DiscountFactor is a
                        ' fraction. A factor of 0.45 is written as 45.
                        detail.Discounts.UpdateManufacturerDiscount(detail.CatalogID, "Std", newDiscount * 100)
                    End If
                    changeMade = True
                End If
            End If
        End If

        ' Recursive calls pass beSilent True, so sub-lines never show their own message. The
        ' message shown here reflects only this line's own change.
        If changeMade AndAlso Not beSilent AndAlso Not QQContainer.CatalogManager.License.OrderCenterMode Then
            ' The percentage is shown to two places. A factor of 0.45678 is shown as 45.68.
            Dim msg As String = String.Format(I18nQuoteFunctions.BecauseYouAreACustomerTheDiscountsOnThisLineItemHaveBeenChanged & I18nQuoteFunctions.TheNewDiscountForThisLineItemIs, Environment.NewLine, QQContainer.Configuration.CompanyShortName, Math.Round(newDiscount * 100, 2))
            MsgBox(msg, MsgBoxStyle.Information, I18nQuoteFunctions.DiscountsChanged)
        End If

        ' Mull sub-lines are checked after the message, and any sub-line change makes the
        ' whole call return True.
        If lineItem.IsMull Then
            For Each subLine In lineItem.MullSubLines
                Dim detailKey As String = StringFunctions.FormatItemKey(subLine.LineItemID)
                Dim detail2 As IDetail = _quote.Details(detailKey)
                If CheckForDiscountChange(subLine, detail2, True) Then
                    changeMade = True
                End If
            Next
        End If

        Return changeMade
L0:
        ' When ErrMustStop is True, Resume re-runs the statement that raised the error.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.CheckForDiscountChange(lineItem,detail,beSilent)", New Object() {lineItem, detail, beSilent}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Checks the quote for any errors that would prevent successful Epicor export.
    ''' Shows a report based on what it finds.
    ''' </summary>
    ''' <param name="quoteList">The list of quotes to be checked for errors.</param>
    ''' <param name="progressIndicator">A progress indicator.</param>
    ''' <param name="exportReport">The report to which errors will be displayed.</param>
    Public Sub CheckQuoteListForErrors(quoteList As List(Of IQuote), progressIndicator As IProgressIndicator, exportReport As IQuoteExportErrorReport)
        On Error GoTo L0
        ' A null or empty list, or a missing report, shows nothing. The progress indicator is
        ' passed through and may be Nothing.
        If quoteList IsNot Nothing AndAlso quoteList.Count > 0 AndAlso exportReport IsNot Nothing Then
            Dim quoteExportErrors As IQuoteListErrors = QuoteErrorFunctions.GetExportErrors(quoteList, progressIndicator)
            exportReport.ShowReport(quoteExportErrors)
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.CheckQuoteListForErrors(quoteList,progressIndicator,exportReport)", New Object() {quoteList, progressIndicator, exportReport}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the detail's stored DXF bytes to the temp folder and returns the path. An empty
    ''' string is returned when there is no drawing.
    ''' </summary>
    Private Function CreatePictureDXFFile(quote As IQuote, detail As IDetail) As String
        On Error GoTo L0
        ' Both Nothing and a database null mean there is no drawing.
        If detail.PictureDXF Is Nothing OrElse IsDBNull(detail.PictureDXF) Then Return String.Empty

        Dim dxfFileName As String = $"{quote.QuoteNumber}_{detail.LineNumber}_{detail.MullLineNumber}.dxf"
        Dim dxfPath As String = Path.Combine(QQContainer.Configuration.ApplicationTempFolder, dxfFileName)

        If File.Exists(dxfPath) Then
            'first delete if exist
            File.Delete(dxfPath)
        End If

        ' Append is False, so the file holds only this detail's bytes.
        My.Computer.FileSystem.WriteAllBytes(dxfPath, detail.PictureDXF, False)

        Return dxfPath
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.CreatePictureDXFFile(quote,detail)", New Object() {quote, detail}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Creates a line item.
    ''' </summary>
    ''' <param name="quote">The current quote object.</param>
    ''' <param name="detail">The detail item to build the lineitem from.</param>
    Public Function CreateLineItemFromDetail(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem), detail As IDetail) As ILineItem
        Return CreateLineItemFromDetail(quote, lineitems, detail, Nothing)
    End Function

    ''' <summary>
    ''' Creates a line item.
    ''' </summary>
    ''' <param name="quote">The current quote object.</param>
    ''' <param name="detail">The detail item to build the lineitem from.</param>
    ''' <param name="progressIndicator">A progress indicator that will measure the progress of the action.</param>
    Public Function CreateLineItemFromDetail(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem), detail As IDetail, progressIndicator As IProgressIndicator) As ILineItem
        ' A missing quote returns Nothing without advancing progress.
        If quote Is Nothing Then
            Return Nothing
        End If

        Dim lineitem As ILineItem = Nothing
        '   do not create line item if this is a quick add Z item
        If detail.ItemType <> "Z" Then
            Dim _catalog As ICatalog = QQContainer.CatalogManager.Catalogs(detail.CatalogID)
            Dim entity As IEntity = _catalog.Entities(detail.Entity)
            Dim _customerNumber As String = GetCustomerID(quote)
            Dim chargeCustomerNumber As String = _catalog.GetChargeCustForCustNo(_customerNumber, detail.Entity)
            Dim priceVersion As IPriceVersion = _catalog.GetCurrentPriceVersionByCustomerNumber(detail.Entity, detail.PriceVersion, _customerNumber)
            Dim zipCode As String = quote.GetEnergyStarZipCode
            Dim generic As IGeneric = _catalog.FindGeneric(detail.GenericCode)

            ' This is built as a top-level item, with no inheritance list, no parent, no mull
            ' location and a 0,0 position.
            lineitem = CreateLineItem(_catalog, entity, priceVersion, zipCode, quote.IsQuote, _customerNumber, chargeCustomerNumber, detail.ItemKey, generic, detail.ItemNumber, detail.ResponseString, detail.StockNumber, detail.BookCode, Nothing, Nothing, String.Empty, CType(0, Single), CType(0, Single))
            lineitem.Quantity = detail.Quantity

            ' The parent is mapped before its sub-items, so the map holds it even if sub-item
            ' creation fails.
            If lineitems IsNot Nothing Then
                lineitems.Item(detail) = lineitem
            End If

            ' j-sysdrv mulls generate their sub-items from the line item itself. Other mulls
            ' build them from stored sub details.
            If lineitem.IsJSysDrvMull Then
                CreateSubLineItemsForJSysDrv(quote, lineitems, lineitem, detail, progressIndicator)
            Else
                CreateSubLineItems(quote, lineitems, lineitem, detail, progressIndicator)
            End If

            ' Drawing info is built only when the item is a mull and no graph exists yet.
            If lineitem.IsMull AndAlso lineitem.DrawingInfo.LineItemGraph Is Nothing Then
                SetLineitemDrawingInfo(lineitem)
            End If
        End If

        ' Each top-level detail counts once here. Sub-items advance the indicator where they
        ' are created.
        If progressIndicator IsNot Nothing Then progressIndicator.Value += 1

        Return lineitem
    End Function

    ''' <summary>
    ''' Creates a line item.
    ''' </summary>
    ''' <param name="entityId">The entity to create the lineitem from.</param>
    ''' <param name="lineitemId">The lineitem id to use for the lineitem.</param>
    ''' <param name="genericDescription">The description of the generic to create the lineitem from.</param>
    ''' <param name="responseString">The response string which will be used to populate attributes on the lineitem.</param>
    ''' <param name="itemsToInheritFrom">A list of lineitems which will have their attributes used to create this lineitem.</param>
    ''' <param name="parentLineItem">Used to assign the parent of the lineitem in the case of creating a accessory item.</param>
    Public Function CreateLineItem(catalog As ICatalog, entityId As String, priceVersionCode As String, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, genericDescription As String, itemNumber As String, responseString As String, stockNumber As String, bookcode As String, Optional itemsToInheritFrom As List(Of ILineItem) = Nothing, Optional parentLineItem As ILineItem = Nothing, Optional mullLocation As String = "", Optional positionX As Single = 0, Optional positionY As Single = 0) As ILineItem
        Dim entity As IEntity = catalog.Entities(entityId)
        Dim priceVersion As IPriceVersion = catalog.GetCurrentPriceVersionByCustomerNumber(entityId, priceVersionCode, customerNumber)
        Dim generic As IGeneric = catalog.FindGeneric(genericDescription)

        Return CreateLineItem(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, generic, itemNumber, responseString, stockNumber, bookcode, itemsToInheritFrom, parentLineItem, mullLocation, positionX, positionY)
    End Function

    ''' <summary>
    ''' Creates a line item.
    ''' </summary>
    ''' <param name="entity">The entity to create the lineitem from.</param>
    ''' <param name="lineitemId">The lineitem id to use for the lineitem.</param>
    ''' <param name="responseString">The response string which will be used to populate attributes on the lineitem.</param>
    ''' <param name="itemsToInheritFrom">A list of lineitems which will have their attributes used to create this lineitem.</param>
    ''' <param name="parentLineItem">Used to assign the parent of the lineitem in the case of creating a accessory item.</param>
    Public Function CreateLineItem(catalog As ICatalog, entity As IEntity, priceVersion As IPriceVersion, energyStarZipCode As String, isQuote As Boolean, customerNumber As String, chargeCustomerNumber As String, lineitemId As String, generic As IGeneric, itemNumber As String, responseString As String, stockNumber As String, bookcode As String, itemsToInheritFrom As List(Of ILineItem), parentLineItem As ILineItem, mullLocation As String, positionX As Single, positionY As Single) As ILineItem
        Dim attributerSettings As AttributerSettings = New AttributerSettings(True, True, True, Attributer.OperatingModes.Normal)

        ' The sources are tried in a fixed order: item number, response string, stock number,
        ' book code, then generic. The first non-empty one wins.
        If Not String.IsNullOrEmpty(itemNumber) Then
            ' The item number path is for accessory items, which may not have a parent.
            If parentLineItem IsNot Nothing Then
                Throw New ArgumentException("An accessory item cannot have a parent lineitem.", "parentLineItem")
            End If

            Return QQContainer.Attributer.NewLineItemByItemNumber(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, itemNumber, responseString, attributerSettings)

        ElseIf Not String.IsNullOrEmpty(responseString) Then
            Return QQContainer.Attributer.NewLineItemByResponseString(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, generic, responseString, parentLineItem, mullLocation, positionX, positionY, attributerSettings)

        ElseIf Not String.IsNullOrEmpty(stockNumber) Then
            Return QQContainer.Attributer.NewLineItemByStockNumber(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, stockNumber, itemsToInheritFrom, parentLineItem, mullLocation, positionX, positionY, attributerSettings)

        ElseIf Not String.IsNullOrEmpty(bookcode) Then
            Return QQContainer.Attributer.NewLineItemByBookCode(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, bookcode, itemsToInheritFrom, parentLineItem, mullLocation, positionX, positionY, attributerSettings)

        ElseIf generic IsNot Nothing Then
            Return QQContainer.Attributer.NewLineItemByGeneric(catalog, entity, priceVersion, energyStarZipCode, isQuote, customerNumber, chargeCustomerNumber, lineitemId, generic, itemsToInheritFrom, parentLineItem, mullLocation, positionX, positionY, attributerSettings)

        Else
            ' With no identifying source at all, Nothing is returned.
            Return Nothing

        End If
    End Function

    ''' <summary>
    ''' Creates a template lineitem.
    ''' </summary>
    ''' <param name="entityId">The entity to create the lineitem from.</param>
    ''' <param name="lineitemId">The lineitem id to use for the lineitem.</param>
    ''' <param name="genericDescription">The description of the generic to create the lineitem from.</param>
    ''' <param name="responseString">The response string which will be used to populate attributes on the lineitem.</param>
    Public Function CreateTemplate(catalog As ICatalog, entityId As String, lineitemId As String, genericDescription As String, responseString As String) As ILineItem
        Dim entity As IEntity = catalog.Entities(entityId)
        Dim generic As IGeneric = catalog.FindGeneric(genericDescription)

        Return CreateTemplate(catalog, entity, lineitemId, generic, responseString)
    End Function

    ''' <summary>
    ''' Creates a template lineitem
    ''' </summary>
    ''' <param name="entity">The entity to create the lineitem from.</param>
    ''' <param name="lineitemId">The lineitem id to use for the lineitem.</param>
    ''' <param name="responseString">The response string which will be used to populate attributes on the lineitem.</param>
    Public Function CreateTemplate(catalog As ICatalog, entity As IEntity, lineitemId As String, generic As IGeneric, responseString As String) As ILineItem
        Dim attributerSettings As AttributerSettings = New AttributerSettings(True, True, True, Attributer.OperatingModes.Normal)

        ' A response string is used only when a generic is also present. Without a generic,
        ' Nothing is returned.
        If Not String.IsNullOrEmpty(responseString) AndAlso generic IsNot Nothing Then
            Return QQContainer.Attributer.NewTemplateByResponseString(catalog, entity, lineitemId, generic, responseString, attributerSettings)
        ElseIf generic IsNot Nothing Then
            Return QQContainer.Attributer.NewTemplateByGeneric(catalog, entity, lineitemId, generic, attributerSettings)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds line items for the stored sub details of a mull, depth first. A detail that is
    ''' not a mull returns at once, leaving its discounts and discount properties untouched.
    ''' </summary>
    Public Sub CreateSubLineItems(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem), parentLineitem As ILineItem, parentDetail As IDetail, Optional progressIndicator As IProgressIndicator = Nothing, Optional useQuoteDiscounts As Boolean = False)
        On Error GoTo L0
        If Not parentDetail.IsMull Then
            Exit Sub
        End If

        Dim subLines As List(Of IDetail) = quote.Details.GetMullSubLinesByMullParent(parentDetail)
        For Each subLine In subLines
            Dim subGeneric As IGeneric = parentLineitem.ProductCatalog.FindGeneric(subLine.GenericCode)
            ' Catalog, entity, price version, zip code and customer come from the parent line
            ' item. Only the item identity and position come from the sub detail.
            Dim subLineItem As ILineItem = CreateLineItem(parentLineitem.ProductCatalog, parentLineitem.Entity, parentLineitem.PriceVersionObject, parentLineitem.EnergyStarZipCode, quote.IsQuote, parentLineitem.CustomerID, parentLineitem.ChargeCustNumber, subLine.ItemKey, subGeneric, subLine.ItemNumber, subLine.ResponseString, subLine.StockNumber, subLine.BookCode, Nothing, parentLineitem, subLine.MullLocation, CSng(subLine.PictureX), CSng(subLine.PictureY))

            If lineitems IsNot Nothing Then
                lineitems.Item(subLine) = subLineItem
            End If

            If progressIndicator IsNot Nothing Then
                progressIndicator.Value += 1
            End If

            ' Nested mulls are built before this level's discounts are applied.
            CreateSubLineItems(quote, lineitems, subLineItem, subLine, progressIndicator, useQuoteDiscounts)

        Next

        ' Quote-level customer discounts are copied onto the parent detail before its discount
        ' properties are set, so the line item picks up the copied values.
        If useQuoteDiscounts Then
            Dim catalogID As Guid = parentDetail.CatalogID

            parentDetail.Discounts.CopyCustomerDiscounts(catalogID, quote.Discounts(catalogID).GetCustomerDiscounts(catalogID))
        End If

        ' update the pricing discount properties
        SetLineItemDiscountProperties(parentLineitem, parentDetail, quote)
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.CreateSubLineItems(quote,lineitems,parentLineitem,parentDetail,progressIndicator,useQuoteDiscounts)", New Object() {quote, lineitems, parentLineitem, parentDetail, progressIndicator, useQuoteDiscounts}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    '''  for jsysdrv mulls, create the sub lineitems and details
    ''' </summary>
    ''' <param name="quote">The current quote object.</param>
    ''' <param name="parentLineitem">corresponds to quickquote draw mull lineitem</param>
    ''' <param name="parentDetail">corresponds to quickquote draw mull detail</param>
    Public Sub CreateSubLineItemsForJSysDrv(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem), parentLineitem As ILineItem, parentDetail As IDetail, progressIndicator As IProgressIndicator)
        Try
            ' The sublines are generated from the line item before any stored details are
            ' looked at. Reconciliation below depends on them existing.
            parentLineitem.MullSubLines.CreateJSysDrvSublines(progressIndicator)
            Dim catalogId As Guid = parentDetail.CatalogID
            Dim productLineId As String = parentLineitem.ProductLineID

            ' One Discount built from the parent's customer discount for this product line is
            ' passed to every sub detail created below.
            Dim newDiscounts As New Core.Discount(productLineId, catalogId)
            newDiscounts.CopyObject(parentDetail.Discounts.GetCustomerDiscounts(catalogId).Item(productLineId))

            Dim existingSubDetails As List(Of IDetail) = quote.Details.GetMullSubLinesByMullParent(parentDetail)
            ' With no stored sub details, this is the first load and details are created for
            ' every subline. Otherwise the stored details are reconciled.
            If existingSubDetails.Count = 0 Then
                'create the sub details and set the lineitem ids for each sub lineitem
                CreateDetailsFromJSysDrvSublines(quote, lineitems, parentLineitem, parentDetail, newDiscounts)
            Else
                'for each jsysdrv sub line try to get the details, but if no detail is matched for the position, create a new one.
                'for each detail try to find a jsysdrv lineitem, but don't create one if not matched
                UpdateJSysDrvSublinesFromDetails(quote, lineitems, parentLineitem, parentDetail, newDiscounts)
            End If

            parentLineitem.MullSubLines.SetXYPositionsBasedOnTitan()

            ' The nested lookup uses LineItemID as the detail key. This only works because
            ' reconciliation set each subline's LineItemID to its detail's ItemKey.
            For Each l As ILineItem In parentLineitem.MullSubLines
                If l.IsMull Then
                    Dim d As IDetail = quote.Details(l.LineItemID)
                    CreateSubLineItemsForJSysDrv(quote, lineitems, l, d, progressIndicator)
                End If
            Next

            ' IsLoading is cleared only after nested mulls finish. If an exception is thrown,
            ' it is left unchanged.
            parentLineitem.IsLoading = False

        Catch ex As GenericNotFoundException
            Throw
        Catch ex As Exception
            m_logger.ErrorException("Line " & parentDetail.LineNumber.ToString, ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Creates and adds one sub detail for a j-sysdrv subline, and recurses into nested mulls.
    ''' Each nested level numbers its sublines from 1 under the new detail.
    ''' </summary>
    Private Function CreateDetailFromJSysDrvSubline(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem), jSysDrvSubLine As ILineItem, lineNumber As Integer, parentDetail As IDetail, newDiscounts As Core.Discount) As IDetail
        ' The sub detail takes the parent's item key, line number, catalog, entity and product
        ' line. The subline supplies only the position number and generic.
        Dim detail As IDetail = quote.Details.NewDetail(parentDetail.ItemKey, parentDetail.LineNumber, parentDetail.LineNumber, lineNumber, parentDetail.CatalogID, parentDetail.Entity, parentDetail.ProductLine, newDiscounts, "X", jSysDrvSubLine.Generic.Description, jSysDrvSubLine.Generic.GenericItemID)
        detail.IsMull = jSysDrvSubLine.IsMull
        detail.MullLocation = jSysDrvSubLine.MullPosition

        'update line item with new masked price
        'first, set all the attribute values on the line item based on the response string
        jSysDrvSubLine.CheckAllAttributes(True)
        'second, update the detail object based on what is on the line item
        UpdateThisLineItemInMemory(jSysDrvSubLine, detail)

        'persist new detail to master detail table, which will cause both new detail and new io_detail to be created.
        'Note: this piggy-backs on code that copies/pastes mull subline details for draw mull code.
        'Add one specific detail object to the quote object.
        quote.Details.Add(detail)

        'set the new detail item key in the lineitem so that when the new line items are created next time, the detail will get updated instead of again inserted.
        If lineitems IsNot Nothing Then
            lineitems.Item(detail) = jSysDrvSubLine
        End If
        jSysDrvSubLine.LineItemID = detail.ItemKey

        ' The nested sublines are numbered under the new detail, so that detail must be added
        ' first.
        If jSysDrvSubLine.IsMull Then
            CreateDetailsFromJSysDrvSublines(quote, lineitems, jSysDrvSubLine, detail, newDiscounts)
        End If

        Return detail
    End Function

    Private Sub CreateDetailsFromJSysDrvSublines(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem), parentLineitem As ILineItem, parentDetail As IDetail, newDiscounts As Core.Discount)
        'for each lineitem, create a detail
        For i As Integer = 0 To parentLineitem.MullSubLines.Count - 1
            Dim jSysDrvSubLine As ILineItem = parentLineitem.MullSubLines.Item(i)
            CreateDetailFromJSysDrvSubline(quote, lineitems, jSysDrvSubLine, i + 1, parentDetail, newDiscounts)
        Next
    End Sub

    ''' <summary>
    ''' Reconciles regenerated j-sysdrv sublines with stored sub details by mull position.
    ''' Matched details are reused, missing ones are created, and leftover ones are deleted from
    ''' the quote.
    ''' </summary>
    Private Sub UpdateJSysDrvSublinesFromDetails(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem), parentLineitem As ILineItem, parentDetail As IDetail, newDiscounts As Core.Discount)
        Dim subDetails As List(Of IDetail) = quote.Details.GetMullSubLinesByMullParent(parentDetail)
        Dim lineNumber As Integer = subDetails.Count

        'for each lineitem, find the detail that is on the same mull position then update its response string with the one from the line item
        For Each jSysDrvSubLine As ILineItem In parentLineitem.MullSubLines
            ' A subline without a mull position gets no detail and no LineItemID here, so no
            ' stored detail can stay linked to it.
            If String.IsNullOrEmpty(jSysDrvSubLine.MullPosition) Then
                m_logger.Warn("A j-sysdrv subline was created without a mull position value.")
            Else
                Dim matchingSubDetail As IDetail = Nothing
                For Each d As IDetail In subDetails
                    'to get the mull position, look at the detail's response string first, but fall back to the mull location property, just as the constructILineItem code does.
                    Dim mullPosition As String = ResponseStringFunctions.GetResponseStringValue(d.ResponseString, "MIDEVIOSysDrvMullPosition")
                    If String.IsNullOrEmpty(mullPosition) Then
                        mullPosition = d.MullLocation
                    End If

                    ' The match ignores case and stops at the first hit. If two stored details
                    ' share a position, only the first is linked. The second is removed below
                    ' unless another subline carries its key.
                    If String.Equals(mullPosition, jSysDrvSubLine.MullPosition, StringComparison.OrdinalIgnoreCase) Then
                        matchingSubDetail = d
                        Exit For
                    End If
                Next

                If matchingSubDetail Is Nothing Then
                    'the current detail object represents the line item perfectly, but no detail object exists for the row, so a new detail is created.
                    Dim warning As String = String.Format("A detail object that matches the j-sysdrv object was not found.  One will be created.  line number={0}, mull position={1}", parentDetail.LineNumber, jSysDrvSubLine.MullPosition)
                    m_logger.Warn(warning)

                    lineNumber += 1
                    Dim subDetail As IDetail = CreateDetailFromJSysDrvSubline(quote, lineitems, jSysDrvSubLine, lineNumber, parentDetail, newDiscounts)
                    jSysDrvSubLine.LineItemID = subDetail.ItemKey
                    If lineitems IsNot Nothing Then
                        lineitems.Item(subDetail) = jSysDrvSubLine
                    End If
                Else
                    ' A generic mismatch is only logged. The stored detail keeps its
                    ' GenericCode, and the subline keeps its own generic.
                    If Not String.Equals(jSysDrvSubLine.GenericItemID, matchingSubDetail.GenericCode, StringComparison.OrdinalIgnoreCase) Then
                        'If something completely different was done, such as translating a rectangular line item to a round quadrant, then the generic code on the detail will be wrong, so we want to notify about this condition
                        'but there's not a lot that can be done about such a user messing around in the response string of a j-sysdrv.  
                        m_logger.Warn("The generic on the detail object does not match the generic on the j-sysdrv object.")
                    End If

                    If lineitems IsNot Nothing Then
                        lineitems.Item(matchingSubDetail) = jSysDrvSubLine
                    End If
                    jSysDrvSubLine.LineItemID = matchingSubDetail.ItemKey
                    ' The stored response string overrides the generated attributes. The
                    ' attributes are then checked so dependent values reflect it.
                    jSysDrvSubLine.PopulateAttributesFromResponseString(matchingSubDetail.ResponseString)
                    jSysDrvSubLine.CheckAllAttributes(True)

                End If
            End If
        Next

        'remove extra details that did not match with a lineitem
        For Each aDetail As IDetail In subDetails
            Dim imatchLineItem As Boolean = False
            For Each jSysDrvSubLine As ILineItem In parentLineitem.MullSubLines
                If String.Equals(aDetail.ItemKey, jSysDrvSubLine.LineItemID, StringComparison.OrdinalIgnoreCase) Then
                    imatchLineItem = True
                    Exit For
                End If
            Next

            If Not imatchLineItem Then
                quote.Details.Remove(aDetail)
            End If
        Next
    End Sub

#End Region

End Module
