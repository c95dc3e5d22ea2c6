' Quote-level helpers: they recompute custom colour charges and report any change, test a detail's
' drawing for a bitmap extension, fill and show a measurement import report, total taxes, find the
' latest availability date, choose the customer number, and pull performance ratings from a
' detail's response string or a line item's values. Catalogs and settings come from the shared
' QQContainer. Most routines send runtime errors to a HuntERR31 handler that logs the method name
' and arguments, or retries the failing statement when ErrMustStop returns True. CalculateTaxes
' and GetUIString have no handler, so their errors go to the caller.
Imports System.Globalization
Imports System.IO
Imports EltaVex.Attributer.Common.DataInput
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Public Module QuoteFunctions

    ''' <summary>
    ''' The order of steps matters: the old total is read before quote.CustomColourCheck and before
    ''' each settings entry is reset, so the dialog can compare the totals from before and after the
    ''' recalculation.
    ''' </summary>
    Public Sub CustomColourCheck(ByVal quote As IQuote, ByVal suppressDialog As Boolean)
        On Error GoTo L0
        'Capture the original sum of custom colour charges as found in Paint Classes
        Dim lOrigNetCustomColourTotal As Double = quote.NetCustomColourChargeTotal

        'Do a check of all lines on the wod for custom paint and update all Quote Settings with any new custom colour charge
        quote.CustomColourCheck()

        'Collect the catalogs still used on the order
        Dim lValidCatalogIDs As New List(Of Guid)
        ' Builds a list of the distinct catalog IDs that the remaining details use. The Contains
        ' check skips duplicates, so a catalog used on many lines is listed once.
        For Each lDetail As IDetail In quote.Details
            If Not lValidCatalogIDs.Contains(lDetail.CatalogID) Then lValidCatalogIDs.Add(lDetail.CatalogID)
        Next

        'Reset the custom charge for any Quote Settings on non-WODs
        For Each lQuoteSettings As IQuoteSettings In quote.QuoteSettings
            ' The lookup can give Nothing for a settings entry whose catalog is no longer loaded,
            ' and the next condition tests for that before it touches the catalog.
            Dim lCatalog As Interfaces.CatalogManager.ICatalog = QQContainer.CatalogManager.Catalogs(lQuoteSettings.CatalogID)
            ' A settings entry keeps a recomputed charge only when its catalog exists, is enabled
            ' and is still used by at least one detail. Any other entry gets 0, so no stale charge
            ' stays on the order.
            If lCatalog IsNot Nothing AndAlso lCatalog.Enabled AndAlso lValidCatalogIDs.Contains(lCatalog.CatalogConfig.CatalogID) Then
                'The catalog is still on the order and was enabled
                lQuoteSettings.NetCustomColourCharge = lCatalog.SpecialRules.NetCustomColourCharge(quote, QQContainer.CatalogManager.License)
            Else
                'The catalog is no longer available on the order or is disabled
                lQuoteSettings.NetCustomColourCharge = 0
            End If
        Next

        'Retrieve the new sum of custom colour charges, post-CustomColourCheck
        Dim lNewNetCustomColourTotal As Double = quote.NetCustomColourChargeTotal

        'Display the change
        If Not suppressDialog AndAlso CompareNumbers(lOrigNetCustomColourTotal, OperTypes.NotEqualTo, lNewNetCustomColourTotal, 0.01) Then
            ' The dialog shows only when the caller did not suppress it and CompareNumbers, given
            ' a 0.01 tolerance, finds that the old and new totals are not equal. The message text
            ' depends on the quote's type through GetUIString.
            Dim sMsg As String = GetUIString(EQuoteMessages.CustomOptionAddChargeChanged, quote)
            ' The format resource receives the message text, a carriage return, and then the old
            ' and new totals as currency strings.
            MsgBox(String.Format(My.Resources.I18nQuoteFunctions.CustomOptionOldChargeWasNewChargeIs, sMsg, vbCr,
                                 ConvertToCurrency(lOrigNetCustomColourTotal), ConvertToCurrency(lNewNetCustomColourTotal)),
                   MsgBoxStyle.Information, My.Resources.I18nQuoteFunctions.CustomOptionAddChargeChanged)
        End If

        ' Keeps the normal path from falling into the error handler below.
        Exit Sub
L0:
        ' Resume retries the statement that failed when ErrMustStop asks for it. Otherwise ErrorIn
        ' logs the failure with the method name and both arguments.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.CustomColourCheck(quote,suppressDialog)", New Object() {quote, suppressDialog}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Overload that always allows the change dialog.
    ''' </summary>
    Public Sub CustomColourCheck(ByVal quote As IQuote)
        CustomColourCheck(quote, False)
    End Sub

    ''' <summary>
    ''' An extension passed by the caller takes priority over the drawing file. The file's extension
    ''' is read only when BLDrawName points to an existing file, so a missing file with no extension
    ''' passed gives an empty string and the result False.
    ''' </summary>
    Public Function DetailHasBitmapImage(ByVal irDetail As IDetail, Optional ByVal isFileExt As String = Nothing) As Boolean
        On Error GoTo L3
        Dim lFileExt As String = String.Empty
        If Not String.IsNullOrEmpty(isFileExt) Then
            lFileExt = isFileExt
        ElseIf System.IO.File.Exists(irDetail.BLDrawName) Then
            lFileExt = System.IO.Path.GetExtension(irDetail.BLDrawName)
        End If

        ' The comparisons include the leading dot and ignore case, so ".JPG" counts but "jpg"
        ' without the dot, or ".png", gives False.
        Select Case True
            Case String.Equals(".gif", lFileExt, StringComparison.OrdinalIgnoreCase), String.Equals(".jpg", lFileExt, StringComparison.OrdinalIgnoreCase), String.Equals(".wmf", lFileExt, StringComparison.OrdinalIgnoreCase), String.Equals(".bmp", lFileExt, StringComparison.OrdinalIgnoreCase)
                DetailHasBitmapImage = True
            Case Else
                DetailHasBitmapImage = False
        End Select

        Exit Function
L3:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.DetailHasBitmapImage(irDetail,isFileExt)", New Object() {irDetail, isFileExt}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns without a report when quote is Nothing. Without a validation report object, it fills
    ''' the values but shows nothing.
    ''' </summary>
    Public Sub DisplayMeasurementDataImportReport(quote As IQuote, status As String, importMsg As String, validationReport As IQuoteValidationReport)
        On Error GoTo L0
        If quote Is Nothing Then Return

        ' The bounds (9, 0) make a 10-by-1 array. Rows 3 and 9 stay Nothing, and each trailing
        ' comment names the report label that shares the row's index.
        Dim rptValues(9, 0) As String
        rptValues(0, 0) = quote.QuoteNumber ' lbl0
        rptValues(1, 0) = quote.Project ' lbl1
        rptValues(2, 0) = quote.Reference ' lbl2
        ' A quote with no SoldTo raises an error here, which goes to the handler.
        rptValues(7, 0) = quote.SoldTo.Name ' lbl7
        rptValues(8, 0) = quote.CustomerPO ' lbl8
        rptValues(4, 0) = ConvertToCurrency(quote.NetTotal) ' lbl4
        rptValues(5, 0) = status ' lbl5
        rptValues(6, 0) = importMsg ' lbl6

        If validationReport IsNot Nothing Then validationReport.ShowReport(rptValues, My.Resources.I18nQuoteFunctions.MeasurementDataImportResults)

        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.DisplayMeasurementDataImportReport(quote,status,importMsg,validationReport)", New Object() {quote, status, importMsg, validationReport}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns one entry per named, nonzero tax among the first two rates, keyed like "GST(5%)|T1"
    ''' or "|T2", plus a "TOTAL" entry. Example: a 100.00 line with tax1 at 5% and tax2 at 8% gives
    ''' tax1 5.00, and tax2 8.40 when accrued (8% of 105) or 8.00 when not. TOTAL is then 13.40 or
    ''' 13.00.
    ''' </summary>
    Public Function CalculateTaxes(quote As IQuote) As Dictionary(Of String, Double)
        Dim taxTotals As New Dictionary(Of String, Double)
        Dim allTaxesTotal As Double = 0
        Dim taxes As ITaxRateCollection = quote.Taxes
        Dim tax1Total As Double
        Dim tax2Total As Double

        ' When True, tax2 is charged on the amount plus its tax1, both per line and for the custom
        ' colour charge.
        Dim accrueTax2 As Boolean = quote.AccrueTax2ToTax1

        For Each lineItem As IDetail In quote.Details
            ' Mull sublines add nothing to any tax total.
            If lineItem.IsMullSubline Then
                Continue For
            End If

            ' A VB local declared inside a loop without an initializer keeps its value from the
            ' previous pass, so these per-line totals are set to zero explicitly before use.
            Dim detailTax1Total As Double
            Dim detailTax2Total As Double
            Dim subTotal As Double
            Dim detailAllTaxesTotal As Double
            Dim applyTax1 As Boolean = False
            Dim applyTax2 As Boolean = False
            subTotal = lineItem.QtyNetPrice
            detailAllTaxesTotal = 0

            ' Non-EltaVex items carry their own tax flags, and all other items take both taxes.
            If Not lineItem.IsNonEltaVexItem Then
                applyTax1 = True
                applyTax2 = True
            Else
                applyTax1 = lineItem.UsesTax1
                applyTax2 = lineItem.UsesTax2
            End If
            detailTax1Total = 0
            detailTax2Total = 0

            ' Starts as the line's net price. It is the base for tax1 and, after any accrual, the
            ' base for tax2.
            Dim detailTax2Subtotal = subTotal
            Dim thisTax As ITaxRate

            ' taxes(0) is always tax1. The Count check lets a quote with no tax rates pass without
            ' an index error.
            If applyTax1 AndAlso taxes.Count >= 1 Then

                thisTax = taxes(0)
                detailTax1Total += thisTax.Rate * 0.01 * detailTax2Subtotal
                tax1Total += detailTax1Total
            End If

            ' When tax1 was not applied to this line, detailTax1Total is still 0, so accrual adds
            ' nothing to the tax2 base.
            If applyTax2 AndAlso taxes.Count >= 2 Then
                thisTax = taxes(1)

                If accrueTax2 Then
                    detailTax2Subtotal += detailTax1Total
                End If

                detailTax2Total += thisTax.Rate * 0.01 * detailTax2Subtotal
                tax2Total += detailTax2Total
            End If

            detailAllTaxesTotal += detailTax1Total + detailTax2Total
            allTaxesTotal += detailAllTaxesTotal
        Next

        ' The custom colour charge is taxed once for the whole quote instead of per line, and its
        ' tax goes into the same running totals.
        Dim customColorTotal = quote.NetCustomColourChargeTotal
        Dim customColorTax1Total As Double = 0
        Dim custColorTax2Total As Double = 0

        ' Only the first two rates are handled, and the Is test compares references to tell them
        ' apart. A rate of 0 or an empty description adds no dictionary entry and no colour tax
        ' for that rate.
        For Each thisTax As ITaxRate In taxes
            If thisTax.Rate > 0 AndAlso Not String.IsNullOrEmpty(thisTax.Description) Then
                If thisTax Is taxes(0) Then
                    ' The rate is rounded to 4 decimals and printed with the current culture, so
                    ' 7.125 may appear as "7,125" under some locales.
                    Dim taxName As String = String.Format("{0}({1}%)|T1", thisTax.Description, Math.Round(thisTax.Rate, 4).ToString())
                    customColorTax1Total = thisTax.Rate * 0.01 * customColorTotal
                    tax1Total += customColorTax1Total
                    allTaxesTotal += customColorTax1Total
                    ' The stored value is the running tax1 total: all line tax1 amounts plus the
                    ' colour tax1.
                    taxTotals.Add(taxName, tax1Total)
                ElseIf thisTax Is taxes(1) Then
                    Dim taxName As String = String.Format("{0}({1}%)|T2", thisTax.Description, Math.Round(thisTax.Rate, 4).ToString())

                    ' Example: a colour charge of 20.00 at 5% and 8% gives colour tax1 1.00 and,
                    ' when accrued, colour tax2 of 8% of 21.00, which is 1.68.
                    If accrueTax2 Then
                        custColorTax2Total = thisTax.Rate * 0.01 * (customColorTotal + customColorTax1Total)
                    Else
                        custColorTax2Total = 0
                        custColorTax2Total = thisTax.Rate * 0.01 * customColorTotal
                    End If

                    tax2Total += custColorTax2Total
                    allTaxesTotal += custColorTax2Total
                    taxTotals.Add(taxName, tax2Total)
                End If
            End If
        Next

        ' TOTAL is always added. A quote with no rates returns only this entry, with value 0.
        taxTotals.Add("TOTAL", allTaxesTotal)
        Return taxTotals
    End Function

    ''' <summary>
    ''' Returns the latest date among the details' "avail-date" values that IsDate accepts, parsed
    ''' with the current culture. Unreadable values are skipped, and with no valid dates the result
    ''' stays at Date's default, its minimum value.
    ''' </summary>
    Public Function GetAvailabilityDate(irQuote As IQuote) As Date
        On Error GoTo L0
        Dim dtAvailDate As Date
        If irQuote.Details.Count > 0 Then
            Dim strTemp As String
            For Each quoteDetail As IDetail In irQuote.Details
                strTemp = ResponseStringFunctions.GetResponseStringValue(quoteDetail.ResponseString, "avail-date")
                If IsDate(strTemp) Then
                    dtAvailDate = CDate(strTemp)
                    ' The function name holds the running maximum, which starts at the default
                    ' date.
                    If GetAvailabilityDate < dtAvailDate Then GetAvailabilityDate = dtAvailDate
                End If
            Next
        End If

        Exit Function
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' The quote itself, not an array, is passed to the logger as the argument.
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.GetAvailabilityDate(irQuote)", irQuote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Public Function GetCustomerID(ByVal quote As IQuote) As String
        On Error GoTo L1
        ' The price-version customer number is used only when the sold-to has an end customer ID
        ' and the configured customer number is "SALES", compared without case. Every other case
        ' uses the general customer number.
        If Not String.IsNullOrEmpty(quote.SoldTo.EndCustomerID) AndAlso String.Equals(QQContainer.Settings.CustNum, "SALES", StringComparison.OrdinalIgnoreCase) Then
            Return ConfigurationFunctions.GetPriceVersionCustomerNumber(quote)
        Else
            Return ConfigurationFunctions.GetCustomerNumber()
        End If

        Exit Function
L1:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.GetCustomerID(quote)", quote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns True only when the detail has a nonzero base list price, its catalog is found, that
    ''' catalog's config allows performance data for the entity, and the dictionary is not empty.
    ''' Add fails on a key that is already present, and that error goes to the handler, so callers
    ''' should pass an empty dictionary.
    ''' </summary>
    Public Function GetPerformanceData(ByVal detail As IDetail, ByRef performanceItems As Dictionary(Of String, String)) As Boolean
        On Error GoTo L0
        Dim bHasPerformance As Boolean = False

        ' A Nothing detail returns the default, False.
        If detail Is Nothing Then Exit Function
        Dim manager As Interfaces.CatalogManager.ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
        Dim catalog As Interfaces.CatalogManager.ICatalog = manager.Catalogs(detail.CatalogID)
        'Do not show performance data unless the product has a price
        If detail.BaseListPrice <> 0 AndAlso catalog IsNot Nothing AndAlso catalog.CatalogConfig.ShowPerformanceData(detail.Entity) Then

            Dim uFactor, shgc, vlt, energyRating, cr, cpdNumber, zone As String

            ' The "Rtg" key is tried first, and the "p-" key is read only when the first gives an
            ' empty string.
            uFactor = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "RtgUfactor")
            'Checking for UFactor with prefix p-
            If String.IsNullOrEmpty(uFactor) Then
                uFactor = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "p-ufactor")
            End If

            ' Val returns 0 for zero and for text that does not start with a number, so such
            ' values are left out. The value is then parsed with the standard culture and written
            ' with two decimals in the current culture, so "0.3" becomes "0.30".
            If Not String.IsNullOrEmpty(uFactor) AndAlso Val(uFactor) <> 0 Then
                Dim tempVal As Double
                Double.TryParse(uFactor, NumberStyles.Any, ConversionFunctions.StandardCultureInfo, tempVal)
                uFactor = tempVal.ToString("0.00")
                performanceItems.Add(My.Resources.I18nQuoteFunctions.UFactor, uFactor)
            End If

            shgc = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "RtgShgc")
            'Checking for shgc with prefix p-
            If String.IsNullOrEmpty(shgc) Then
                shgc = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "p-shgc")
            End If
            If Not String.IsNullOrEmpty(shgc) AndAlso Val(shgc) <> 0 Then
                Dim tempVal As Double
                Double.TryParse(shgc, NumberStyles.Any, ConversionFunctions.StandardCultureInfo, tempVal)
                shgc = tempVal.ToString("0.00")
                performanceItems.Add(My.Resources.I18nQuoteFunctions.SHGC, shgc)
            End If

            vlt = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "RtgVlt")
            If Not String.IsNullOrEmpty(vlt) AndAlso Val(vlt) <> 0 Then
                Dim tempVal As Double
                Double.TryParse(vlt, NumberStyles.Any, ConversionFunctions.StandardCultureInfo, tempVal)
                vlt = tempVal.ToString("0.00")
                performanceItems.Add(My.Resources.I18nQuoteFunctions.VLT, vlt)
            End If

            energyRating = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "RtgEnergyRating")
            'Checking for energyRating with prefix p-
            If String.IsNullOrEmpty(energyRating) Then
                ' Energy rating has a three-step fallback: the "Rtg" key, then "p-e-rating", then
                ' "esEnergy-Rating", each read only when the one before it gave an empty string.
                energyRating = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "p-e-rating")
                If String.IsNullOrEmpty(energyRating) Then
                    energyRating = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "esEnergy-Rating")
                End If
            End If
            If Not String.IsNullOrEmpty(energyRating) AndAlso Val(energyRating) <> 0 Then
                Dim tempVal As Double
                Double.TryParse(energyRating, NumberStyles.Any, ConversionFunctions.StandardCultureInfo, tempVal)
                ' Energy rating and condensation resistance are shown as whole numbers, so "27.6"
                ' becomes "28".
                energyRating = tempVal.ToString("0")
                performanceItems.Add(My.Resources.I18nQuoteFunctions.EnergyRating, energyRating)
            End If

            cr = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "RtgCR")
            If Not String.IsNullOrEmpty(cr) AndAlso Val(cr) <> 0 Then
                Dim tempVal As Double
                Double.TryParse(cr, NumberStyles.Any, ConversionFunctions.StandardCultureInfo, tempVal)
                cr = tempVal.ToString("0")
                performanceItems.Add(My.Resources.I18nQuoteFunctions.CondensationResistance, cr)
            End If

            cpdNumber = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "RTGCPDnum")
            ' The CPD number and the zone are added as raw text. Any non-empty value counts, with
            ' no numeric check.
            If Not String.IsNullOrEmpty(cpdNumber) Then
                performanceItems.Add(My.Resources.I18nQuoteFunctions.CPD, cpdNumber)
            End If

            zone = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "RTGZone")
            'Checking for zone with prefix es
            If String.IsNullOrEmpty(zone) Then
                ' "eszone" is read only when "RTGZone" gives an empty string.
                zone = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "eszone")
            End If
            If Not String.IsNullOrEmpty(zone) Then
                performanceItems.Add(My.Resources.I18nQuoteFunctions.CanadianEnergyStar, zone)
            End If

            If performanceItems.Count > 0 Then bHasPerformance = True

        End If

        ' Returns before the handler label, so the handler runs only after an error.
        Return bHasPerformance
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.GetPerformanceData(detail)", detail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Overload that reads typed values into the caller's ByRef arguments. When the price, catalog
    ''' or config check fails, the arguments are left as they were passed in and the result is
    ''' False.
    ''' </summary>
    Public Function GetPerformanceData(ByVal lineitem As ILineItem, ByRef uFactor As Double, ByRef shgc As Double,
                                ByRef vlt As Double, ByRef energyRating As Double,
                                ByRef condensationResistance As Double, ByRef cpdNumber As String) _
                                                                                    As Boolean
        On Error GoTo L2
        Dim bHasPerformance As Boolean = False

        If lineitem Is Nothing Then Exit Function

        Dim lCatalog As Interfaces.CatalogManager.ICatalog = lineitem.ProductCatalog
        'Do not show performance data unless the product has a price
        If lineitem.ListUnitPrice <> 0 AndAlso lCatalog IsNot Nothing AndAlso lCatalog.CatalogConfig.ShowPerformanceData(lineitem.EntityID) Then
            ' Each fallback key is read only when the value is still 0 after reading the main key.
            DotPFunctions.GetDec(lineitem, "RtgUfactor", uFactor)
            'Checking for UFactor with prefix p-
            If uFactor = 0 Then
                DotPFunctions.GetDec(lineitem, "p-ufactor", uFactor)
            End If
            DotPFunctions.GetDec(lineitem, "RtgShgc", shgc)
            'Checking for shgc with prefix p-
            If shgc = 0 Then
                DotPFunctions.GetDec(lineitem, "p-shgc", shgc)
            End If
            DotPFunctions.GetDec(lineitem, "RtgVlt", vlt)
            DotPFunctions.GetDec(lineitem, "RtgEnergyRating", energyRating)
            'Checking for energyRating with prefix p-
            If energyRating = 0 Then
                DotPFunctions.GetDec(lineitem, "p-e-rating", energyRating)
            End If
            DotPFunctions.GetDec(lineitem, "RtgCR", condensationResistance)
            DotPFunctions.GetChar(lineitem, "RTGCPDnum", cpdNumber)

            ' Only the five numeric ratings decide the result, so a line with only a CPD number
            ' returns False.
            If uFactor <> 0 OrElse shgc <> 0 OrElse vlt <> 0 OrElse energyRating <> 0 OrElse _
                          condensationResistance <> 0 Then
                bHasPerformance = True

            End If

        End If

        Return bHasPerformance
L2:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("QuoteFunctions.GetPerformanceData(lineitem)", lineitem, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The quote's flags are checked in a fixed priority, service case first, then replacement
    ''' order, then quote, with order as the default. The message text then comes from the overload
    ''' that takes that selection type.
    ''' </summary>
    Public Function GetUIString(ByVal ieMessage As EQuoteMessages, ByVal quote As IQuote) As String
        Dim eType As EQuoteSelectionTypes
        If quote.IsServiceCase Then
            eType = EQuoteSelectionTypes.ServiceOrder
        ElseIf quote.IsReplacementOrder Then
            eType = EQuoteSelectionTypes.ReplacementOrder
        ElseIf quote.IsQuote Then
            eType = EQuoteSelectionTypes.Quote
        Else
            eType = EQuoteSelectionTypes.Order
        End If
        Return GetUIString(ieMessage, eType)
    End Function

End Module
