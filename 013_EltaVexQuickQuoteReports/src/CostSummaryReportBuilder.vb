' Builds the cost summary report for one quote. InitializeDataSource clears the dataset table and
' the two running totals, then calls FetchData. FetchData reprices every top-level detail and the
' mull sublines under it, down to two levels, and AddReportDetail writes one nine-column row for
' each. FetchData then adds one row per additional charge, with its cost taken from a catalog
' formula when one matches. SetupReportParameters must run after FetchData, because its last two
' parameters carry the extended sell and cost totals. The paper size setting picks between the
' Letter and A4 layout files.
Option Explicit On
Option Strict On

Imports System.Drawing.Printing
Imports EltaVex.QuickQuote.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.UIManager
Imports Microsoft.Reporting.WinForms

Public Class CostSummaryReportBuilder
    Inherits ReportBuilder

#Region "Constants"

    Private Const ReportPathLetter As String = "rptCostSummary.rdlc"
    Private Const ReportPathA4 As String = "rptCostSummaryA4.rdlc"
    Private Const DataSourceName As String = "ReportsDataset_tblSummaryCost"
    Private Const DataSourceTableName As String = "tblSummaryCost"

#End Region

#Region "Member Variables"

    ''' <summary>
    ''' Running total of extended sell, shown in the report as txtExtNetSum. It is reset in
    ''' InitializeDataSource and grows in AddReportDetail and in the additional-charge loop.
    ''' </summary>
    Private m_extNet As Double
    ''' <summary>
    ''' Running total of extended cost, shown as txtExtCostSum and accumulated the same way as
    ''' m_extNet.
    ''' </summary>
    Private m_extCost As Double
    Private m_quote As IQuote
    Private m_dataSet As ReportsDataset
    ''' <summary>
    ''' Taken from the container when the builder is created and used to look up each detail's
    ''' catalog by CatalogID.
    ''' </summary>
    Private m_catalogManager As ICatalogManager = QQContainer.CatalogManager

#End Region

#Region "Constructor"

    Public Sub New()
        On Error GoTo ErrorHandler
        m_dataSet = New ReportsDataset
        SetPaperSize(QQContainer.Settings.PaperSize)
        ' Gives 15 slots, indices 0 to 14, which SetupReportParameters fills one for one.
        ReDim m_params(14)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("CostSummaryReportBuilder.New", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Public Methods"

    Public Sub InitializeDataSource(ByVal quote As IQuote)
        On Error GoTo ErrorHandler
        m_report.DisplayName = My.Resources.I18nRptCostSummary.SummaryCostReport
        ' Clearing the table first keeps rows from an earlier call from piling up when the builder
        ' is reused for another quote.
        m_dataSet.Tables(DataSourceTableName).Clear()
        m_quote = quote
        ' Both totals must start at zero here, or a second report would include the first quote's
        ' sums.
        m_extNet = 0
        m_extCost = 0
        FetchData()

        SetupReportParameters()

        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("CostSummaryReportBuilder.InitializeDataSource", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Private Methods"

    Private Sub SetupReportParameters()
        m_params(0) = New ReportParameter("lblQuoteNumber", My.Resources.I18nRptCostSummary.QuoteNumber)
        m_params(1) = New ReportParameter("lblLineNumber", My.Resources.I18nRptCostSummary.Line)
        m_params(2) = New ReportParameter("lblQty", My.Resources.I18nRptCostSummary.Quantity)
        m_params(3) = New ReportParameter("lblDescription", "Description")
        m_params(4) = New ReportParameter("lblListPrice", My.Resources.I18nRptCostSummary.List)
        m_params(5) = New ReportParameter("lblNetPrice", My.Resources.I18nRptCostSummary.Sell)
        m_params(6) = New ReportParameter("lblCostPrice", My.Resources.I18nRptCostSummary.Cost)
        m_params(7) = New ReportParameter("lblMarkup", My.Resources.I18nRptCostSummary.Margin)
        m_params(8) = New ReportParameter("lblExtNetPrice", My.Resources.I18nRptCostSummary.ExtendedSell)
        m_params(9) = New ReportParameter("lblExtCostPrice", My.Resources.I18nRptCostSummary.ExtendedCost)
        m_params(10) = New ReportParameter("txtQuoteNumber", m_quote.QuoteNumber.ToString())
        m_params(11) = New ReportParameter("lblWarning", My.Resources.I18nRptCostSummary.InternalUseOnly)
        m_params(12) = New ReportParameter("lblHeader", My.Resources.I18nRptCostSummary.SummaryCostReport)
        ' Both sums are final only after FetchData has run, which is why this method is called
        ' after it.
        m_params(13) = New ReportParameter("txtExtNetSum", ConvertToCurrency(m_extNet))
        m_params(14) = New ReportParameter("txtExtCostSum", ConvertToCurrency(m_extCost))
    End Sub

    Private Sub FetchData()
        Dim customerId As String = QuoteFunctions.GetCustomerID(m_quote)
        Dim pricingZipCode = m_quote.GetEnergyStarZipCode
        Dim quoteStatus As String

        ' Drives the whole report: each qualifying top-level detail is priced, and then its
        ' sublines are priced through the line item's own MullSubLines.
        For Each detail As IDetail In m_quote.Details
            If detail.ItemType = "Z" Then Continue For
            ' Mull sublines are skipped here because they are reached again through their parent's
            ' MullSubLines below; handling them twice would add duplicate rows.
            If detail.IsMullSubline Then Continue For
            Dim lineitem As ILineItem = CreateLineItemFromDetail(m_quote, Nothing, detail)
            Dim catalog As Interfaces.CatalogManager.ICatalog = m_catalogManager.Catalogs(detail.CatalogID)
            Dim gotMull As Boolean
            Dim quoteSettings As IQuoteSettings = m_quote.QuoteSettings(detail.CatalogID)
            ' The discount factor is worked out once from the top-level detail and reused for
            ' every subline under it.
            Dim prcdisc = GetPriceDiscount(catalog, detail, lineitem)
            Call SetLineItemDiscountProperties(lineitem, detail, m_quote)
            lineitem.OrderType = "O"
            lineitem.SetAttribute("MIDEVIOIsQuote", "NO", "", True)
            lineitem.DiscountFactor = prcdisc
            ' Customer discounts are zeroed only on the top-level line item; sublines keep theirs.
            lineitem.CustomerDiscounts.ZeroOut()
            gotMull = lineitem.PriceIt
            ' The row is written after PriceIt, so AddReportDetail reads this line item's
            ' DiscountFactor and Quantity as set above.
            AddReportDetail(detail, lineitem)
            'and price any mulls
            If lineitem.IsMull Then
                For Each mulllineitem In lineitem.MullSubLines
                    ' Each subline's detail is found in the quote by the subline's LineItemID, so
                    ' AddReportDetail receives the matching detail.
                    Dim muldetail As IDetail = m_quote.Details(mulllineitem.LineItemID)
                    Call SetLineItemDiscountProperties(mulllineitem, muldetail, m_quote)
                    mulllineitem.OrderType = "O"
                    mulllineitem.SetAttribute("MIDEVIOIsQuote", "NO", "", True)
                    mulllineitem.DiscountFactor = prcdisc
                    gotMull = mulllineitem.PriceIt
                    AddReportDetail(muldetail, mulllineitem)
                    'and price any sub mulls
                    If mulllineitem.IsMull Then
                        For Each submullLineitem In mulllineitem.MullSubLines
                            Dim submuldetail As IDetail = m_quote.Details(submullLineitem.LineItemID)
                            Call SetLineItemDiscountProperties(submullLineitem, submuldetail, m_quote)
                            submullLineitem.OrderType = "O"
                            submullLineitem.SetAttribute("MIDEVIOIsQuote", "NO", "", True)
                            submullLineitem.DiscountFactor = prcdisc
                            gotMull = submullLineitem.PriceIt
                            AddReportDetail(submuldetail, submullLineitem)
                        Next
                    End If
                Next
            End If
        Next

        ' The quote status is saved so it can be restored after the charge formulas run under
        ' status "O".
        quoteStatus = m_quote.Status

        Try
            m_quote.Status = "O"

            For Each charge As IAdditionalCharge In m_quote.AdditionalCharges
                Dim oFormulaCatalog As Interfaces.CatalogManager.ICatalog = Nothing
                Dim oAdditChargeFormulaIDOverride As String = Nothing

                ' Looks for the first catalog with a replacement order group whose charge list has
                ' an entry matching this charge. The code must be equal ignoring case, the quote's
                ' entity must be valid for it and the price version must pass Can_Do2. The first
                ' match stops both the While and the For loops.
                For Each catalog As Interfaces.CatalogManager.ICatalog In QQContainer.CatalogManager.Catalogs
                    If catalog.HasReplacementOrderGroup Then
                        Dim additChargeList = catalog.GetAdditChargeList
                        Try
                            If additChargeList IsNot Nothing Then
                                Dim qSettings As IQuoteSettings = m_quote.QuoteSettings(catalog.CatalogConfig.CatalogID)
                                While additChargeList.Read()
                                    If String.Equals(charge.ChargeCode, additChargeList.ChargeCode, System.StringComparison.OrdinalIgnoreCase) AndAlso
                    ComparisonFunctions.IsEntityValid(additChargeList.ValidEntities(), qSettings.Entity) AndAlso
                    ComparisonFunctions.Can_Do2(additChargeList.VersionCode(), qSettings.PriceVersion) Then
                                        oAdditChargeFormulaIDOverride = additChargeList.AddFormula
                                        oFormulaCatalog = catalog
                                        Exit While
                                    End If
                                End While
                            End If
                        Finally
                            ' The charge list reader is disposed in Finally, even when reading
                            ' throws or the loop exits early.
                            If additChargeList IsNot Nothing Then
                                additChargeList.Dispose()
                            End If
                        End Try
                    End If
                    If oFormulaCatalog IsNot Nothing Then Exit For
                Next

                ' Sell and cost both start as the charge amount. Only cost changes, and only when
                ' a matching catalog gave a non-empty formula ID.
                Dim discount As Double = charge.AdditionalCharge
                Dim cost As Double = charge.AdditionalCharge
                Dim autocalc As Boolean = charge.AutoCalc
                If oFormulaCatalog IsNot Nothing Then
                    If autocalc Then
                        If Not m_quote.IsReplacementOrder Then
                            ' Auto-calculation is passed to the formula only for replacement
                            ' orders.
                            autocalc = False
                        End If
                    End If
                    If Not String.IsNullOrEmpty(oAdditChargeFormulaIDOverride) Then
                        cost = oFormulaCatalog.DotPEngine.RunAdditChargeFormula(m_quote, oAdditChargeFormulaIDOverride, charge.ChargeCode, autocalc, charge.UserInput)
                    End If
                End If

                'running totals for report header
                m_extNet += discount
                m_extCost += cost

                'calculate margin
                Dim margin As String = String.Empty
                ' The margin stays blank when sell is zero, which avoids a division by zero.
                ' Example: sell 200 and cost 150 give (200 - 150) / 200 = 0.25, formatted as a
                ' percent with two decimals.
                If discount <> 0 Then margin = FormatPercent(((discount - cost) / discount), 2)

                'add additional charge lines to report
                Dim newLine(8) As String
                newLine(0) = String.Empty
                newLine(1) = "1"
                newLine(2) = charge.Description
                newLine(3) = String.Empty
                newLine(4) = String.Empty
                newLine(5) = String.Empty
                newLine(6) = margin
                newLine(7) = ConvertToCurrency(discount)
                newLine(8) = ConvertToCurrency(cost)
                m_dataSet.Tables(DataSourceTableName).Rows.Add(newLine)
            Next
        Finally
            ' Restored in Finally, so the quote's status is put back even if a formula throws.
            m_quote.Status = quoteStatus
        End Try
    End Sub

    Private Sub AddReportDetail(ByVal detail As IDetail, ByVal lineitem As ILineItem)
        On Error GoTo ErrorHandler

        ' Null details and placeholder details produce no row and leave the totals unchanged.
        If detail Is Nothing OrElse ProductGroups.IsPlaceholder(detail) Then Return

        Dim catalog As Interfaces.CatalogManager.ICatalog
        Dim netPrice As Double
        Dim Desc As String
        Dim ItemNo As String
        Dim listPrice As Double
        Dim baseNetPrice As Double
        Dim extNetPrice As Double
        Dim MarginPercent As String
        Dim extCost As Double

        'create the description
        If detail.IsAccessory Then
            ' Accessories show the generic name followed by " - " and the first print detail, or
            ' just the generic name when there are no print details.
            If detail.PrintDetails IsNot Nothing Then
                Desc = String.Format("{0} - {1}", detail.Generic, Trim(detail.PrintDetails(0)))
            Else
                Desc = detail.Generic
            End If
        Else
            If detail.ItemType = "Z" Then
                Desc = My.Resources.I18nRptCostSummary.NonEltaVexItemPricingNotIncluded
            Else
                Desc = String.Format("{0} {1} {2}", detail.Generic, Trim(detail.PrintSizeDescription1), Trim(detail.PrintSizeDescription2))
            End If
        End If

        catalog = m_catalogManager.Catalogs(detail.CatalogID)

        'get the item number either from the detail or the parent
        'if it's a mull parent is not possible
        If detail.IsMullSubline Then
            Dim mulldetail = m_quote.Details(detail.MullParentItemKey)
            If mulldetail.IsMullSubline Then
                'sub mulled
                ItemNo = String.Format("{0}.{1}.{2}", detail.LineNumber, mulldetail.MullLineNumber, detail.MullLineNumber)
            Else
                'mulled
                ItemNo = String.Format("{0}.{1}", detail.LineNumber, detail.MullLineNumber)
            End If
        Else
            ItemNo = detail.LineNumber.ToString()
        End If

        'get the list price and get the discount percentage
        If detail.ItemType = "Z" Then
            listPrice = 0
            extNetPrice = 0
            netPrice = 0
            baseNetPrice = 0
            extCost = 0
        ElseIf Not detail.IsMullSubline Then
            'grab the list price
            'we do not want to double the list price for a mull parent
            'so we take the single list price from the detail
            listPrice = detail.BaseListPrice
            baseNetPrice = detail.BaseNetPrice
            extNetPrice = detail.QtyNetPrice
            ' Net price is recomputed from the list price and the discount factor rather than read
            ' from the detail. Example: list 100 and factor 0.3 give RoundIt(70, 2) = 70, and a
            ' quantity of 3 gives an extended cost of 210.
            netPrice = MathFunctions.RoundIt((listPrice * (1.0 - lineitem.DiscountFactor)), 2)
            extCost = netPrice * lineitem.Quantity
        Else
            ' Sublines show zero prices, so their figures appear only in the parent's row.
            listPrice = 0
            baseNetPrice = 0
            extNetPrice = 0
            netPrice = 0
            extCost = 0
        End If

        MarginPercent = String.Empty

        ' A zero net or base net price gives a 0% margin. Otherwise, base net 80 and net 70 give
        ' (80 - 70) / 80 = 12.50%.
        If netPrice = 0 OrElse baseNetPrice = 0 Then
            MarginPercent = FormatPercent(0, 2)
        Else
            MarginPercent = FormatPercent((baseNetPrice - netPrice) / baseNetPrice, 2)
        End If

        Dim newLine(8) As String
        newLine(0) = ItemNo.ToString()
        newLine(1) = detail.Quantity.ToString()
        newLine(2) = Desc.ToString
        newLine(3) = ConvertToCurrency(listPrice)
        newLine(4) = ConvertToCurrency(baseNetPrice)
        newLine(5) = ConvertToCurrency(netPrice)
        newLine(6) = MarginPercent
        newLine(7) = ConvertToCurrency(extNetPrice)
        newLine(8) = ConvertToCurrency(extCost)

        ' Only rows with MullLineNumber 0 add to the report totals.
        If detail.MullLineNumber = 0 Then
            m_extNet += extNetPrice
            m_extCost += extCost
        End If

        m_dataSet.Tables(DataSourceTableName).Rows.Add(newLine)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("CostSummaryReportBuilder.AddReportDetail(detail, lineitem)", New Object() {detail, lineitem}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the discount factor used to reprice a line. For catalogs with the special discount
    ''' style, a positive priceLevel argument takes precedence over the licensed customer price
    ''' level, and 0 is returned when neither is positive. Other catalogs use the summary of the
    ''' line item's manufacturer discounts for the detail's catalog. FetchData never passes
    ''' priceLevel, so the licensed level decides there.
    ''' </summary>
    Private Function GetPriceDiscount(ByVal catalog As Interfaces.CatalogManager.ICatalog, ByVal detail As IDetail, ByVal lineitem As ILineItem, Optional ByVal priceLevel As Integer = 0) As Double
        On Error GoTo ErrorHandler
        Dim prcdisc As Double = 0
        If catalog.CatalogConfig.DiscountStyle = DiscountStyle.Special Then
            Dim customerLevel = m_catalogManager.License.GetPriceLevel(catalog.CatalogConfig.CompanyEPCID)
            If priceLevel > 0 Then
                prcdisc = catalog.SpecialRules.GetDiscountFactorFromPriceLevel(priceLevel, detail.Entity, detail.GenericCode, Nothing)
            ElseIf customerLevel > 0 Then
                prcdisc = catalog.SpecialRules.GetDiscountFactorFromPriceLevel(customerLevel, detail.Entity, detail.GenericCode, Nothing)
            Else
                prcdisc = 0
            End If
        Else
            Dim manDiscount = lineitem.GetManufacturerDiscounts(detail.Discounts.GetManufacturerDiscount(detail.CatalogID))
            prcdisc = manDiscount.ManufacturerSummary()
        End If
        Return prcdisc
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("rptCostSummary.GetPriceDiscount(catalog,detail,priceLevel)", New Object() {catalog, detail, priceLevel}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Any paper kind other than A4 gets the Letter layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(PK As PaperKind)
        If (PK = PaperKind.A4) Then
            SetReportPath(ReportPathA4)
        Else
            SetReportPath(ReportPathLetter)
        End If
    End Sub

#End Region

End Class
