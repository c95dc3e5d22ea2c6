' Copies the state of configured line items onto the quote details that store them, works out each
' line's discounts, and recomputes detail net prices when quote-level discounts change.
' SaveThisLineItem pushes a line item into its detail through UpdateThisLineItemInMemory, which in
' turn calls UpdateBLDrawInfoOnDetail, and only then saves the detail.
' UpdateLinesAndSublinesInMemory and SetLineItemDiscountProperties repeat their work for every
' mull subline, finding each subline's detail in the quote's Details collection. Every public
' routine sends failures to the shared HuntERR31 handler, passing its own method string and
' arguments.
Imports System.IO
Imports EltaVex.QuickQuote.CatalogManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Reports
Imports EltaVex.QuickQuote.Interfaces.ServiceCallCom

Partial Public Module QuoteFunctions

#Region "Save methods"

    ''' <summary>
    ''' Module-level re-entrancy flag shared by every caller of SaveThisLineItem. While it is set,
    ''' further calls return at once and nothing is saved. It is cleared on normal exit and in the
    ''' error handler before the error is reported.
    ''' </summary>
    Dim inSave As Boolean
    ''' <summary>
    ''' Call this method if you need to save a Line Item
    ''' </summary>
    ''' <param name="lineItem"></param>
    ''' <param name="detail"></param>
    ''' <remarks></remarks>
    Public Sub SaveThisLineItem(ByVal lineItem As Interfaces.Attributer.ILineItem,
                                ByVal detail As Interfaces.OrderEngine.IDetail)
        ' Identifies this routine to the common error handler.
        Dim method As String = "QuoteFunctions.SaveThisLineItem(lineItem,detail)"

        ' A call made while another save is in progress is dropped silently rather than queued.
        If inSave Then
            Exit Sub
        End If
        inSave = True
        ' The handler is armed only after the flag is set, so any later failure reaches the
        ' handler that clears it again.
        On Error GoTo ErrorHandler

        ' A null line item or detail skips both the update and the save, but the flag is still
        ' cleared below.
        If lineItem IsNot Nothing AndAlso detail IsNot Nothing Then

            'Logic has been changed so we now update the in memory details before we save. If we do this after we save
            'the detail it will cause the line item to be invalidated to include part numbers that are changed in subsequent screens
            UpdateThisLineItemInMemory(lineItem, detail)
            detail.Save()

        End If ' If lineItem IsNot Nothing AndAlso detail IsNot Nothing Then

        inSave = False
        Exit Sub

ErrorHandler:

        ' When ErrMustStop returns True, Resume re-runs the failing statement with inSave still
        ' set. Otherwise the flag is cleared so later saves are not blocked forever.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        inSave = False

        ' Call the common error handling routine.
        HuntERR31.HuntERR31.ErrorIn(method, New Object() {lineItem, detail}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region

#Region "Update Discounts"

    ''' <summary>
    ''' Sets the price level, order type and the license, manufacturer and customer discounts on a
    ''' line item from its detail and quote, then derives the discount factor according to the
    ''' catalog's discount style. For a non-charged service case it replaces both discount sets. It
    ''' also sets the price-discount-only flag, the customer ID and the charge customer, and finally
    ''' recurses into mull sublines.
    ''' </summary>
    Public Sub SetLineItemDiscountProperties(ByVal lineItem As ILineItem, ByVal detail As IDetail, ByVal quote As IQuote)
        Dim method As String = "QuoteFunctions.SetLineItemDiscountProperties(lineItem,detail,quote)"
        Dim manufacturerDiscounts As EltaVex.QuickQuote.Core.Discount
        Dim customerDiscounts As EltaVex.QuickQuote.Core.Discount
        Dim serviceDiscount As EltaVex.QuickQuote.Core.Discount
        Dim licenseDiscounts As IDiscount
        On Error GoTo ErrorHandler

        lineItem.PriceLevel = quote.SoldTo.PriceLevel

        Dim useSalesDiscount As Boolean = False
        ' The "Sales" system discounts are only used for the sales customer number
        ' when none of the other discount rules apply.
        Select Case True
            Case Not String.Equals("SALES", MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum, StringComparison.OrdinalIgnoreCase)
            Case (quote.IsServiceCase) AndAlso (Not quote.ServiceCase.IsChargedService)
            Case (MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License.OrderCenterMode) ' Order Center discount
            Case (Not quote.UseEndCustDiscount)
            Case Else
                useSalesDiscount = True
        End Select

        ' UsePricDiscOnly later tests this OrderType against its "O,D,R,SALES" list, so a quote
        ' Status not on that list turns discount-only pricing off.
        If useSalesDiscount Then
            lineItem.OrderType = "SALES"
        Else
            lineItem.OrderType = quote.Status
        End If

        Dim catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog = detail.Catalog

        ' Get the license discounts for the company of this catalog.
        licenseDiscounts = Nothing
        ' LicenseDiscounts is assigned only when the company's discounts contain entries. If they
        ' do not, whatever the line item already held is left in place.
        With MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License
            licenseDiscounts = .GetDiscounts(catalog.CatalogConfig.CompanyEPCID)
            If licenseDiscounts.ContainsDiscounts Then
                lineItem.LicenseDiscounts = licenseDiscounts
            End If
        End With ' License

        Dim catalogID As Guid = detail.CatalogID
        Dim productLineID As String = detail.ProductLine.ProductLineID
        ' New Core.Discount objects are filled through CopyObject. The customer entry is picked by
        ' the detail's product line ID from the catalog's customer discounts, and the manufacturer
        ' entry comes from the same catalog.
        customerDiscounts = New Core.Discount()
        manufacturerDiscounts = New Core.Discount()
        customerDiscounts.CopyObject(detail.Discounts.GetCustomerDiscounts(catalogID)(productLineID))
        manufacturerDiscounts.CopyObject(detail.Discounts.GetManufacturerDiscount(catalogID))

        ' DiscountStyle2 always takes the customer summary, adjusts it for the price level and
        ' runs CheckForDiscountChange. Other styles touch the factor only when the detail has
        ' customer discounts and a product line.
        If (catalog.CatalogConfig.DiscountStyle = DiscountStyle.DiscountStyle2) Then
            lineItem.DiscountFactor = customerDiscounts.Summary
            lineItem.SetDiscountFactorFromPriceLevel()
            CheckForDiscountChange(lineItem, detail, True)
        Else
            If detail.Discounts.HasCustomerDiscounts AndAlso detail.ProductLine IsNot Nothing Then
                ' Plain customer discounts give the factor directly. Margin markups zero it and,
                ' unless a markup amount is present, derive it with SetMarginDiscountFactor from
                ' the customer and manufacturer discounts. If neither applies, the existing factor
                ' is kept.
                If customerDiscounts.ContainsCustomerDiscounts Then
                    lineItem.DiscountFactor = customerDiscounts.Summary
                ElseIf customerDiscounts.ContainsMarginMarkups Then
                    lineItem.DiscountFactor = 0
                    If Not customerDiscounts.HasMarkupAmount Then
                        lineItem.SetMarginDiscountFactor(customerDiscounts, lineItem.GetManufacturerDiscounts(manufacturerDiscounts))
                    End If
                End If
            End If
        End If

        lineItem.ManufacturerDiscounts = manufacturerDiscounts
        lineItem.CustomerDiscounts = customerDiscounts

        ' A non-charged service case discards the discounts just assigned. It puts new objects for
        ' the same product lines and catalog in their place, keeps the customer product
        ' description, and calls UpdateValue("1", 100) on the customer set.
        If quote.IsServiceCase AndAlso Not quote.ServiceCase.IsChargedService Then
            serviceDiscount = New EltaVex.QuickQuote.Core.Discount(lineItem.ManufacturerDiscounts.ProductLineID, detail.CatalogID)
            lineItem.ManufacturerDiscounts = serviceDiscount
            serviceDiscount = New EltaVex.QuickQuote.Core.Discount(lineItem.CustomerDiscounts.ProductLineID, detail.CatalogID)
            serviceDiscount.ProductDescription = lineItem.CustomerDiscounts.ProductDescription
            serviceDiscount.UpdateValue("1", 100)
            lineItem.CustomerDiscounts = serviceDiscount
        End If

        ' The line item's result is mirrored onto the detail so both carry the same flag.
        lineItem.UsePricDiscOnly = UsePricDiscOnly(lineItem)
        detail.UsePricDiscOnly = lineItem.UsePricDiscOnly

        Dim customerId As String = Nothing

        With MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License

            lineItem.CustomerID = GetCustomerID(quote)

        End With ' License

        ' Once we know the customer number, assign the charge customer number to the line item.
        lineItem.ChargeCustNumber = catalog.GetChargeCustForCustNo(lineItem.CustomerID, lineItem.EntityID)

        ' Each subline's detail is looked up by the raw LineItemID, and the same quote is passed
        ' down, so nested mulls are handled recursively.
        If lineItem.IsMull Then
            For Each subline As ILineItem In lineItem.MullSubLines
                Dim subdetail As IDetail = quote.Details.Item(subline.LineItemID)
                SetLineItemDiscountProperties(subline, subdetail, quote)
            Next
        End If
        Exit Sub

ErrorHandler:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        ' Call the common error handling routine.
        HuntERR31.HuntERR31.ErrorIn(method, New Object() {lineItem, detail, quote}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Returns True only when the customer ID is not blank after Trim, Can_Do accepts the order
    ''' type against "O,D,R,SALES", and GetDiscountFactor returns a non-zero factor. AndAlso
    ''' short-circuits, so a blank customer ID such as "   " returns False without looking up any
    ''' factor.
    ''' </summary>
    Private Function UsePricDiscOnly(ByVal lineitem As ILineItem) As Boolean
        Dim method As String = "QuoteFunctions.UsePriceDiscOnly(lineitem)"
        On Error GoTo ErrorHandler

        Dim result As Boolean = False
        If Not String.IsNullOrEmpty(Trim(lineitem.CustomerID)) AndAlso Can_Do("O,D,R,SALES", lineitem.OrderType) Then
            ' if disc only, grab the mfr disc column items.
            result = GetDiscountFactor(lineitem.License, lineitem, lineitem.ProductCatalog.DataManager) <> 0
        End If

        ' If ErrorIn returns after an error, control reaches End Function and the result is False,
        ' the Boolean default.
        Return result

ErrorHandler:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        ' Call the common error handling routine.
        HuntERR31.HuntERR31.ErrorIn(method, lineitem, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Copies the catalog's print/draw cross-reference values for a line item into the detail's BL
    ''' fields and print details, and resolves which drawing file or marker the detail should show.
    ''' It also sets DrawingXml only when that marker is "XML".
    ''' </summary>
    Public Sub UpdateBLDrawInfoOnDetail(ByVal detail As IDetail, ByVal lineItem As ILineItem)
        Dim method As String = "QuoteFunctions.UpdateBLDrawInfoOnDetail(detail,lineItem)"
        On Error GoTo ErrorHandler

        Dim extractedDrawingName As String = String.Empty
        If lineItem IsNot Nothing AndAlso detail IsNot Nothing Then

            Dim catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(detail.CatalogID)
            Dim filePath As String
            Dim imageName As String
            Dim printdraw As Interfaces.ProductCatalogs.IPrintDrawXRef = catalog.GetPrintDrawXref(lineItem)
            Dim details As String() = printdraw.GetDetails

            ' Dim t(n - 1) creates n slots, so an empty details array gives a zero-length array.
            ' That array is assigned to PrintDetails and then filled with Array.Copy.
            Dim t(details.Length - 1) As String
            detail.PrintDetails = t
            Array.Copy(details, detail.PrintDetails, details.Length)

            detail.PrintSizeLabel = printdraw.PrintSizeLabel
            detail.PrintSizeDescription1 = printdraw.PrintSizeDescription1
            detail.PrintSizeDescription2 = printdraw.PrintSizeDescription2
            detail.BLDimensionA = printdraw.DimensionA
            detail.BLDimensionB = printdraw.DimensionB
            detail.BLDimensionC = printdraw.DimensionC
            detail.BLDimensionD = printdraw.DimensionD
            detail.BLDimensionE = printdraw.DimensionE
            detail.BLDimensionF = printdraw.DimensionF
            detail.BLDimensionV = printdraw.DimensionV
            detail.BLDrawFlag = printdraw.DrawFlag

            ' Check to see if the user supplied an image.
            filePath = catalog.CatalogSettings.DrawingsFolder

            imageName = printdraw.DrawingName

            ' InkX uses parts that limit them to the drawing name "XML".  If this name
            ' is present, we are going to use the XML from the catalog item to generate
            ' line item specific drawing in InkX.  Basically, the entry "XML" will
            ' instruction the XRef Processor to use the XML in the ProductCatalogs.DrawingXml
            ' column as the specific drawing to send to InkX for generation of the specific
            ' drawing.
            If String.Equals("XML", imageName, StringComparison.OrdinalIgnoreCase) Then
                ' The literal marker is stored instead of a file path. It is checked again at the
                ' end of this routine to copy the line item's DrawingXML.
                detail.BLDrawName = "XML"
            Else


                ' When the line item has an item ID, the routine first looks for the
                ' cross-reference drawing name in the catalog's DrawingsFolder. If that file is
                ' missing, it tries "item" plus the ID with .jpg, .gif, .png and .bmp in that
                ' order, and the first file found wins. For ID "42" it checks folder\item42.jpg
                ' first. If none exists, the name becomes "N/A". ItemNumber is set in both cases.
                If Not String.IsNullOrEmpty(lineItem.ItemID) Then
                    If Not String.IsNullOrEmpty(imageName) Then
                        imageName = Path.Combine(filePath, imageName)
                        If File.Exists(imageName) Then
                            extractedDrawingName = imageName
                            detail.BLDrawName = imageName
                            detail.ItemNumber = lineItem.ItemID
                        End If
                    End If
                    If String.IsNullOrEmpty(extractedDrawingName) Then
                        imageName = Path.Combine(filePath, "item" & lineItem.ItemID)
                        If File.Exists(imageName & ".jpg") Then
                            imageName &= ".jpg"
                        ElseIf File.Exists(imageName & ".gif") Then
                            imageName &= ".gif"
                        ElseIf File.Exists(imageName & ".png") Then
                            imageName &= ".png"
                        ElseIf File.Exists(imageName & ".bmp") Then
                            imageName &= ".bmp"
                        Else
                            imageName = String.Empty
                        End If

                        If Not String.IsNullOrEmpty(imageName) Then
                            detail.BLDrawName = imageName
                        Else
                            detail.BLDrawName = "N/A"
                        End If
                        detail.ItemNumber = lineItem.ItemID
                    End If
                ElseIf Not printdraw.CustomBarPattern Then
                    ' Make sure the drawing is cleared out if there is no specific drawing.
                    detail.PictureDXF = Nothing
                    detail.BLDrawName = "N/A"
                    ' The user didn't enter an image but some products are auto-matched.
                    If Not String.IsNullOrEmpty(imageName) Then
                        imageName = Path.Combine(catalog.CatalogSettings.DrawingsFolder, imageName)
                        If File.Exists(imageName) Then
                            detail.BLDrawName = imageName
                        End If
                    End If
                ElseIf detail.PictureDXF Is Nothing Then
                    detail.BLDrawName = "N/A"
                    If Not String.IsNullOrEmpty(imageName) Then
                        imageName = Path.Combine(catalog.CatalogSettings.DrawingsFolder, imageName)
                        If File.Exists(imageName) Then
                            detail.BLDrawName = imageName
                        End If
                    End If
                End If
            End If

            detail.BLExtTrim = printdraw.ExtTrim
            detail.BLGlazing = printdraw.Glazing

            Dim handing As String() = Nothing

            ' All eight slots are blanked first so handings from an earlier pass do not linger.
            ' For example, three handings fill slots 1 to 3 and leave 4 to 8 empty. Any handing
            ' after the eighth is ignored.
            detail.BLHanding1 = String.Empty
            detail.BLHanding2 = String.Empty
            detail.BLHanding3 = String.Empty
            detail.BLHanding4 = String.Empty
            detail.BLHanding5 = String.Empty
            detail.BLHanding6 = String.Empty
            detail.BLHanding7 = String.Empty
            detail.BLHanding8 = String.Empty

            handing = printdraw.GetHandings
            Dim c As Integer = handing.Length
            If c >= 1 Then detail.BLHanding1 = handing(0)
            If c >= 2 Then detail.BLHanding2 = handing(1)
            If c >= 3 Then detail.BLHanding3 = handing(2)
            If c >= 4 Then detail.BLHanding4 = handing(3)
            If c >= 5 Then detail.BLHanding5 = handing(4)
            If c >= 6 Then detail.BLHanding6 = handing(5)
            If c >= 7 Then detail.BLHanding7 = handing(6)
            If c >= 8 Then detail.BLHanding8 = handing(7)

            detail.BLLitesHighA = printdraw.LitesHA
            detail.BLLitesHighB = printdraw.LitesHB
            detail.BLLitesHighC = printdraw.LitesHC
            detail.BLLitesHighD = printdraw.LitesHD
            detail.BLLitesHighE = printdraw.LitesHE
            detail.BLLitesHighF = printdraw.LitesHF
            detail.BLSmrHighA = printdraw.SmrHA
            detail.BLSmrHighB = printdraw.SmrHB
            detail.BLSmrHighC = printdraw.SmrHC
            detail.BLSmrHighD = printdraw.SmrHD
            detail.BLLiteSpec = printdraw.LiteSpec
            detail.BLSmrSpec = printdraw.SmrSpec
            detail.BLLitesWideA = printdraw.LitesWA
            detail.BLLitesWideB = printdraw.LitesWB
            detail.BLLitesWideC = printdraw.LitesWC
            detail.BLLitesWideD = printdraw.LitesWD
            detail.BLLitesWideE = printdraw.LitesWE
            detail.BLLitesWideF = printdraw.LitesWF
            detail.BLSmrWideA = printdraw.SmrWA
            detail.BLSmrWideB = printdraw.SmrWB
            detail.BLSmrWideC = printdraw.SmrWC
            detail.BLSmrWideD = printdraw.SmrWD
            detail.BLLiteType = printdraw.LiteType
            detail.BLSmrType = printdraw.SmrType
            detail.BLLocation = detail.Symbol ' Use the symbol instead of the entity.
            detail.BLModifyDim = printdraw.ModifyDim
            detail.BLMullPosition = printdraw.MullPosition
            detail.BLQuoteNumber = detail.QuoteId.ToString
            detail.BLROFlag = printdraw.ROFlag
            detail.BLTotalLites = printdraw.TotalLights
            detail.BLRadiusLitesInfo = printdraw.RadiusLitePattern
            detail.BLRailArray = printdraw.ExtractRailPanel

            ' Set the DrawingXml property just before we leave.
            If String.Equals("XML", detail.BLDrawName, StringComparison.OrdinalIgnoreCase) Then
                detail.DrawingXml = lineItem.DrawingXML
            Else
                detail.DrawingXml = String.Empty
            End If

        End If

        Exit Sub

ErrorHandler:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        ' Call the common error handling routine.
        HuntERR31.HuntERR31.ErrorIn(method, New Object() {detail, lineItem}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Delegates with no previous discounts and an empty catalog ID. In All mode that means every
    ''' detail that is not a "Z" line is updated. In MatchPreviousDiscounts mode the empty ID never
    ''' equals a detail's catalog ID, so nothing is updated.
    ''' </summary>
    Public Sub UpdateLineItemDiscounts(ByVal quote As IQuote, ByVal changeMode As Enumerations.ELineItemDiscountChangeModes)
        Dim method As String = "QuoteFunctions.UpdateLineItemDiscounts(quote,changeMode)"
        On Error GoTo ErrorHandler

        UpdateLineItemDiscounts(quote, changeMode, Nothing, Guid.Empty)

        Exit Sub

ErrorHandler:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        ' Call the common error handling routine.
        HuntERR31.HuntERR31.ErrorIn(method, New Object() {quote, changeMode}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Recomputes discounts and net prices for the quote details selected by changeMode, using the
    ''' quote-level discounts for each detail's catalog. Prices are recalculated and caches flushed
    ''' once, and only if at least one detail was selected. Cancel does nothing.
    ''' </summary>
    Public Sub UpdateLineItemDiscounts(ByVal quote As IQuote,
                                       ByVal changeMode As Enumerations.ELineItemDiscountChangeModes,
                                       ByVal previousDiscounts As Dictionary(Of String, IDiscount), ByVal catalogId As Guid)
        Dim method As String = "QuoteFunctions.UpdateLineItemDiscounts(quote,changeMode,previousDiscounts,catalogID)"
        On Error GoTo ErrorHandler

        Dim catalog As ICatalog

        If changeMode <> Enumerations.ELineItemDiscountChangeModes.Cancel Then

            Dim forceVATRecalc As Boolean = False
            Dim updateThisDetail As Boolean

            For Each d As IDetail In quote.Details

                Select Case True

                    ' Message lines are skipped in every mode, because this case is tested first.
                    Case d.ItemType = "Z" ' zero discounts on message lines

                        updateThisDetail = False
                        'Interfaces self documents rule - We must assume any CatalogID is never empty or nothing
                    Case changeMode = Enumerations.ELineItemDiscountChangeModes.MatchPreviousDiscounts

                        ' Only details in the given catalog are considered. Quotes compare the
                        ' detail's customer discount for its product line with the previous entry
                        ' under that product line ID. Other documents compare the manufacturer
                        ' discount with the "Standard Discounts" entry. A detail is updated only
                        ' when EqualDiscounts reports a match. A key missing from the dictionary
                        ' raises KeyNotFoundException, which goes to the error handler.
                        If (catalogId <> d.CatalogID) Then

                            updateThisDetail = False

                        Else

                            Dim customerDiscounts As IDiscount = Nothing
                            Dim previousCustomerDiscounts As IDiscount = Nothing
                            If quote.IsQuote Then
                                customerDiscounts = d.Discounts.GetCustomerDiscounts(d.CatalogID).Item(d.ProductLine.ProductLineID)
                                previousCustomerDiscounts = previousDiscounts.Item(d.ProductLine.ProductLineID)
                            Else
                                customerDiscounts = d.Discounts.GetManufacturerDiscount(d.CatalogID)
                                previousCustomerDiscounts = previousDiscounts.Item("Standard Discounts")
                            End If
                            updateThisDetail = customerDiscounts.EqualDiscounts(previousCustomerDiscounts)

                        End If

                    Case changeMode = Enumerations.ELineItemDiscountChangeModes.All


                        ' An empty catalog ID means every catalog; otherwise only details from
                        ' that catalog are selected.
                        If Not catalogId = Guid.Empty Then
                            updateThisDetail = (catalogId = d.CatalogID)
                        Else
                            updateThisDetail = True
                        End If

                    Case Else

                        updateThisDetail = False

                End Select

                If updateThisDetail Then

                    ' Set as soon as any detail is selected, even if its catalog lookup below
                    ' returns Nothing.
                    forceVATRecalc = True

                    ' The detail needs to know the correct discounts.
                    catalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(d.CatalogID)

                    If Not catalog Is Nothing Then
                        Dim v_Catalog = d.CatalogID

                        Dim v_Discounts = d.Discounts

                        Dim v_QuoteDiscounts = quote.Discounts(v_Catalog)

                        Dim customerDiscount As IDiscount

                        customerDiscount = Nothing

                        ' The quote's customer discounts for the catalog are copied into the
                        ' detail first. Then the entry for the detail's product line is read with
                        ' TryGetValue, so a missing product line leaves customerDiscount as
                        ' Nothing when it is passed to GetDiscountPercentage.
                        v_Discounts.CopyCustomerDiscounts(v_Catalog, v_QuoteDiscounts.GetCustomerDiscounts(v_Catalog))
                        v_Discounts.GetCustomerDiscounts(v_Catalog).TryGetValue(d.ProductLine.ProductLineID, customerDiscount)

                        ' added this condition to ensure that we aren't resetting the markupamount repeatedly when sublines are changed after the parent 
                        ' line has beem updated.
                        If d.IsMullSubline AndAlso customerDiscount IsNot Nothing AndAlso customerDiscount.HasMarkupAmount Then
                            customerDiscount.ClearMarkupAmount()
                        End If

                        ' Manufacturer discounts are refreshed from the quote after the customer
                        ' set, and they are then read back for the percentage calculation.
                        v_Discounts.CopyManufacturerDiscounts(v_Catalog, v_QuoteDiscounts.GetManufacturerDiscount(v_Catalog))

                        Dim discountPercent As Double = GetDiscountPercentage(customerDiscount, v_Discounts.GetManufacturerDiscount(v_Catalog), MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License, d, catalog)

                        ' discountPercent is a fraction. For example, a list price of 200 with
                        ' 0.25 gives a BaseNetPrice of 150, and a Quantity of 4 gives a
                        ' QtyNetPrice of 600. Dirty marks the detail as changed.
                        d.BaseNetPrice = d.BaseListPrice * (1 - discountPercent)
                        d.QtyNetPrice = d.BaseNetPrice * d.Quantity
                        d.Dirty = True

                    End If ' If Not catalog Is Nothing

                End If

            Next

            ' Runs once after the loop. Details are flushed before UpdatePrice recomputes the
            ' quote, and the quote cache is flushed last.
            If forceVATRecalc Then

                CustomColourCheck(quote)
                quote.Details.Flush()
                quote.UpdatePrice()
                MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.Flush()

            End If

        End If

        Exit Sub

ErrorHandler:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn(method, New Object() {quote, changeMode, previousDiscounts, catalogId}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region

    ''' <summary>
    ''' Updates a line item's detail in memory and then recurses into each mull subline, without
    ''' saving. Subline details are looked up by the key that StringFunctions.FormatItemKey builds
    ''' from the subline ID. A null line item or detail at any level ends that branch quietly.
    ''' </summary>
    Public Sub UpdateLinesAndSublinesInMemory(ByVal lineItem As Interfaces.Attributer.ILineItem,
                                              ByVal detail As Interfaces.OrderEngine.IDetail,
                                              ByVal quote As Interfaces.OrderEngine.IQuote)
        Dim method As String = "QuoteFunctions.UpdateLinesAndSublinesInMemory(lineItem,detail,quote)"
        On Error GoTo ErrorHandler

        Dim detailkey As String = String.Empty
        Dim subdetail As IDetail
        If lineItem IsNot Nothing AndAlso detail IsNot Nothing Then


            UpdateThisLineItemInMemory(lineItem, detail)

            ' save each line of each sub line.
            If lineItem.IsMull Then
                For Each subline As ILineItem In lineItem.MullSubLines
                    detailkey = StringFunctions.FormatItemKey(subline.LineItemID)
                    subdetail = quote.Details.Item(detailkey)
                    UpdateLinesAndSublinesInMemory(subline, subdetail, quote)
                Next ' Next subline As ILineItem In lineItem.MullSubLines
            End If ' If lineItem.IsMull Then

        End If ' If lineItem IsNot Nothing AndAlso detail IsNot Nothing Then

        Exit Sub

ErrorHandler:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        ' Call the common error handling routine.
        HuntERR31.HuntERR31.ErrorIn(method, New Object() {lineItem, detail, quote}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Copies a line item's attributes, prices, descriptions, codes, position and components onto
    ''' its detail, then refreshes the drawing fields through UpdateBLDrawInfoOnDetail.
    ''' SaveThisLineItem calls it before saving, and UpdateLinesAndSublinesInMemory calls it for
    ''' each level of a mull.
    ''' </summary>
    Public Sub UpdateThisLineItemInMemory(ByVal lineItem As Interfaces.Attributer.ILineItem,
                                          ByVal detail As Interfaces.OrderEngine.IDetail)
        Dim method As String = "QuoteFunctions.UpdateThisLineItemInMemory(lineItem,detail)"
        On Error GoTo ErrorHandler

        If lineItem IsNot Nothing AndAlso detail IsNot Nothing Then

            Dim catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(detail.CatalogID)
            Dim printdraw As Interfaces.ProductCatalogs.IPrintDrawXRef = catalog.GetPrintDrawXref(lineItem)


            detail.AttributeString = lineItem.GetAttributeString
            ' The old UsesCustomPricing flag is tested before it is overwritten. A detail that was
            ' custom priced keeps its prices on this pass even if the line item no longer needs
            ' custom pricing; the next call then copies them.
            If Not detail.UsesCustomPricing Then
                detail.BaseListPrice = lineItem.ListUnitPrice
                detail.BaseNetPrice = lineItem.NetUnitPrice
                detail.QtyListPrice = lineItem.ListExtPrice
                detail.QtyNetPrice = lineItem.NetExtPrice
            End If 'If Not detail.UsesCustomPricing Then
            detail.UsesCustomPricing = lineItem.CustomPricingRequired
            ' bookcode and stocknumber handled below
            Dim attr As Interfaces.Attributer.IAttribute = Nothing
            ' Missing bookcode or epcsku attributes clear the field so a value from an earlier
            ' configuration is not kept.
            If lineItem.MIDEVIOAttributes.TryGetValue("bookcode", attr) Then
                detail.BookCode = attr.ResponseStringValue
            Else
                detail.BookCode = String.Empty
            End If
            If lineItem.MIDEVIOAttributes.TryGetValue("epcsku", attr) Then
                detail.StockNumber = attr.ResponseStringValue
            Else
                detail.StockNumber = String.Empty
            End If

            detail.DrawingRequired = lineItem.IsDrawingRequired
            detail.LongDescription = lineItem.GetLongDescription
            detail.Quantity = lineItem.Quantity
            detail.ResponseString = lineItem.GetResponseString
            ' Left truncates the short description to at most 255 characters; shorter text is
            ' unchanged.
            detail.ShortDescription = Left(lineItem.GetShortDescription(), 255)
            detail.Entity = lineItem.EntityID
            detail.ItemNumber = lineItem.ItemID
            detail.MullLocation = lineItem.MullPosition
            detail.Generic = lineItem.Generic.Description
            detail.GenericCode = lineItem.Generic.GenericItemID
            detail.ItemType = lineItem.GenericGroupID
            detail.PictureX = lineItem.PositionX
            detail.PictureY = lineItem.PositionY
            detail.LeadTime = lineItem.GetLeadTime
            detail.StatusCode = lineItem.GetStatusCode

            ' store the part level price version information
            detail.PriceValid = lineItem.PriceIsValid
            detail.PriceVersion = lineItem.PriceVersion

            detail.CustPricingGrp = lineItem.CustPricingGrp

            ' Runs after ItemNumber has been set from the line item; the drawing lookup may set it
            ' again to the same item ID.
            UpdateBLDrawInfoOnDetail(detail, lineItem)

            ' The component list is rebuilt from scratch, so components the line item no longer
            ' has do not remain on the detail.
            detail.ClearComponents()

            ' create the detail component as necessary and set the description and price.
            For Each component As Interfaces.ProductCatalogs.ILineItemComponent In lineItem.Components

                detail.Components.Add(component.Description, component.Price)

            Next

        End If ' If lineItem IsNot Nothing AndAlso detail IsNot Nothing Then

        Exit Sub

ErrorHandler:

        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        ' Call the common error handling routine.
        HuntERR31.HuntERR31.ErrorIn(method, New Object() {lineItem, detail}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Compares a detail's stored response string with the line item's current one, ignoring case.
    ''' Identical strings skip the attribute check. When they differ, only attributes that are both
    ''' visible and enabled are compared by value, and the first mismatch returns True. If nothing
    ''' differs, mull sublines are checked recursively through the parent quote's Details. Having no
    ''' error handler, this function passes exceptions on to its caller.
    ''' </summary>
    Private Function ItemHasChanged(ByVal detail As Interfaces.OrderEngine.IDetail, ByVal lineitem As Interfaces.Attributer.ILineItem) As Boolean
        Dim result As Boolean = False
        Dim detailrs As String = detail.ResponseString
        Dim lirs As String = lineitem.GetResponseString
        If Not String.Equals(detailrs, lirs, StringComparison.OrdinalIgnoreCase) Then

            ' The rule with UQ is that we compare only if IsEnabled and IsVisible are both true.
            For Each attrib As Interfaces.Attributer.IAttribute In lineitem.MIDEVIOAttributes
                ' Differences in hidden or disabled attributes alone never count as a change, even
                ' though they make the two strings unequal.
                If attrib.IsVisible AndAlso attrib.IsEnabled Then

                    Dim detailvalue As String = ResponseStringFunctions.GetResponseStringValue(detailrs, attrib.Name)
                    Dim lirsvalue As String = ResponseStringFunctions.GetResponseStringValue(lirs, attrib.Name)

                    If Not String.Equals(detailvalue, lirsvalue, StringComparison.OrdinalIgnoreCase) Then
                        result = True
                        Exit For
                    End If

                End If
            Next

        End If

        ' Sublines are checked only if the parent showed no change, and the first changed subline
        ' ends the search.
        If Not result AndAlso lineitem.IsMull Then
            ' check sublines
            For Each subline As Interfaces.Attributer.ILineItem In lineitem.MullSubLines
                Dim subdet As Interfaces.OrderEngine.IDetail = detail.ParentQuote.Details.Item(subline.LineItemID)
                If ItemHasChanged(subdet, subline) Then
                    result = True
                    Exit For
                End If
            Next
        End If

        Return result

    End Function

End Module
