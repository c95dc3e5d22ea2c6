Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

''' <summary>
''' Discount results are fractions (0.25 means 25 percent), while dictionary values and company
''' discounts are percents. Every rule below converts between the two.
''' </summary>
Public NotInheritable Class DiscountFunctions
    ''' <summary>
    ''' Given an appropriate license and quote, returns the first matching
    ''' discount that is already attached to a quote detail for the given productLineID.
    ''' </summary>
    ''' <param name="license">The license of the current user.</param>
    ''' <param name="quote">The quote for retrieving details and discounts.</param>
    ''' <param name="catalogID">For matching productLineID within catalogID.</param>
    ''' <param name="productLineID">The specific ProductLine identifier.</param>
    ''' <param name="pricingGroup">The pricing group for which to retrieve a persisted discount.</param>
    ''' <returns>
    ''' An existing discount multiplier for the given productLineID, or zero
    ''' when no such discount is found.
    ''' </returns>
    Public Shared Function GetAddChargeDiscountFactor(ByVal license As ILicense,
                                                      ByVal quote As IQuote,
                                                      ByVal catalogID As Guid,
                                                      ByVal productLineID As String,
                                                      ByVal pricingGroup As String) As Double
        On Error GoTo ErrorHandler

        Dim detailFound As IDetail = Nothing

        'Restricts this search to find only the first product matching both productLineID and catalogID.
        For Each targetDetail In quote.Details
            ' Only the first EltaVex detail in the same catalog whose product line matches,
            ' ignoring case, is used.
            If Not targetDetail.IsNonEltaVexItem Then
                If targetDetail.CatalogID = catalogID Then
                    If String.Equals(targetDetail.ProductLine.ProductLineID, productLineID, StringComparison.OrdinalIgnoreCase) Then
                        detailFound = targetDetail
                        Exit For
                    End If
                End If
            End If
        Next

        'With no IDetail found, there is no discount factor to retrieve.
        If detailFound Is Nothing Then
            ' No matching detail means no discount, not an error.
            Return 0.0
        End If

        'Now get the persisted discount of that IDetail.
        Dim catalog As Interfaces.CatalogManager.ICatalog = detailFound.Catalog
        ' Customer and charge customer come from the detail's response string, not the license.
        ' The charge customer is not blanked here, but GetPersistedDiscount skips it when it
        ' equals the customer.
        Dim custNo As String = ResponseStringFunctions.GetResponseStringValue(detailFound.ResponseString, "cust-no")
        Dim chargeCust As String = ResponseStringFunctions.GetResponseStringValue(detailFound.ResponseString, "charge-cust")
        Dim discount As Double = GetPersistedDiscount(catalog, license, pricingGroup, custNo, chargeCust, catalog.CatalogConfig.CompanyEPCID)

        'For invoices and orders, use the persisted discount value without adjustment.
        ' We may need to adjust the additional charge discount as the sum of corresponding detail discounts changes.
        If quote.IsOrder OrElse quote.IsReplacementOrder Then
            ' Orders and replacement orders return the persisted fraction unchanged.
            Return discount
        End If

        Dim discounts As IDiscountRepository = quote.Discounts(catalogID)
        ' Quotes pass the quote's ListTotal as the list price, so a markup amount is measured
        ' against the whole quote total rather than one line's price.
        Return CalculateDiscountPercentage(discounts.GetCustomerDiscounts(catalogID)(productLineID), discounts.GetManufacturerDiscount(catalogID), discount, quote.ListTotal)

ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that failed. If ErrorIn
        ' returns, execution reaches End Function and the function returns zero.
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.GetAddChargeDiscountFactor(license,quote,catalogID,productLineID,pricingGroup)",
                                    New Object() {license, quote, catalogID, productLineID, pricingGroup}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Given an appropriate license and quote detail, formerly found the discount factor
    ''' for the detail, meaning the percentage multiplier for the discount.
    ''' Now determines a discount value for the detail according to its attributes,
    ''' including the license and catalog parameters. The value used to look up the
    ''' discount is typically, but not necessarily, the persisted discount for the
    ''' line item; the default is zero, i.e., no existing discount. Look up of the
    ''' discount value may be customized to particular catalogs.
    ''' </summary>
    ''' <param name="license">
    ''' The license of the current user.
    ''' </param>
    ''' <param name="detail">
    ''' The quote detail to check so as to find out the discount for this detail.
    ''' </param>
    ''' <param name="catalog">
    ''' The catalog through which the value of the applicable discount will be retrieved.
    ''' </param>
    ''' <returns>
    ''' The discount factor for the run-time at-hand object. The vestigial usage
    ''' for return value 0.0 is now that the persisted discount is used.
    ''' </returns>
    Public Shared Function GetDiscountFactor(ByVal license As ILicense,
                                             ByVal detail As IDetail,
                                             ByVal catalog As Interfaces.CatalogManager.ICatalog) As Double
        On Error GoTo ErrorHandler

        Dim dataManager As IDataManager = catalog.DataManager

        Dim pricingGroup As String = String.Empty
        Dim chargeCust As String = Nothing
        Dim custNo As String = String.Empty
        Dim d As Double
        custNo = license.CurrentCustomerNumber

        'This is a dealer quote, which allows for EndCustomerID.
        If (String.Equals(custNo, "SALES", StringComparison.OrdinalIgnoreCase)) Then
            If (detail.ParentQuote.UseEndCustDiscount) Then
                If (Not String.IsNullOrEmpty(detail.ParentQuote.SoldTo.EndCustomerID)) Then
                    custNo = detail.ParentQuote.SoldTo.EndCustomerID
                End If
            End If
        End If

        'get pricing group
        If detail.IsMullSubline Then
            ' Mull sublines take the pricing group from their mull parent.
            pricingGroup = ResponseStringFunctions.GetResponseStringValue(detail.MullParent.ResponseString, "item.pricing-grp")
            pricingGroup = pricingGroup.Trim()
        Else
            pricingGroup = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "item.pricing-grp")
            pricingGroup = pricingGroup.Trim()
        End If

        If String.IsNullOrEmpty(pricingGroup) Then
            If Not String.IsNullOrEmpty(detail.ItemNumber) Then
                pricingGroup = dataManager.GetPricingGroupByItem(detail.ItemNumber, detail.Entity)
                pricingGroup = pricingGroup.Trim()
            End If
        End If

        ' The generic code is also the fallback when there is no item number or the item lookup
        ' returns blank.
        If (String.IsNullOrEmpty(pricingGroup)) Then
            pricingGroup = dataManager.GetPricingGroupByGeneric(detail.GenericCode, detail.Entity)
            pricingGroup = pricingGroup.Trim()
        End If

        pricingGroup = UCase(pricingGroup)

        ' "*" is the catch-all group, which GetPersistedDiscount also falls back to for the
        ' backend lists.
        If String.IsNullOrEmpty(pricingGroup) Then
            pricingGroup = "*"
        End If

        'get charge cust
        chargeCust = catalog.GetChargeCustForCustNo(custNo, detail.Entity)

        ' A blank charge customer makes GetPersistedDiscount skip the charge-customer lookup, so
        ' the same customer is not searched twice.
        If String.IsNullOrEmpty(custNo) OrElse String.Equals(custNo, chargeCust, StringComparison.OrdinalIgnoreCase) Then
            chargeCust = String.Empty
        End If

        d = GetPersistedDiscount(catalog, license, pricingGroup, custNo, chargeCust, detail.Catalog.CatalogConfig.CompanyEPCID)

        Return d

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.GetDiscountFactor(license, detail, catalog)",
                                    New Object() {license, detail, catalog}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


    ''' <summary>
    ''' Given a license and a line item/data manager, determines a discount value for the item according to
    ''' the parameters. The discount value may be the result of a database
    ''' query rather than an item object reference. For example,
    ''' the value may be the result of tracing back to a related entity.
    ''' </summary>
    ''' <param name="license">An object implementing the ILicense interface.</param>
    ''' <param name="lineItem">An object implementing ILineItem.</param>
    ''' <param name="dataManager">An object implementing IDataManager.</param>
    ''' <returns>A value for the discount.</returns>
    Public Shared Function GetDiscountFactor(ByVal license As ILicense,
                                             ByVal lineItem As ILineItem,
                                             ByVal dataManager As IDataManager) As Double
        On Error GoTo ErrorHandler

        Dim catalog As Interfaces.CatalogManager.ICatalog = lineItem.ProductCatalog
        Dim attrib As Interfaces.Attributer.IAttribute = Nothing
        Dim pricingGroup As String = String.Empty
        Dim chargeCust As String = Nothing
        Dim d As Double

        'get pricing group
        If lineItem.IsMullSublineItem Then
            ' Mull sublines read the pricing group attribute from their parent line item.
            attrib = lineItem.ParentLineItem.MIDEVIOAttributes("item.pricing-grp")
        Else
            attrib = lineItem.MIDEVIOAttributes("item.pricing-grp")
        End If

        ' got the pricing group?
        If attrib IsNot Nothing Then pricingGroup = attrib.ResponseStringValue

        pricingGroup = pricingGroup.Trim()

        'if we still don't have one, then trace it up from the item
        If String.IsNullOrEmpty(pricingGroup) Then
            If Not String.IsNullOrEmpty(lineItem.ItemID) Then
                pricingGroup = dataManager.GetPricingGroupByItem(lineItem.ItemID, lineItem.EntityID)
                pricingGroup = pricingGroup.Trim()
            End If
        End If

        'As a last resort, use the pricing group for the generic
        If String.IsNullOrEmpty(pricingGroup) Then
            ' The line item's own pricing group is used only after the attribute and the item
            ' lookup both come up blank.
            pricingGroup = lineItem.PricingGroup
            pricingGroup = pricingGroup.Trim()
        End If

        pricingGroup = UCase(pricingGroup)

        If String.IsNullOrEmpty(pricingGroup) Then
            pricingGroup = "*"
        End If

        'get charge cust
        With lineItem.MIDEVIOAttributes
            attrib = .Item("charge-cust")
            If attrib IsNot Nothing Then
                ' This takes the attribute's Value, not its response string value. A missing
                ' attribute leaves chargeCust as Nothing.
                chargeCust = attrib.Value
            End If
        End With

        ' A charge customer equal to the customer, ignoring case, is blanked so it is not searched
        ' again.
        If String.IsNullOrEmpty(lineItem.CustomerID) OrElse String.Equals(lineItem.CustomerID, chargeCust, StringComparison.OrdinalIgnoreCase) Then
            chargeCust = String.Empty
        End If

        d = GetPersistedDiscount(catalog, license, pricingGroup, lineItem.CustomerID, chargeCust, lineItem.ProductCatalog.CatalogConfig.CompanyEPCID)

        Return d

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.GetDiscountFactor(license, lineItem, dataManager)",
                                    New Object() {license, lineItem, dataManager}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns the discount as a fraction, for example 0.25 for 25 percent, or zero when no
    ''' discount is found.
    ''' </summary>
    Private Shared Function GetPersistedDiscount(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                                 ByVal license As ILicense,
                                                 ByVal pricingGroup As String,
                                                 ByVal customerID As String,
                                                 ByVal chargeCustomerID As String,
                                                 ByVal catalogEPCID As String) As Double
        On Error GoTo ErrorHandler

        Dim companyDate As Date
        Dim dataManager As IDataManager = catalog.DataManager
        Dim d As Double = 0.0
        companyDate = dataManager.DBVersionDate

        ' see if the pricing files have been updated since last time we checked
        Dim updated As Double = 0.0
        Dim pricDiscs As List(Of IPricDisc) = Nothing

        Dim discountRepository As Interfaces.IDiscount = license.GetDiscounts(catalogEPCID)
        ' The backend is read when this customer's discount date is newer than the license's
        ' last-modified date, or when the license holds no discounts for this catalog yet.
        ' Otherwise the stored discounts are used, and only when the license is newer than the
        ' database version date. When neither holds, the result stays zero.
        If (dataManager.GetDiscountDate(customerID) > license.DateLastModified) OrElse (Not discountRepository.ContainsDiscounts()) Then
            ' if the pricing was updated, will always have to hit the backend.
            ' if there were no discounts read yet, then for sure we need to hit the backend
            ' to see if there are discounts, as well. This way as long as there is at least one
            ' discount in the backend, we won't hit the backend each time this function is called.

            ' see if the discount file needs to be read for pricing group
            pricDiscs = dataManager.GetDiscountList(pricingGroup, customerID)

            ' pricDiscsAreEmpty is False for a Nothing list, so every check below tests both
            ' conditions.
            Dim pricDiscsAreEmpty As Boolean = pricDiscs IsNot Nothing AndAlso pricDiscs.Count = 0
            ' Lookup order is the pricing group for the customer, then "*" for the customer, then
            ' the same two for the charge customer. A Nothing list and an empty list both count as
            ' nothing found.
            If pricDiscs Is Nothing OrElse pricDiscsAreEmpty Then
                ' see if the "*" readpricingdisc needs to be read
                If Not String.Equals(pricingGroup, "*") Then
                    pricDiscs = dataManager.GetDiscountList("*", customerID)
                    pricDiscsAreEmpty = pricDiscs IsNot Nothing AndAlso pricDiscs.Count = 0
                End If
            End If

            If pricDiscs Is Nothing OrElse pricDiscsAreEmpty Then
                If Not String.IsNullOrEmpty(chargeCustomerID) Then
                    If Not String.Equals(customerID, chargeCustomerID, StringComparison.OrdinalIgnoreCase) Then
                        pricDiscs = dataManager.GetDiscountList(pricingGroup, chargeCustomerID)
                        pricDiscsAreEmpty = pricDiscs IsNot Nothing AndAlso pricDiscs.Count = 0
                        If pricDiscs Is Nothing OrElse pricDiscsAreEmpty Then
                            ' see if the "*" readpricingdisc needs to be read
                            If Not String.Equals(pricingGroup, "*") Then
                                pricDiscs = dataManager.GetDiscountList("*", chargeCustomerID)
                                pricDiscsAreEmpty = pricDiscs IsNot Nothing AndAlso pricDiscs.Count = 0
                            End If
                        End If
                    End If
                End If
            End If

            If pricDiscs IsNot Nothing AndAlso Not pricDiscsAreEmpty Then
                updated = 1.0
                ' Backend percents compound rather than add. For example, 10 and 5 give 0.90 ×
                ' 0.95 = 0.855, so the discount is 0.145, not 0.15.
                For Each disc As IPricDisc In pricDiscs
                    updated = updated * (1.0 - 0.01 * disc.Percent)
                Next
                d = 1 - updated
            End If
        ElseIf discountRepository IsNot Nothing AndAlso discountRepository.DiscountDictionary.Count > 0 _
            AndAlso license.DateLastModified > companyDate Then
            ' the discounts were read previously, and have not been updated since
            ' get the discounts if they have them
            If Not String.IsNullOrEmpty(pricingGroup) Then
                For Each key As String In discountRepository.DiscountDictionary.Keys
                    If String.Equals(key, pricingGroup, StringComparison.OrdinalIgnoreCase) Then
                        updated = discountRepository.Item(key)
                        Exit For
                    End If
                Next
            End If
            ' A stored zero for the pricing group counts as missing, so "*" or "Std" is used
            ' instead. Whichever of those two comes first in the dictionary wins.
            If updated = 0.0 Then
                For Each key As String In discountRepository.DiscountDictionary.Keys
                    If String.Equals(key, "*") OrElse String.Equals(key, "Std", StringComparison.OrdinalIgnoreCase) Then
                        updated = discountRepository.Item(key)
                        Exit For
                    End If
                Next
            End If
            If updated <> 0 Then
                ' Stored values are percents, so 25 becomes 0.25, the same fraction scale the
                ' backend path returns.
                d = updated / 100
            End If
        End If

        Return d

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.GetPersistedDiscount(catalog,license,pricingGroup,customerID,chargeCustomerID,catalogEPCID)",
                                    New Object() {catalog, license, pricingGroup, customerID, chargeCustomerID, catalogEPCID}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Shared Function GetCompanyDiscount(ByVal customerDiscounts As Interfaces.IDiscount,
                                               ByVal manufacturerDiscounts As Interfaces.IDiscount) As Double
        Dim companyDiscount As Double
        On Error GoTo ErrorHandler

        ' The company discount comes from customer "S", then customer "JW", then manufacturer
        ' "Std". Only a positive value counts, and the result is a percent such as 40.
        If customerDiscounts.TryGetValue("S", companyDiscount) AndAlso companyDiscount > 0.0 Then
            Return companyDiscount
        End If

        If customerDiscounts.TryGetValue("JW", companyDiscount) AndAlso companyDiscount > 0.0 Then
            Return companyDiscount
        End If

        If manufacturerDiscounts.TryGetValue("Std", companyDiscount) AndAlso companyDiscount > 0.0 Then
            Return companyDiscount
        End If

        Return 0.0

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.GetCompanyDiscount(customerDiscounts, manufacturerDiscounts)",
                                    New Object() {customerDiscounts, manufacturerDiscounts}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Calculates the discount percentage given a customer level discount as a Margin Percent.
    ''' </summary>
    ''' <param name="customerDiscounts">A dictionary of customer discounts.</param>
    ''' <param name="manufacturerDiscounts">A dictionary of manufacturer discounts.</param>
    ''' <returns>The discount percentage.</returns>
    Public Shared Function CalculateDiscountFromMarginPercent(ByVal customerDiscounts As Interfaces.IDiscount,
                                                              ByVal manufacturerDiscounts As Interfaces.IDiscount) As Double
        On Error GoTo ErrorHandler

        Dim d As Double
        Dim margin As Double
        Dim companyDiscount As Double = GetCompanyDiscount(customerDiscounts, manufacturerDiscounts)

        d = 0.0

        margin = customerDiscounts.Item("M")
        If margin <> 0.0 Then
            ' For example, a company discount of 40 and a margin of 20 give 1 - 60/80 = 0.25. With
            ' no company discount the result is negative, 1 - 100/80 = -0.25, which means a price
            ' above list.
            d = 1.0 - ((100.0 - companyDiscount) / (100.0 - margin))
        Else
            d = 0
        End If

        Return d

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.CalculateDiscountFromMarginPercent(customerDiscounts, manufacturerDiscounts)",
                                    New Object() {customerDiscounts, manufacturerDiscounts}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


    ''' <summary>
    ''' Calculates the discount percentage given a customer level discount as a Markup Amount.
    ''' </summary>
    ''' <param name="customerDiscounts">A dictionary of customer discounts.</param>
    ''' <param name="manufacturerDiscounts">A dictionary of manufacturer discounts.</param>
    ''' <returns>The discount percentage.</returns>
    Public Shared Function CalculateDiscountFromMarkupAmount(ByVal customerDiscounts As Interfaces.IDiscount,
                                                             ByVal manufacturerDiscounts As Interfaces.IDiscount,
                                                             ByVal listPrice As Double) As Double
        On Error GoTo ErrorHandler

        'a manufacturer discount of 39.7 percent off is treated like a price of 60.3 percent of
        'list price for the purpose of this calculation.
        Dim netPrice As Double = 0.0
        Dim markupPrice As Double = 0.0
        Dim discountFactor As Double = 0.0
        Dim markupPercent As Double = 0.0

        'need to run down the logic of where the discount is coming from (the company is the only cust allowed)...and the manufacturer
        Dim companyDiscount As Double = GetCompanyDiscount(customerDiscounts, manufacturerDiscounts)

        Dim customerDiscountAmount As Double = 0.0
        Dim markupAmount As Double = customerDiscounts.Item("A")
        ' For example, list 200, company discount 40 and markup amount 30 give net 120, price 150,
        ' factor 0.75 and a discount of 0.25. A markup that lifts the price above list gives a
        ' negative result. A list price of zero or less returns zero before any division by it.
        If markupAmount <> 0.0 AndAlso listPrice > 0.0 Then
            'The manufacturer markup as an Amount discount is using the 100 minus the company discount answer against
            'the list price to determine the net of the item, and that net price
            netPrice = listPrice * ((100 - companyDiscount) / 100)
            'then the customer markupAmount is added to the netPrice
            markupPrice = netPrice + markupAmount
            'then the discountFactor is determined by dividing the results back into the listPrice
            discountFactor = markupPrice / listPrice
            'convert the discount factor back into a discountPercentage
            customerDiscountAmount = 1.0 - discountFactor
        Else
            customerDiscountAmount = 0.0
        End If

        Return customerDiscountAmount

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.CalculateDiscountFromMarkupAmount(customerDiscounts,manufacturerDiscounts,listPrice)",
                                    New Object() {customerDiscounts, manufacturerDiscounts, listPrice}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Calculates and retrieves the markup amount.
    ''' </summary>
    ''' <param name="customerDiscounts">A dictionary of customer discounts.</param>
    ''' <param name="manufacturerDiscounts">A dictionary of manufacturer discounts.</param>
    ''' <returns>The Markup amount.</returns>
    Public Shared Function CalculateMarkupAmount(ByVal customerDiscounts As Interfaces.IDiscount,
                                                 ByVal manufacturerDiscounts As Interfaces.IDiscount,
                                                 ByVal listPrice As Double) As Double
        On Error GoTo ErrorHandler

        Dim netPrice As Double = 0.0
        Dim markupPrice As Double = 0.0

        'need to run down the logic of where the discount is coming from (the company is the only cust allowed)...and the manufacturer
        Dim companyDiscount As Double = GetCompanyDiscount(customerDiscounts, manufacturerDiscounts)

        Dim markupPercent As Double = 0.0
        ' Nothing for a Double is 0.0, so a missing "A" entry leaves the amount at zero and the
        ' method returns zero.
        Dim markupAmount As Double = Nothing
        customerDiscounts.TryGetValue("A", markupAmount)
        If markupAmount <> 0.0 AndAlso listPrice > 0.0 Then
            'The manufacturer markup as an Amount discount is using the 100 minus the company discount answer against
            'the list price to determine the net of the item, and that net price
            netPrice = listPrice * ((100 - companyDiscount) / 100)
            'then the customer markupAmount is added to the netPrice
            markupPrice = netPrice + markupAmount
            ' This is the marked-up price, not the markup alone. For example, list 200, company
            ' discount 40 and amount 30 return 150.
            Return markupPrice
        Else
            Return 0.0
        End If

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.CalculateMarkupAmount(customerDiscounts, manufacturerDiscounts, listPrice)",
                                    New Object() {customerDiscounts, manufacturerDiscounts, listPrice}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Calculates the Manufacturer's Discount Multiplier as a lessening multiplier.
    ''' </summary>
    ''' <param name="customerDiscounts">A dictionary of customer discounts.</param>
    ''' <param name="manufacturerDiscounts">A dictionary of manufacturer discounts.</param>
    ''' <returns>The Manufacturer Discount Multiplier.</returns>
    Public Shared Function CalculateCompanyDiscountMultiplier(ByVal customerDiscounts As Interfaces.IDiscount,
                                                              ByVal manufacturerDiscounts As Interfaces.IDiscount) As Double
        On Error GoTo ErrorHandler

        Dim multiplier As Double = GetCompanyDiscount(customerDiscounts, manufacturerDiscounts)

        'calculate a multiplier
        If multiplier > 0.0 Then
            ' For example, 40 percent gives 0.6. A zero or negative discount gives 1.0, which
            ' leaves prices unchanged.
            multiplier = 1.0 - multiplier / 100.0
        Else
            multiplier = 1.0
        End If

        Return multiplier

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.CalculateCompanyDiscountMultiplier(customerDiscounts, manufacturerDiscounts)",
                                    New Object() {customerDiscounts, manufacturerDiscounts}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Calculates the discount percentage given a customer level discount as a Markup Percent.
    ''' </summary>
    ''' <param name="customerDiscounts">A dictionary of customer discounts.</param>
    ''' <param name="manufacturerDiscounts">A dictionary of manufacturer discounts.</param>
    ''' <returns>The discount percentage.</returns>
    Public Shared Function CalculateDiscountFromMarkupPercent(ByVal customerDiscounts As Interfaces.IDiscount,
                                                              ByVal manufacturerDiscounts As Interfaces.IDiscount) As Double
        On Error GoTo ErrorHandler

        Dim netPrice As Double = 0.0
        Dim markupAmount As Double = 0.0
        Dim markupPrice As Double = 0.0
        Dim discountFactor As Double = 0.0

        Dim companyDiscount As Double = GetCompanyDiscount(customerDiscounts, manufacturerDiscounts)

        Dim discountPercent As Double = 0.0
        Dim markupPercent As Double = customerDiscounts.Item("P") / 100.0

        If markupPercent <> 0.0 Then
            'a manufacturer discount of 39.7 percent off is treated like a price of 60.3 percent of
            'list price for the purpose of this calculation.
            netPrice = 100.0 - companyDiscount
            ' List is taken as 100 here. For example, P = 20 (0.2) with a company discount of 40
            ' gives net 60, plus 12, price 72, factor 0.72 and a discount of 0.28.
            markupAmount = markupPercent * netPrice
            markupPrice = netPrice + markupAmount
            discountFactor = markupPrice / 100.0
            discountPercent = 1.0 - discountFactor
        Else
            discountPercent = 0.0
        End If

        Return discountPercent

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.CalculateDiscountFromMarkupPercent(customerDiscounts, manufacturerDiscounts)",
                                    New Object() {customerDiscounts, manufacturerDiscounts}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Retrieves the discount percentage for a line item based on pricing discounts.
    ''' </summary>
    ''' <param name="customerDiscounts">A dictionary of customer discounts.</param>
    ''' <param name="manufacturerDiscounts">A dictionary of manufacturer discounts.</param>
    ''' <returns>The discount percentage.</returns>
    Public Shared Function GetDiscountPercentage(ByVal customerDiscounts As Interfaces.IDiscount,
                                                 ByVal manufacturerDiscounts As Interfaces.IDiscount,
                                                 ByVal license As ILicense,
                                                 ByVal detail As IDetail,
                                                 ByVal catalog As Interfaces.CatalogManager.ICatalog) As Double
        On Error GoTo ErrorHandler

        'if end customer type user then get discount factor based on end customer number
        Dim factor As Double = GetDiscountFactor(license, detail, catalog)

        'if no discounts where found in customers and charge customers then
        'we need use the manufacturers discount.
        If factor = 0.0 Then
            ' When TryGetValue finds no "Std" it sets factor to zero, so the result stays zero. A
            ' found percent such as 30 becomes 0.30.
            manufacturerDiscounts.DiscountDictionary.TryGetValue("Std", factor)
            factor = factor / 100
        End If

        ' Orders, and SALES users pricing with the end-customer discount, get the factor as is.
        ' Ordinary quotes go through the customer's summed, margin or markup rules, which can
        ' replace the factor entirely.
        If Not detail.ParentQuote.IsQuote OrElse (String.Equals("SALES", license.CurrentCustomerNumber, StringComparison.OrdinalIgnoreCase) AndAlso detail.ParentQuote.UseEndCustDiscount) Then
            'end customer does not see the dealers discounts, only the end customers
            Return factor
        Else
            Return CalculateDiscountPercentage(customerDiscounts, manufacturerDiscounts, factor, detail.BaseListPrice)
        End If

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions..GetDiscountPercentage(customerDiscounts, manufacturerDiscounts, license, detail, catalog)",
                                    New Object() {customerDiscounts, manufacturerDiscounts, license, detail, catalog}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Retrieves the discount percentage for a line item based on pricing discounts.
    ''' </summary>
    ''' <param name="customerDiscounts">A dictionary of customer discounts.</param>
    ''' <param name="manufacturerDiscounts">A dictionary of manufacturer discounts.</param>
    ''' <returns>The discount percentage.</returns>
    Public Shared Function GetDiscountPercentage(ByVal customerDiscounts As Interfaces.IDiscount,
                                                 ByVal manufacturerDiscounts As Interfaces.IDiscount,
                                                 ByVal license As ILicense,
                                                 ByVal lineitem As ILineItem,
                                                 ByVal dataManager As IDataManager,
                                                 ByVal cryptoKey As String) As Double
        On Error GoTo ErrorHandler

        'if end customer type user then get discount factor based on end customer number
        Dim factor As Double = 0.0
        factor = GetDiscountFactor(license, lineitem, dataManager)

        'if no discounts where found in customers and charge customers then
        'we need use the manufacturers discount.
        If Not manufacturerDiscounts Is Nothing Then
            If factor = 0.0 Then
                manufacturerDiscounts.DiscountDictionary.TryGetValue("Std", factor)
                factor = factor / 100
            End If
        End If

        ' When Can_Do accepts the order type against this list, the factor is returned as is.
        ' Otherwise the quote rules apply, using the list unit price.
        If ComparisonFunctions.Can_Do("P,F,J,O,R,D,SALES", lineitem.OrderType) Then
            'end customer does not see the dealers discounts, only the end customers
            Return factor
        Else
            Return CalculateDiscountPercentage(customerDiscounts, manufacturerDiscounts, factor, lineitem.ListUnitPrice)
        End If

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions..GetDiscountPercentage(customerDiscounts, manufacturerDiscounts, license, lineitem, dataManager)",
                                    New Object() {customerDiscounts, manufacturerDiscounts, license, lineitem, dataManager}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Gets the permitted difference in price per a manufacturer's discount.
    ''' </summary>
    ''' <param name="customerDiscounts">A dictionary of customer discounts.</param>
    ''' <param name="manufacturerDiscounts">A dictionary of manufacturer discounts.</param>
    ''' <param name="listPrice">The Base List Price.</param>
    ''' <returns>The Margin Discount.</returns>
    Public Shared Function GetMarginDiscount(ByVal customerDiscounts As Interfaces.IDiscount,
                                             ByVal manufacturerDiscounts As Interfaces.IDiscount,
                                             ByVal listPrice As Double) As Double
        Dim marginDiscount As Double = 0.0
        Dim componentValue As Double = Nothing
        'convert the markupPercent into a contributing discountPercent, and return it
        If customerDiscounts.TryGetValue("P", componentValue) AndAlso componentValue <> 0.0 Then
            marginDiscount = CalculateDiscountFromMarkupPercent(customerDiscounts, manufacturerDiscounts)

            'convert the marginPercent into a contributing discountPercent, and return it
        ElseIf customerDiscounts.TryGetValue("M", componentValue) AndAlso componentValue <> 0.0 Then
            marginDiscount = CalculateDiscountFromMarginPercent(customerDiscounts, manufacturerDiscounts)

            'convert the markupAmount into a contributing discountPercent, and return it
        ElseIf customerDiscounts.TryGetValue("A", componentValue) AndAlso componentValue <> 0.0 Then
            marginDiscount = CalculateDiscountFromMarkupAmount(customerDiscounts, manufacturerDiscounts, listPrice)
        End If

        Return marginDiscount
    End Function

    ''' <summary>
    ''' Calculates the discount percentage.
    ''' </summary>
    ''' <param name="customerDiscounts">A dictionary of customer discounts.</param>
    ''' <param name="manufacturerDiscounts">A dictionary of manufacturer discounts.</param>
    ''' <param name="factor">The Markup/Markdown factor.</param>
    ''' <param name="listPrice">Base List Price.</param>
    ''' <returns>The Discount Percent.</returns>
    Public Shared Function CalculateDiscountPercentage(ByVal customerDiscounts As Interfaces.IDiscount,
                                                       ByVal manufacturerDiscounts As Interfaces.IDiscount,
                                                       ByVal factor As Double,
                                                       ByVal listPrice As Double) As Double
        On Error GoTo ErrorHandler

        Dim discount As Double = 0.0

        If Not customerDiscounts Is Nothing Then

            ' Plain customer discounts take precedence, and margin and markup entries are only
            ' used when there are none. When customerDiscounts is Nothing, or holds neither kind,
            ' the result is zero, not the factor.
            If (customerDiscounts.ContainsCustomerDiscounts()) Then

                'if customer discounts found then return the summation of the discounts
                discount = customerDiscounts.Summary()

            ElseIf customerDiscounts.ContainsMarginMarkups() Then

                'Revise manufacturerDiscounts as a temporary holder for the 'markup' - this is the same amount for all 
                'lines on an IQuote
                If factor <> 0.0 Then manufacturerDiscounts.UpdateValue("Std", factor * 100)

                'margin, markupAmount or markupPercent may be looked up in the custDisc array
                'and returned as appropriate contributions toward a discount percent
                If customerDiscounts.HasMarkupAmount() Then
                    ' The factor is a fraction and was stored above under "Std" as a percent (0.25
                    ' becomes 25). With a markup amount present, the factor is returned as is.
                    discount = factor
                Else
                    If (customerDiscounts.ContainsDiscounts()) Then
                        ' "Std" is written before this call because GetCompanyDiscount falls back
                        ' to it when neither "S" nor "JW" is positive.
                        discount = GetMarginDiscount(customerDiscounts, manufacturerDiscounts, listPrice)
                    End If
                End If

            End If
        End If

        Return discount

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.CalculateDiscountPercentage(customerDiscounts, manufacturerDiscounts,factor,listPrice)",
                                    New Object() {customerDiscounts, manufacturerDiscounts, factor, listPrice}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Shared Sub LoadIniPersistedDiscounts(ByVal settings As ISettings,
                                                ByVal section As String,
                                                ByVal keys As ArrayList,
                                                ByVal discounts As Dictionary(Of String, Double))
        On Error GoTo ErrorHandler

        Dim d As String = String.Empty
        Dim key As String

        'Item may have a class and subclass
        If keys.Count = 1 AndAlso keys.Contains("std") Then
            'Single key with no subclass, so look for the default discount which is on the main section line for pricingGroup
            d = settings.ReadProgramSetting(section, Nothing, String.Empty)
            If Not String.IsNullOrEmpty(d) Then
                ' Nothing as the key reads the whole section, whose value is split on Chr(0) into
                ' key names. The names are added to the caller's keys list, and "std" stays in it
                ' so it is read as well. ArrayList.Contains is case-sensitive, so only lowercase
                ' "std" triggers this.
                keys.AddRange(d.Split(Chr(0)))
            End If
        End If

        For Each key In keys
            ' Splitting can leave empty pieces, for example after a trailing Chr(0), and these are
            ' skipped.
            If Not String.IsNullOrEmpty(key) Then
                ' A missing setting reads as "0". The indexer overwrites an existing entry, so a
                ' duplicate key keeps the last value instead of throwing.
                discounts(key) = ConversionFunctions.ConvertValueToDecimalValue(settings.ReadProgramSetting(section, key, "0"))
            End If
        Next

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.LoadIniPersistedDiscounts(settings,section,keys,discounts)",
                                    New Object() {settings, section, keys, discounts}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Shared Sub SaveIniPersistedDiscounts(ByVal settings As ISettings, ByVal discount As Interfaces.IDiscount)
        On Error GoTo ErrorHandler

        Dim mydiscounts As Dictionary(Of String, Double) = discount.DiscountDictionary

        For Each kvp As KeyValuePair(Of String, Double) In mydiscounts
            ' This writes one setting per dictionary entry, all in the section named by the
            ' catalog ID, a backslash and the product line ID. Settings whose keys are no longer
            ' in the dictionary are not removed here.
            settings.WriteProgramSetting(discount.CatalogID.ToString() & "\" & discount.ProductLineID, kvp.Key, CStr(kvp.Value))
        Next

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("DiscountFunctions.SaveIniPersistedDiscounts(settings, discount)",
                                    New Object() {settings, discount}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
End Class
