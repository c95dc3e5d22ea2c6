' Reprices quotes and their line details against the loaded catalogs, then writes the results back
' into each quote and saves it. RepriceQuotes calls RepriceQuote for each quote; RepriceQuote
' copies the quote's details and hands them to RepriceDetails. RepriceDetails builds or reuses a
' line item per detail, applies discounts, attributes and measurement data, and prices it through
' PriceItem. It copies the result back with SaveLineItemToDetail, recomputes additional charges
' with SaveAdditionalCharges, and then updates and saves the quote. Shared services come from
' MyQuickQuoteContainerProperty.QQContainer, and one progress indicator may be passed down the
' whole chain.
Imports System.Text
Imports EltaVex.CustomExceptions
Imports EltaVex.ComponentModel
Imports EltaVex.Extensions
Imports EltaVex.QuickQuote.Extensions
Imports System.ComponentModel
Imports System.IO
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.BoxLabels
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Public Module QuoteFunctions

    ''' <summary>
    ''' Returns True only when the quote's sold-to price level is positive and the order engine's
    ''' customer of the same name now has a different level. A level of zero or less, or a name the
    ''' order engine doesn't hold, yields False. Example: quote level 3, customer level 4 gives
    ''' True.
    ''' </summary>
    Public Function HasPriceLevelChanged(quote As IQuote) As Boolean
        On Error GoTo L0
        Dim changed As Boolean = False
        If quote.SoldTo.PriceLevel > 0 Then
            Dim customer As ICustomer
            If MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Customers.Contains(quote.SoldTo.Name) Then
                customer = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Customers(quote.SoldTo.Name)
                If customer.PriceLevel <> quote.SoldTo.PriceLevel Then
                    changed = True
                End If
            End If
            customer = Nothing
        End If
        Return changed
L0:
        ' When ErrMustStop returns True, Resume re-executes the statement that raised the error;
        ' otherwise ErrorIn receives this method's name and its arguments. The other On Error
        ' methods below use the same handler.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFuncitons.HasPriceLevelChanged(quote)", quote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns False if any RepriceQuote call returned False, and True for a missing or empty list.
    ''' The same ByRef discountsChanged variable is handed to every call, so PriceItem can report
    ''' discount changes from any of the quotes.
    ''' </summary>
    Public Function RepriceQuotes(quotes As List(Of IQuote), Optional useQuoteDiscounts As Boolean = False, Optional updateVersionCode As Boolean = False, Optional progressIndicator As IProgressIndicator = Nothing, Optional ByRef discountsChanged As Boolean = False) As Boolean
        On Error GoTo L0
        Dim allRepriced As Boolean = True
        If quotes IsNot Nothing AndAlso quotes.Count > 0 Then
            ' Sizes the indicator only when the caller hasn't initialized it, giving each quote
            ' its detail count plus five steps. Example: quotes with 3 and 4 details give 8 + 9 =
            ' 17. Because it is initialized here, RepriceDetails finds HasBeenInitialized set and
            ' leaves the indicator open.
            If progressIndicator IsNot Nothing AndAlso Not progressIndicator.HasBeenInitialized Then
                Dim steps As Integer = 0
                For Each currentQuote As IQuote In quotes
                    steps += currentQuote.Details.Count + 5
                Next
                progressIndicator.InitializeObject(My.Resources.I18nQuoteFunctions.RepricingItems, steps)
                progressIndicator.Value = 0
                progressIndicator.Show()
            End If
            For Each currentQuote As IQuote In quotes
                If Not RepriceQuote(currentQuote, useQuoteDiscounts, updateVersionCode, progressIndicator, discountsChanged) Then
                    allRepriced = False
                End If
                If progressIndicator IsNot Nothing Then
                    progressIndicator.Value += 1
                End If
            Next
            ' Closes whenever an indicator was passed, including one the caller had already
            ' initialized.
            If progressIndicator IsNot Nothing Then
                progressIndicator.Close()
            End If
        End If
        Return allRepriced
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.RepriceQuotes(quotes,useQuoteDiscounts,updateVersionCode,progressIndicator,discountsChanged)", New Object() {quotes, useQuoteDiscounts, updateVersionCode, progressIndicator, discountsChanged}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Passes no prebuilt line items, so every detail's line item is created from the detail
    ''' itself.
    ''' </summary>
    Public Function RepriceQuote(quote As IQuote, Optional useQuoteDiscounts As Boolean = False, Optional updateVersionCode As Boolean = False, Optional progressIndicator As IProgressIndicator = Nothing, Optional ByRef discountsChanged As Boolean = False) As Boolean
        Return RepriceQuote(quote, Nothing, useQuoteDiscounts, updateVersionCode, progressIndicator, discountsChanged)
    End Function

    ''' <summary>
    ''' Returns False without doing anything when the quote is missing or has no details. Otherwise
    ''' it returns RepriceDetails' result for all details, with priceCustomUnits set to True. A
    ''' non-null lineitems dictionary lets callers supply line items already built for some details.
    ''' </summary>
    Public Function RepriceQuote(quote As IQuote, lineitems As Dictionary(Of IDetail, ILineItem), Optional useQuoteDiscounts As Boolean = False, Optional updateVersionCode As Boolean = False, Optional progressIndicator As IProgressIndicator = Nothing, Optional ByRef discountsChanged As Boolean = False) As Boolean
        On Error GoTo L0
        Dim quoteNumber As String = Nothing
        If quote IsNot Nothing AndAlso quote.Details IsNot Nothing AndAlso quote.Details.Count > 0 Then
            quoteNumber = quote.QuoteNumber
            ' Copies the details into a separate list, so RepriceDetails iterates its own list
            ' while it saves details and flushes quote.Details.
            Dim details As New List(Of IDetail)()
            For Each detail As IDetail In quote.Details
                details.Add(detail)
            Next
            Return RepriceDetails(quote, details, lineitems, useQuoteDiscounts, updateVersionCode, True, progressIndicator, discountsChanged)
        End If
        Return False
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        ' The error report also carries quoteNumber, which is set only after the quote has passed
        ' the null and empty checks.
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.RepriceQuote(quote,useQuoteDiscounts,updateVersionCode,progressIndicator,discountsChanged)", New Object() {quote, useQuoteDiscounts, updateVersionCode, progressIndicator, discountsChanged}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, "quoteNumber", New Object() {quoteNumber}, Nothing)
    End Function

    ''' <summary>
    ''' Builds a display label for a detail's product group. Item type "Z" gets the formatted
    ''' resource with the company short name. Otherwise the group is looked up by ItemType, then
    ''' through the generic found by GenericCode or, failing that, by Generic. Example: no group for
    ''' ItemType, but a generic whose ProductGroupID is known, gives that group's ShortDescription.
    ''' A generic with an unknown group gives the Other resource.
    ''' </summary>
    Public Function LineItemProductGroupShortDescription(detail As IDetail) As String
        On Error GoTo L0
        Dim catalog As ICatalog
        Dim generic As IGeneric = Nothing
        Dim productGroup As IProductGroup
        Dim description As String = String.Empty
        If detail.ItemType = "Z" Then
            description = String.Format(My.Resources.I18nQuoteFunctions.Non_0_, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName)
        Else
            catalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(detail.CatalogID)
            If catalog IsNot Nothing Then
                productGroup = catalog.FindProductGroup(detail.ItemType, Nothing)
                If productGroup Is Nothing Then
                    generic = catalog.FindGeneric(detail.GenericCode)
                    If generic Is Nothing Then
                        generic = catalog.FindGeneric(detail.Generic)
                    End If
                    If generic IsNot Nothing Then
                        productGroup = catalog.FindProductGroup(generic.ProductGroupID, Nothing)
                    End If
                End If
                If productGroup IsNot Nothing Then
                    description = productGroup.ShortDescription
                ElseIf generic IsNot Nothing Then
                    description = My.Resources.I18nQuoteFunctions.Other
                End If
            End If
        End If
        ' A missing catalog, no group and no generic, or an empty short description all end up as
        ' "???", so the normal path never returns an empty string.
        If String.IsNullOrEmpty(description) Then
            description = "???"
        End If
        Return description
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.LineItemProductGroupShortDescription(irDetail)", detail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Regenerates the drawing file for each detail holding non-empty PictureDXF bytes. This
    ''' happens when the file named by BLDrawName doesn't exist or when ibForceFileUpdate is set.
    ''' Details without picture data are left alone.
    ''' </summary>
    Public Sub RefreshCustomDrawingsForQuote(irQuote As IQuote, Optional ibForceFileUpdate As Boolean = False)
        On Error GoTo L0
        For Each detail As IDetail In irQuote.Details
            If detail.PictureDXF IsNot Nothing AndAlso Not IsDBNull(detail.PictureDXF) AndAlso CType(detail.PictureDXF, Byte()).Length > 0 Then
                If Not File.Exists(detail.BLDrawName) OrElse ibForceFileUpdate Then
                    ' Each detail is pointed at its newly created file and saved at once, rather
                    ' than all together after the loop.
                    detail.BLDrawName = CreatePictureDXFFile(irQuote, detail)
                    detail.Dirty = True
                    detail.Save()
                End If
            End If
        Next
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.RefreshCustomDrawingsForQuote(irQuote,ibForceFileUpdate)", New Object() {irQuote, ibForceFileUpdate}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Reprices the given details of one quote and returns False if PriceItem failed for any of
    ''' them. An exception not handled by the per-line creation catches is logged with the quote
    ''' number and flags, then rethrown to the caller.
    ''' </summary>
    Public Function RepriceDetails(quote As IQuote, details As List(Of IDetail), lineitems As Dictionary(Of IDetail, ILineItem), useQuoteDiscounts As Boolean, updateVersionCode As Boolean, priceCustomUnits As Boolean, progressIndicator As IProgressIndicator, ByRef discountsChanged As Boolean) As Boolean
        Dim catalogManager As ICatalogManager
        Dim success As Boolean = True
        Dim initializedHere As Boolean = False
        catalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
        Try
            ' Sizes the indicator as detail count plus five and closes it at the end only when
            ' this call initialized it. An indicator the caller already initialized is advanced
            ' but left open.
            If progressIndicator IsNot Nothing AndAlso Not progressIndicator.HasBeenInitialized Then
                progressIndicator.InitializeObject(My.Resources.I18nQuoteFunctions.RepricingLineItems, details.Count + 5)
                initializedHere = True
                progressIndicator.Value = 0
                progressIndicator.Show()
            End If
            Dim customerID As String = GetCustomerID(quote)
            Dim energyStarZipCode As String = quote.GetEnergyStarZipCode()
            For Each detail As IDetail In details
                Dim catalog As ICatalog = catalogManager.Catalogs(detail.CatalogID)
                Dim entity As String = String.Empty
                Dim priceVersion As String = String.Empty
                Dim custPricingGroup As String = String.Empty
                ' Entity, price version and customer pricing group come from the quote's settings
                ' for the detail's catalog. The entity picks the catalog that is checked for
                ' availability, which may differ from the detail's own catalog.
                Dim settings As IQuoteSettings = quote.QuoteSettings(detail.CatalogID)
                entity = settings.Entity
                priceVersion = settings.PriceVersion
                custPricingGroup = settings.CustPricingGrp
                settings = Nothing
                Dim entityCatalog As ICatalog = catalogManager.Catalogs.ItemByEntityID(entity)
                ' "Z" items and items from a disabled catalog aren't priced. They only take the
                ' current price version and pricing group and are marked valid.
                If detail.ItemType = "Z" OrElse (catalog IsNot Nothing AndAlso Not catalog.Enabled) Then
                    detail.PriceVersion = priceVersion
                    detail.CustPricingGrp = custPricingGroup
                    detail.PriceValid = True
                    detail.Save()
                    If progressIndicator IsNot Nothing Then
                        progressIndicator.Value += 1
                    End If
                ElseIf entityCatalog Is Nothing Then
                    ' When no catalog matches the entity, the detail is marked valid without
                    ' repricing, and a warning naming the entity is shown once for each such
                    ' detail.
                    detail.PriceVersion = priceVersion
                    detail.CustPricingGrp = custPricingGroup
                    detail.PriceValid = True
                    detail.Save()
                    If progressIndicator IsNot Nothing Then
                        progressIndicator.Value += 1
                    End If
                    Dim message As String = String.Format(My.Resources.I18nQuoteFunctions.Entity_0_IsNoLongerAvailable_0_LineItemsWillNotBeRePriced, entity)
                    MsgBox(message, MsgBoxStyle.Exclamation, My.Resources.I18nQuoteFunctions.UnavailableEntityNotice)
                ElseIf detail.MullLineNumber = 0 Then
                    ' Only details with MullLineNumber zero are priced here. Details with any
                    ' other value get no branch and no progress step; mull sub-lines are written
                    ' back when SaveLineItemToDetail recurses through their parent line item.
                    Dim lineItem As ILineItem = Nothing
                    If lineItem Is Nothing Then
                        Dim errorMessage As String = Nothing
                        ' A line item supplied in the dictionary for this detail is used as it is;
                        ' otherwise one is built from the detail.
                        If lineitems Is Nothing OrElse Not lineitems.TryGetValue(detail, lineItem) OrElse lineItem Is Nothing Then
                            Dim warningText As String = String.Empty
                            Dim warningTitle As String = String.Empty
                            ' With updateVersionCode, the detail's price version is switched to
                            ' the settings' version, compared without case, before the line item
                            ' is created from it.
                            If updateVersionCode AndAlso Not String.Equals(detail.PriceVersion, priceVersion, StringComparison.OrdinalIgnoreCase) Then
                                detail.PriceVersion = priceVersion
                            End If
                            Try
                                ' A failure while building the line item becomes a user warning
                                ' instead of aborting the quote. There are separate texts for an
                                ' unknown generic and an unknown item number; any other error
                                ' shows its message and advice to delete the line.
                                lineItem = CreateLineItemFromDetail(quote, lineitems, detail)
                            Catch ex As GenericNotFoundException
                                warningText = String.Format(My.Resources.I18nQuoteFunctions.TheGeneric_0_ForLine_1_CouldNotBeFoundTheItemWasNotPriced, detail.Generic, detail.LineNumber)
                                warningTitle = My.Resources.I18nQuoteFunctions.UnknownGeneric
                            Catch ex As InvalidItemNumberException
                                warningText = String.Format(My.Resources.I18nQuoteFunctions.TheItemNumber_0_ForLine_1_CouldNotBeFoundTheItemWasNotPriced, detail.ItemNumber, detail.LineNumber)
                                warningTitle = My.Resources.I18nQuoteFunctions.UnknownItemNumber
                            Catch ex As Exception
                                errorMessage = ex.Message
                                Dim sb As New StringBuilder()
                                sb.AppendFormat(My.Resources.I18nQuoteFunctions.ThereIsAProblemWithLineItem_1_, Environment.NewLine, detail.LineNumber)
                                sb.AppendFormat(My.Resources.I18nQuoteFunctions.ThisIsProbablyDueToChangesInTheProductCatalog, Environment.NewLine)
                                sb.AppendFormat(My.Resources.I18nQuoteFunctions.AnErrorWasTrappedWhenTryingToCreateThisLineItem, Environment.NewLine)
                                sb.AppendFormat(My.Resources.I18nQuoteFunctions.ErrorMessage_1_, Environment.NewLine, errorMessage)
                                sb.AppendFormat(My.Resources.I18nQuoteFunctions.ThisLineItemCannotBePriced, Environment.NewLine)
                                sb.AppendFormat(My.Resources.I18nQuoteFunctions.YouShouldDeleteThisLineItem)
                                warningText = sb.ToString()
                                sb = Nothing
                                warningTitle = My.Resources.I18nQuoteFunctions.ErrorCreatingLineItem
                            End Try
                            ' After a warning, all four prices are zeroed and the detail is saved.
                            ' lineItem stays Nothing, so the pricing block is skipped, though the
                            ' progress step is still counted.
                            If Not String.IsNullOrEmpty(warningText) Then
                                MsgBox(warningText, MsgBoxStyle.Exclamation, warningTitle)
                                detail.QtyListPrice = 0
                                detail.QtyNetPrice = 0
                                detail.BaseListPrice = 0
                                detail.BaseNetPrice = 0
                                detail.Dirty = True
                                detail.Save()
                            End If
                        End If
                    End If
                    If lineItem IsNot Nothing Then
                        Dim productLineID As String = String.Empty
                        If detail.ProductLine Is Nothing Then
                            productLineID = lineItem.ProductLineID
                        Else
                            productLineID = detail.ProductLine.ProductLineID
                        End If
                        ' With useQuoteDiscounts, the quote-level customer discounts for this
                        ' catalog are copied onto the detail before SetLineItemDiscountProperties
                        ' passes the detail's discounts to the line item.
                        If useQuoteDiscounts Then
                            detail.Discounts.CopyCustomerDiscounts(detail.CatalogID, quote.Discounts(detail.CatalogID).GetCustomerDiscounts(detail.CatalogID))
                        End If
                        SetLineItemDiscountProperties(lineItem, detail, quote)
                        ' Sets the line item's own price version as well, whether the item came
                        ' from the dictionary or was just built.
                        If updateVersionCode AndAlso Not String.Equals(lineItem.PriceVersion, priceVersion, StringComparison.OrdinalIgnoreCase) Then
                            lineItem.PriceVersion = priceVersion
                        End If
                        ' For replacement orders, non-accessory lines get their door type from the
                        ' detail symbol before measurement data and attributes are applied.
                        If quote.IsReplacementOrder AndAlso Not detail.IsAccessory Then
                            DoorCodeFunctions.SetDoorType(lineItem, detail.Symbol)
                        End If
                        ' Measurement data is pushed into the line item and attributes are
                        ' rechecked recursively before pricing, so PriceItem works on the updated
                        ' configuration.
                        FragmentContainerBase.UpdateLineItemFromMeasurementData(lineItem, detail)
                        ReAttributeLineItem(lineItem)
                        ' Mull line items that have sub-lines get their drawing info refreshed
                        ' before pricing.
                        If lineItem.IsMull Then
                            If lineItem IsNot Nothing AndAlso lineItem.MullSubLines IsNot Nothing AndAlso lineItem.MullSubLines.Count > 0 Then
                                DrawingFunctions.SetLineitemDrawingInfo(lineItem)
                                BLDrawingFunctions.UpdateDrawingInfo(lineItem, quote)
                            End If
                            Dim mullIsValid As Boolean = lineItem.MullSubLines.IsValid(True)
                        End If
                        ' success becomes False when any line priced fails, and stays False.
                        If Not PriceItem(lineItem, detail, True, True, True, True, priceCustomUnits, discountsChanged) Then
                            success = False
                        End If
                        ' After pricing, replacement non-accessory lines whose door type needs
                        ' non-measured data save that data. Otherwise, lines carrying
                        ' PerfectFitData have it updated from the priced item.
                        If quote.IsReplacementOrder AndAlso Not detail.IsAccessory AndAlso DoorCodeFunctions.DoorTypeRequiresNonMeasuredData(detail.Symbol) Then
                            FragmentContainerBase.SaveNonMeasurementData(lineItem, quote, detail)
                        ElseIf Not String.IsNullOrEmpty(detail.PerfectFitData) Then
                            FragmentContainerBase.UpdateMeasurementDataFromLineItem(lineItem, detail)
                        End If
                        ' Copies the priced line item, and recursively its mull sub-lines, back
                        ' into the matching details.
                        SaveLineItemToDetail(lineItem, quote)
                    End If
                    If progressIndicator IsNot Nothing Then
                        progressIndicator.Value += 1
                    End If
                End If
            Next
            ' The steps after the loop add up to five progress units: colour check, flush, charges
            ' (counted only when charges exist), price update and save.
            CustomColourCheck(quote)
            If progressIndicator IsNot Nothing Then
                progressIndicator.Value += 1
            End If
            quote.Details.Flush()
            If progressIndicator IsNot Nothing Then
                progressIndicator.Value += 1
            End If
            If quote.AdditionalCharges.Count > 0 Then
                SaveAdditionalCharges(quote)
                If progressIndicator IsNot Nothing Then
                    progressIndicator.Value += 1
                End If
            End If
            ' Runs only after the details are flushed and the charges recomputed, and the quote is
            ' saved right after it.
            quote.UpdatePrice()
            If progressIndicator IsNot Nothing Then
                progressIndicator.Value += 1
            End If
            quote.Save()
            If progressIndicator IsNot Nothing Then
                progressIndicator.Value += 1
            End If
            If progressIndicator IsNot Nothing AndAlso initializedHere Then
                progressIndicator.Close()
            End If
            Return success
        Catch ex As Exception
            m_logger.ErrorException(String.Format("QuoteNumber={0}, useQuoteDiscounts={1}, updateVersionCode={2}, discountsChanged={3}", quote.QuoteNumber, useQuoteDiscounts, updateVersionCode, discountsChanged), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Rechecks all attributes on the line item, then recursively on each mull sub-line, parents
    ''' before children.
    ''' </summary>
    Private Sub ReAttributeLineItem(lineitem As ILineItem)
        lineitem.CheckAllAttributes(True)
        If lineitem.IsMull Then
            For Each subLine As ILineItem In lineitem.MullSubLines
                ReAttributeLineItem(subLine)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the quote's additional charges and saves the collection. A quote with no details
    ''' loses every AutoCalc charge and keeps its manual ones.
    ''' </summary>
    Public Sub SaveAdditionalCharges(quote As IQuote)
        On Error GoTo L0
        If quote IsNot Nothing Then
            If quote.Details.Count = 0 Then
                If quote.AdditionalCharges IsNot Nothing AndAlso quote.AdditionalCharges.Count > 0 Then
                    ' Codes are collected first and removed afterwards, so the collection isn't
                    ' changed while it is being enumerated.
                    Dim autoCalcCodes As New List(Of String)()
                    For Each charge As IAdditionalCharge In quote.AdditionalCharges
                        If charge.AutoCalc Then
                            autoCalcCodes.Add(charge.ChargeCode)
                        End If
                    Next
                    For Each chargeCode As String In autoCalcCodes
                        quote.AdditionalCharges.Remove(chargeCode)
                    Next
                End If
            Else
                ' Only the first catalog that has a replacement order group and returns a charge
                ' list is used, because Exit For follows its reading. A catalog returning Nothing
                ' lets the search go on.
                For Each catalog As ICatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
                    If catalog.HasReplacementOrderGroup() Then
                        Using chargeList As IAdditChargeList = catalog.GetAdditChargeList()
                            If chargeList IsNot Nothing Then
                                Dim settings As IQuoteSettings = quote.QuoteSettings(catalog.CatalogConfig.CatalogID)
                                Do While chargeList.Read()
                                    ' A row applies only when it is valid for the settings' entity
                                    ' and Can_Do2 accepts its version code against the settings'
                                    ' price version.
                                    If ComparisonFunctions.IsEntityValid(chargeList.ValidEntities, settings.Entity) AndAlso ComparisonFunctions.Can_Do2(chargeList.VersionCode, settings.PriceVersion) Then
                                        Dim chargeAmount As Double = 0
                                        Dim userInput As String = String.Empty
                                        Dim autoCalc As Boolean = chargeList.MidevioAutoCalc
                                        ' An existing charge is matched by code without regard to
                                        ' case, and its UserInput is passed to the formula.
                                        Dim existingCharge As IAdditionalCharge = Nothing
                                        If quote.AdditionalCharges IsNot Nothing AndAlso quote.AdditionalCharges.Count > 0 Then
                                            For Each charge As IAdditionalCharge In quote.AdditionalCharges
                                                If String.Equals(charge.ChargeCode, chargeList.ChargeCode, StringComparison.OrdinalIgnoreCase) Then
                                                    existingCharge = charge
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        If existingCharge IsNot Nothing Then
                                            userInput = existingCharge.UserInput
                                        End If
                                        ' Auto calculation is applied only to replacement orders.
                                        ' The stored charge still keeps the list's own MidevioAutoCalc
                                        ' flag.
                                        If autoCalc AndAlso Not quote.IsReplacementOrder Then
                                            autoCalc = False
                                        End If
                                        ' Without a formula the amount stays zero.
                                        If Not String.IsNullOrEmpty(chargeList.AddFormula) Then
                                            chargeAmount = catalog.DotPEngine.RunAdditChargeFormula(quote, chargeList.AddFormula, chargeList.ChargeCode, autoCalc, userInput)
                                        End If
                                        ' An existing charge is always overwritten, even with a
                                        ' zero amount. A new charge is added only when the amount
                                        ' is nonzero, or when the input is non-empty and doesn't
                                        ' trim to "0". Example: a new code with amount 0 and empty
                                        ' input adds nothing.
                                        If existingCharge IsNot Nothing Then
                                            existingCharge.UserInput = userInput
                                            existingCharge.AdditionalCharge = chargeAmount
                                            existingCharge.Dirty = True
                                        ElseIf chargeAmount <> 0 OrElse (Not String.IsNullOrEmpty(userInput) AndAlso Not String.Equals(Trim(userInput), "0", StringComparison.Ordinal)) Then
                                            existingCharge = quote.AdditionalCharges.Add(chargeList.ChargeCode, chargeList.GetDescription(settings.PriceVersion), userInput, chargeList.MidevioChargeUnit, chargeList.MidevioAutoCalc, chargeAmount)
                                        End If
                                    End If
                                Loop
                                Exit For
                            End If
                        End Using
                    End If
                Next
            End If
            ' Saved in both branches, after the removals or the recalculation.
            quote.AdditionalCharges.Save()
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.SaveAdditionalCharges(quote)", quote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes a line item into the quote detail keyed by FormatItemKey of its LineItemID, then
    ''' recurses into its mull sub-lines so each is written to its own detail. Missing arguments or
    ''' no matching detail end the call silently, and the sub-lines aren't visited then.
    ''' </summary>
    Public Sub SaveLineItemToDetail(lineitem As ILineItem, quote As IQuote)
        On Error GoTo L0
        If lineitem Is Nothing OrElse quote Is Nothing Then
            Exit Sub
        End If
        Dim detail As IDetail
        Dim key As String = StringFunctions.FormatItemKey(lineitem.LineItemID)
        detail = Nothing
        If quote.Details.Contains(key) Then
            detail = quote.Details(key)
        End If
        If detail Is Nothing Then
            Exit Sub
        End If
        SaveThisLineItem(lineitem, detail)
        If lineitem.MullSubLines IsNot Nothing Then
            For Each subLine As ILineItem In lineitem.MullSubLines
                SaveLineItemToDetail(subLine, quote)
            Next
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.SaveLineItemToDetail(lineitem,quote)", New Object() {lineitem, quote}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Module
