' Builds the line-items quote report. The constructor fixes the print options and the ordered
' detail list. InitializeDataSource then fills one data-table row per printed line and a fixed
' array of named report parameters for the header, page, footer and totals. FetchData walks the
' details in list order, pricing each row, adding main-line amounts to the total fields and
' passing each row to Detail_Format, which draws the item into bitmap bytes through
' TryCreateGraphic and its helpers. The header and footer formatters read those totals and flags
' afterwards, so they must run after FetchData. Mull sublines reuse the scale their main mull
' computed, which only works because each subline follows its mull in the list.
Imports System.Drawing.Printing
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports Microsoft.Reporting.WinForms
Imports EltaVex.QuickQuote.Reports.My.Resources

''' <summary>
''' m_report, m_params, m_dataSource, m_logger and SetReportPath come from ReportBuilder. Each step
''' here writes into those shared members and then leaves them for the report viewer to read.
''' </summary>
Public Class LineItemsReportBuilder : Inherits ReportBuilder

    Private Const ID_MASK As String = "000000"
    Private Const MULLLEFT As Single = 0.5

    ''' <summary>
    ''' Sizes in inches. Pixel sizes are divided by 96, or by the bitmap's resolution, before being
    ''' compared to these. IMAGEWIDTH by IMAGEHEIGHT is the box GetScaledImage fits accessory
    ''' pictures into. IMAGEWIDTH with IMAGEHEIGHT_MAX bounds drawings printed beside the row when
    ''' GetScaleInfo picks their scale.
    ''' </summary>
    Private Const IMAGEHEIGHT As Single = 1.0
    Private Const IMAGEHEIGHT_MAX As Single = 2.25
    Private Const IMAGEWIDTH As Single = 2.5

    ''' <summary>
    ''' Limits in inches for drawings printed on a line of their own. TryCreateGraphic scales the
    ''' longer side of the unit to one of them, and BuildItemDetailDrawing drops any picture whose
    ''' bitmap is wider than SEPARATE_LINE_IMAGE_WIDTH.
    ''' </summary>
    Private Const SEPARATE_LINE_IMAGE_WIDTH As Single = 7.4
    Private Const SEPARATE_LINE_IMAGE_HEIGHT As Single = 5.0
    ''' <summary>
    ''' Pixels per inch for turning inches times scale into bitmap pixels. For example, 36 inches at
    ''' scale 0.25 gives 36 × 0.25 × 96 = 864 pixels.
    ''' </summary>
    Private Const DEFAULT_RENDER_DPI As Integer = 96

    ''' <summary>
    ''' SetPaperSize picks between the letter and A4 layout files. The layout it picks must define
    ''' every parameter that SetupReportParameters creates.
    ''' </summary>
    Private Const ReportPathLetter As String = "rptLineItems.rdlc"
    Private Const ReportPathA4 As String = "rptLineItemsA4.rdlc"
    Private Const ReportPathLetterFRCA As String = "rptLineItems_frca.rdlc"
    Private Const ReportPathA4FRCA As String = "rptLineItems_frcaA4.rdlc"

    ''' <summary>
    ''' The table name must match the table in ReportsDataset and the data source name must match
    ''' the one in the layout, because InitializeDataSource binds the table under DataSourceName.
    ''' </summary>
    Private Const DataSourceName As String = "ReportsDataset_tblLineItems"
    Private Const DataSourceTableName As String = "tblLineItems"

    ' Internal Variables
    Private m_imageList As List(Of System.Drawing.Image)
    ''' <summary>
    ''' Created once in the constructor. InitializeDataSource clears the table's rows at each run
    ''' and then refills them.
    ''' </summary>
    Private m_dataSet As ReportsDataset
    ''' <summary>
    ''' Counts drawing failures whose exception message contains the AutoRedraw text.
    ''' TryCreateMetaFile and TryStitchPicture add to it and return False instead of letting those
    ''' errors escape.
    ''' </summary>
    Private m_autoRedrawErrorCount As Integer = 0
    Private m_bldrawManager As Interfaces.BLDraw.IBLDrawManager
    Private m_condenseSublineDetails As Boolean
    ''' <summary>
    ''' Details in print order, which is the order the report shows them in. When sublines are
    ''' shown, the constructor rebuilds this list so each mull is followed by its sublines.
    ''' TryCreateGraphic relies on that order to reuse the mull's scale.
    ''' </summary>
    Private m_detailsToPrint As List(Of Interfaces.OrderEngine.IDetail)
    Private m_errorList As List(Of String)
    Private m_hasPhotos As Boolean
    Private m_pictureLocation As PictureLocationTypes
    Private m_pictureScale As PictureScaleTypes
    Private m_pictureScaleMeasurementType As PictureScaleMeasurementTypes
    ''' <summary>
    ''' Per-row scratch value. FetchData sets it for the current detail and Detail_Format reads it
    ''' for the same row a few steps later, so both must stay in the same loop pass.
    ''' </summary>
    Private m_priceIsValid As Boolean
    Private m_pricesToDisplay As PriceDisplayTypes
    Private m_printBuilderAgreement As Boolean
    Private m_printComponents As Boolean
    Private m_printMullSubPrices As Boolean
    Private m_printPerformanceData As Boolean
    Private m_progress As Interfaces.IProgressIndicator
    Private m_progressBarParentForm As Object
    Private m_quote As Interfaces.OrderEngine.IQuote
    Private m_showLineItemPictures As Boolean
    Private m_showMullSubLines As Boolean
    Private m_showMullSubLinePictures As Boolean
    Private m_showAsSummary As Boolean
    Private m_showTaxes As Boolean
    Private m_suppressSizeInfo As Boolean
    ''' <summary>
    ''' Set when a main line has no list price. ReportFooter_Format then skips all price totals and
    ''' puts a warning in place of the unit count.
    ''' </summary>
    Private m_suppressTotals As Boolean
    ''' <summary>
    ''' Running totals from FetchData over main lines only: base price times quantity.
    ''' ReportFooter_Format turns them into footer lines and replaces m_netTotal with the subtotal
    ''' plus tax.
    ''' </summary>
    Private m_discountsTotal As Double
    ''' <summary>
    ''' The quote's custom colour charge at list minus the same charge at net. In list-style modes
    ''' it is added to the discount line.
    ''' </summary>
    Private m_customChargeDiscounts As Double = 0.0R
    Private m_listTotal As Double
    Private m_netTotal As Double
    Private m_printLineItemPrices As Boolean
    ''' <summary>
    ''' Set inside GetFooterNoteText when any footer warning is collected. ReportFooter_Format reads
    ''' it after that call to decide whether to show the signature labels.
    ''' </summary>
    Private m_signatureIsRequired As Boolean
    Private m_subTotal As Double
    ''' <summary>
    ''' The tax total under the TOTAL key from CalculateTaxes. Only SetTaxesControls sets it, so it
    ''' stays 0 when taxes are hidden or the quote has none.
    ''' </summary>
    Private m_taxesTotal As Double
    ''' <summary>
    ''' Distinct sales message types and report message strings. The constructor gathers them from
    ''' the enabled catalogs of the quote, and GetFooterNoteText prints them in the footer notes.
    ''' </summary>
    Private m_salesMessages As List(Of ProductCatalogs.SalesMessagesTypes) = New List(Of ProductCatalogs.SalesMessagesTypes)
    Private m_reportMessages As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Each member's position is its slot in m_params. CStr of an enum value gives its number as
    ''' text, which VB turns back into the array index. The 89 members, 0 to 88, must therefore stay
    ''' in step with ReDim m_params(88), and members must not be reordered without checking both.
    ''' </summary>
    Private Enum ParameterIndexes
        CompName
        CompAddress
        CompName2
        CompAddress2
        QuoteBy
        SoldToName
        SoldToAddress
        SoldToCityStZip
        SoldToPhone
        SoldToCell
        SoldToFax
        PoNo
        Comments
        QuoteNotes
        QuoteNo
        ShipToName
        ShipToAddress
        ShipToCityStZip
        ShipToPhone
        ShipToCell
        ProjName
        Reference
        lblBuildVersion
        lblQuoteDate
        lblDateTime
        lblQuoteModDate
        ListTotal
        CustomColor
        lblLessDiscount
        LessDiscount
        lblAdditionalCharges
        AdditionalCharges
        SubTotal
        lblTax1
        Tax1
        lblTax2
        Tax2
        NetTotal
        DepositAmount
        StoreDeposit
        NetBalance
        TotalUnits
        FooterNote
        lblQuoteBy
        lblSoldTo
        lblPhone
        lblCell
        lblFax
        lblPoNo
        lblComments
        lblNotes
        lblQuoteNo
        lblShipTo
        lblProjName
        lblReference
        lblLineNo
        lblLocationSizeInfo
        lblBookCodeDescription
        lblUnitPrice
        lblUnitNetPrice
        lblQty
        lblExtPrice
        lblListTotal
        lblCustomColor
        lblSubTotal
        lblNetTotal
        lblDepositAmount
        lblStoreDeposit
        lblNetBalance
        lblTotalUnits
        lblPresentedBy
        lblPresentedByDate
        lblPurchasedBy
        lblPurchasedByDate
        DrawingsAreForVisualReference
        PricesAreSubjectToChange
        imgCompLogo
        imgCustLogo
        lblOf
        TitanOrderNumber
        lblTitanOrderNumber
        ShipVia
        lblShipVia
        imgAuralastWarranty
        imgEnergyStarLogo
        lblWufactor
        Wufactor
        lblWSHGC
        WSHGC
    End Enum
    ''' <summary>
    ''' Where a detail's picture comes from. TryCreateGraphic sets one of these and renders the
    ''' drawing to match. UNKNOWN means no usable source, and the row then gets no picture.
    ''' </summary>
    Private Enum ImageSourceTypes
        UNKNOWN
        DXF
        XML
        IMAGE
    End Enum

    ''' <summary>
    ''' Carries a main mull's scale, integer scale factor and scale text to the subline rows after
    ''' it. FetchData keeps one copy for the whole loop, passed ByRef, and TryCreateGraphic resets
    ''' it at each top-level mull.
    ''' </summary>
    Protected Structure MainMullScale
        Public mullScale As Double
        Public mainMullScaleFactor As Integer
        Public mainMullScaleDescription As String
    End Structure

#Region "Properties"

    Public ReadOnly Property Errors() As List(Of String)
        Get
            Return m_errorList
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Copies the print options into fields, builds the ordered detail list, creates the dataset,
    ''' drawing manager and image list, selects the layout and gathers catalog messages. The quote
    ''' must be stored before SetReportMessages and SetSalesMessages run, because both walk
    ''' m_quote.Details.
    ''' </summary>
    Public Sub New(ByVal progressBarParentForm As Windows.Forms.Form, ByVal quote As Interfaces.OrderEngine.IQuote,
                   ByVal detailsToPrint As List(Of Interfaces.OrderEngine.IDetail),
                   ByVal pictureScaleMeasurementType As PictureScaleMeasurementTypes,
                   ByVal pictureScale As PictureScaleTypes,
                   ByVal pricesToDisplay As PriceDisplayTypes,
                   ByVal printMullSubLines As Boolean,
                   ByVal printMullSubPictures As Boolean,
                   ByVal printMullSubPrices As Boolean,
                   ByVal printAnyPictures As Boolean,
                   ByVal printLineItemPrices As Boolean,
                   ByVal printAsSummary As Boolean,
                   ByVal printComponents As Boolean,
                   ByVal suppressSizeInfo As Boolean,
                   ByVal condenseSublineDescription As Boolean,
                   ByVal printPerformanceData As Boolean,
                   ByVal printBuilderAgreement As Boolean,
                   ByVal paperKind As PaperKind,
                   ByVal showTaxes As Boolean,
                   ByVal pictureLocation As PictureLocationTypes)
        MyBase.New()

        m_progressBarParentForm = progressBarParentForm
        m_quote = quote
        m_pictureScaleMeasurementType = pictureScaleMeasurementType
        m_pictureScale = pictureScale
        m_pricesToDisplay = pricesToDisplay
        m_showMullSubLines = printMullSubLines
        m_showMullSubLinePictures = printMullSubPictures
        m_printMullSubPrices = printMullSubPrices
        m_showLineItemPictures = printAnyPictures
        m_printLineItemPrices = printLineItemPrices
        m_showAsSummary = printAsSummary
        m_printComponents = printComponents
        m_suppressSizeInfo = suppressSizeInfo
        m_condenseSublineDetails = condenseSublineDescription
        m_printPerformanceData = printPerformanceData
        m_printBuilderAgreement = printBuilderAgreement
        m_showTaxes = showTaxes
        m_pictureLocation = pictureLocation

        'We pass in what order needs to be printed.. the order passed into the constructor is important to
        '  retain. The order passed in is the order in which the report is generated. The server side reports
        '  do not sort on any other field, so we need to keep the design of the record order.
        If Not m_showMullSubLines Then
            'If we are not showing mull sub lines, then just capture the lines passed
            m_detailsToPrint = detailsToPrint
        Else
            'The user has opted to show the mull sub lines
            'Note: we are not passing unordered mull subdetails, so we need to order them still.
            m_detailsToPrint = New List(Of Interfaces.OrderEngine.IDetail)
            ' Each detail keeps its given position, and a mull's sublines, with their own
            ' sublines, are inserted right after it. Example: details A and B, where A is a mull
            ' with sublines at locations 2 and 1, give A, A-1, A-2, B.
            For Each detail As Interfaces.OrderEngine.IDetail In detailsToPrint
                'Add regular line right away
                m_detailsToPrint.Add(detail)

                'If the line is a mull, then go get all of its sublines. Note: sublines can be mulls, so
                '  the sublines are added recursively right after their mull.
                If detail.IsMull Then
                    Me.AddSubLineDetails(detailList:=m_detailsToPrint,
                                         detail:=detail)
                End If
            Next
        End If

        ' Built only here. Later runs of InitializeDataSource reuse this dataset and only clear
        ' the table's rows.
        m_dataSet = New ReportsDataset
        ' The drawing manager comes from the shared container. ReportStart resets it for the quote
        ' before any drawing is made.
        m_bldrawManager = MyQuickQuoteContainerProperty.QQContainer.BLDrawManager
        m_progressBarParentForm = Me
        m_errorList = New List(Of String)
        m_imageList = New List(Of System.Drawing.Image)
        m_report.EnableExternalImages = True 'By default, no external images are allowed to be displayed

        ' Chooses the A4 or letter layout from the paper kind before the parameter array is sized.
        Me.SetPaperSize(paperKind)
        ' One slot per ParameterIndexes member, 89 in all. SetupReportParameters fills every slot
        ' at each InitializeDataSource, before anything writes Values(0).
        ReDim m_params(88)
        ' Both message lists come from the quote given here, not from the quote later passed to
        ' InitializeDataSource. They are filled once per builder.
        SetReportMessages()
        SetSalesMessages()
    End Sub

#End Region

#Region "Functions"

#Region "Public Functions"

    ''' <summary>
    ''' Prepares a run: gives replacement orders an order title, resets the drawing manager for this
    ''' quote and shows the progress bar with one step per detail. m_progress must already be set,
    ''' which InitializeDataSource does first.
    ''' </summary>
    Private Sub ReportStart()
        If m_quote Is Nothing Then Return

        If m_quote.IsReplacementOrder Then
            m_report.DisplayName = I18nRptLineItems.OrderItems
        End If

        'Reset the BLDrawManager
        m_bldrawManager.Reset(m_quote)

        'Wire-up the progress to various forms and show the progress.
        If m_detailsToPrint.Count > 0 OrElse (m_quote.IsReplacementOrder AndAlso Not String.IsNullOrEmpty(m_quote.QuoteNotes.Notes)) Then
            ' The bar shows when there are details to print, or when a replacement order has quote
            ' notes. In the second case with no details, its maximum is 0.
            m_progress.InitializeObject(I18nRptLineItems.CreatingReport, m_detailsToPrint.Count)
            m_progress.Value = 1
            m_progress.Show()
        End If

    End Sub

    ''' <summary>
    ''' Turns each detail into at most one row, in list order, because the report keeps row order.
    ''' Placeholder details get no row and no progress step. Main lines, with MullLineNumber 0, add
    ''' to the quote totals and get quantity, line number and extended price. Sublines get a
    ''' compound line number and get prices only when sub prices are on.
    ''' </summary>
    Private Sub FetchData()
        ' One record shared across the loop. When a main mull's drawing is made, its scale is
        ' stored here, and the sublines that follow read it back.
        Dim mullScaleInfo As MainMullScale = New MainMullScale()
        Dim createMain As Boolean = False

        If m_detailsToPrint Is Nothing OrElse m_detailsToPrint.Count = 0 Then Exit Sub

        'We now have a list of records to be processed.
        '  the order of the processing is important. The order we process in this code
        '  ends up being the order the report will show the line items.
        Try
            For Each detail As Interfaces.OrderEngine.IDetail In m_detailsToPrint

                ' True for main lines. Sublines have a MullLineNumber above 0 and never add to the
                ' quote totals.
                Dim printLineItemTotals As Boolean = detail.MullLineNumber = 0

                ' VB keeps loop-body locals that have no initializer from one pass to the next, so
                ' these hold the previous detail's values until assigned again.
                Dim formattedPrice As Double, formattedPrice2 As Double

                ' Newline-joined text for the component columns. Each priced component adds one
                ' line to every column in the same order, so the lines of each column match up.
                Dim lineItemDesc As String = String.Empty
                Dim componentDesc As String = String.Empty
                Dim componentExtDesc As String = String.Empty
                Dim componentNetDesc As String = String.Empty

                Dim costPerUnit As Double
                Dim extendedCost As Double = 0.0

                ' Sums of the components' shown prices in the first and second price columns.
                ' Later they are subtracted from the line's base list and net prices, so the unit
                ' price leaves out what the component lines already show.
                Dim customUnitPriceDifference As Double = 0.0
                Dim netPriceDifference As Double = 0.0

                If Not ProductGroups.IsPlaceholder(detail) Then

                    'Get the components and base lineitem amount.
                    If m_printComponents Then

                        ' Component prices go on main lines, and on sublines only when sub prices
                        ' are switched on.
                        If printLineItemTotals OrElse m_printMullSubPrices Then

                            'Multiply each component's price times the line item's list price to net price multiplier - just in case discounts were calculated at the line item level
                            Dim listPriceToNetPrice_Multiplier As Double = 0.0
                            If m_pricesToDisplay <> PriceDisplayTypes.NoPrices Then

                                ' Net-to-list ratio of the line, rounded to 4 places, so each
                                ' component is discounted like the line itself. Example: list 1000
                                ' and net 700 give 0.7, and a 150 component then nets 105.00. If
                                ' either price is 0 the ratio stays 0, and so does every
                                ' discounted component price.
                                If detail.BaseListPrice > 0 AndAlso detail.BaseNetPrice > 0 Then
                                    listPriceToNetPrice_Multiplier = Math.Round(detail.BaseNetPrice / detail.BaseListPrice, 4)
                                End If

                            End If

                            For Each anyComponent As Interfaces.ProductCatalogs.ILineItemComponent In detail.Components

                                If m_pricesToDisplay <> PriceDisplayTypes.NoPrices Then

                                    Dim qtyWeightedDiscountedPrice As Double = 0.0
                                    If listPriceToNetPrice_Multiplier > 0.0 Then
                                        qtyWeightedDiscountedPrice = Math.Round((anyComponent.Price * listPriceToNetPrice_Multiplier), 2)
                                    End If

                                    'It is necessary to calculate the qty weighted amount for the component prices,
                                    '  so that the sum of the components' prices will match (be consistent with)
                                    '  the line item's discounted qty weighted amount
                                    Select Case m_pricesToDisplay
                                        Case PriceDisplayTypes.NetPrice
                                            formattedPrice = qtyWeightedDiscountedPrice
                                            formattedPrice2 = qtyWeightedDiscountedPrice
                                            ' costPerUnit holds the component's extended amount.
                                            ' For example, 105 at quantity 2 gives 210.
                                            costPerUnit = qtyWeightedDiscountedPrice * detail.Quantity
                                        Case PriceDisplayTypes.ListNetPrice, PriceDisplayTypes.ListPrice
                                            ' In list modes, items with this flag set put the
                                            ' component price only in the second column. Other
                                            ' items put it in the first.
                                            If Not detail.IsNonEltaVexItem Then
                                                formattedPrice = anyComponent.Price
                                            Else
                                                formattedPrice2 = anyComponent.Price
                                            End If
                                            costPerUnit = anyComponent.Price * detail.Quantity
                                        ' In both-prices mode, list price goes in the first column
                                        ' and the discounted price in the second. The extended
                                        ' amount uses the discounted price, except for flagged
                                        ' items, which use the plain price.
                                        Case PriceDisplayTypes.BothListNetPrice
                                            If Not detail.IsNonEltaVexItem Then
                                                formattedPrice = anyComponent.Price
                                                formattedPrice2 = qtyWeightedDiscountedPrice
                                                costPerUnit = qtyWeightedDiscountedPrice * detail.Quantity
                                            Else
                                                formattedPrice2 = anyComponent.Price
                                                costPerUnit = formattedPrice2 * detail.Quantity
                                            End If
                                        Case Else
                                            formattedPrice = 0.0
                                            costPerUnit = 0.0
                                    End Select
                                End If

                                ' A component whose first-column price is 0 is left out of the
                                ' sums and of every component column.
                                If formattedPrice <> 0.0 Then

                                    'calculate subtotal
                                    customUnitPriceDifference += formattedPrice
                                    ' The second column is summed too. In the example, components
                                    ' netting 105 and 35 give 140.
                                    netPriceDifference += formattedPrice2
                                    extendedCost += costPerUnit

                                    'Get component Description
                                    If Not String.IsNullOrEmpty(lineItemDesc) Then
                                        lineItemDesc = String.Format("{0}{1}{2}", lineItemDesc, ControlChars.NewLine, anyComponent.Description)
                                    Else
                                        lineItemDesc = anyComponent.Description
                                    End If

                                    If Not String.IsNullOrEmpty(componentDesc) Then
                                        componentDesc = String.Format("{0}{1}{2}", componentDesc, ControlChars.NewLine, I18nFunctions.ConvertToCurrency(formattedPrice))
                                    Else
                                        componentDesc = I18nFunctions.ConvertToCurrency(formattedPrice)
                                    End If

                                    If Not String.IsNullOrEmpty(componentNetDesc) Then
                                        componentNetDesc = String.Format("{0}{1}{2}", componentNetDesc, ControlChars.NewLine, I18nFunctions.ConvertToCurrency(formattedPrice2))
                                    Else
                                        componentNetDesc = I18nFunctions.ConvertToCurrency(formattedPrice2)
                                    End If

                                    'get component extended price
                                    If Not String.IsNullOrEmpty(componentExtDesc) Then
                                        componentExtDesc = String.Format("{0}{1}{2}", componentExtDesc, ControlChars.NewLine, I18nFunctions.ConvertToCurrency(costPerUnit))
                                    Else
                                        componentExtDesc = I18nFunctions.ConvertToCurrency(costPerUnit)
                                    End If

                                End If

                            Next anyComponent

                        End If

                    End If

                    ' Custom-priced items count as valid even when PriceValid is false.
                    m_priceIsValid = (detail.UsesCustomPricing OrElse detail.PriceValid)
                    Dim line1 As String = String.Empty
                    Dim line2 As String = String.Empty
                    ' With size information suppressed, both text lines stay empty, apart from the
                    ' main-line label that a mull still gets below.
                    If Not m_suppressSizeInfo Then

                        If Not String.IsNullOrEmpty(detail.StockNumber) Then
                            ' A stock number takes precedence over the book code for the second
                            ' line and is shown as "SKU-" followed by the number.
                            line2 = String.Concat("SKU-", detail.StockNumber)
                        Else
                            line2 = detail.BookCode
                        End If

                        ' Label and value text are split on "|" into pairs. Each pair becomes one
                        ' "key: value" line of the size column.
                        Dim sizeInfo As Dictionary(Of String, String) = StringFunctions.Split(detail.PrintSizeLabel, detail.PrintSizeDescription1, "|", "|")
                        Dim line1Builder As Text.StringBuilder = New Text.StringBuilder

                        Dim productCodeDescription As String = Trim(detail.PrintSizeDescription2)
                        Dim hasProductCodeDescription As Boolean = Not String.IsNullOrEmpty(productCodeDescription)

                        For Each item As KeyValuePair(Of String, String) In sizeInfo

                            If line1Builder.Length > 0 Then
                                line1Builder.AppendLine()
                            End If

                            'Add description to first line if first item.
                            If line1Builder.Length = 0 AndAlso hasProductCodeDescription Then
                                line1Builder.AppendFormat("{0}: {1}  {2}", item.Key, item.Value, productCodeDescription)
                            Else
                                line1Builder.AppendFormat("{0}: {1}", item.Key, item.Value)
                            End If
                        Next

                        ' If no pairs came back, the raw first description fills the size column
                        ' on its own.
                        If Not line1Builder.Length > 0 And Not String.IsNullOrEmpty(detail.PrintSizeDescription1) Then
                            line1Builder.AppendFormat("{0}", detail.PrintSizeDescription1)
                            line1 = line1Builder.ToString
                        Else
                            line1 = line1Builder.ToString
                        End If
                    Else
                        line1 = String.Empty
                    End If

                    ' A mull with no code text gets the main-line label. Otherwise any NUL
                    ' characters are removed from the code text.
                    If detail.IsMull AndAlso String.IsNullOrEmpty(line2) Then
                        line2 = I18nRptLineItems.MainLineItem
                    Else
                        Dim j As Integer = InStr(line2, vbNullChar)
                        If j <> 0 Then
                            line2 = Replace(line2, vbNullChar, "")
                        End If
                    End If

                    ' Every column gets a default first, so later steps that only fill some
                    ' columns leave the rest defined for Detail_Format and the report.
                    Dim row As DataRow = m_dataSet.Tables(DataSourceTableName).NewRow

                    row("PrintSizeInfo") = line1
                    row("BookCode") = line2

                    row("LineCount") = String.Empty
                    row("Location") = detail.BLLocation
                    row("Qty") = String.Empty

                    ' The first print detail goes in Detail01 on every row, in summary mode too.
                    ' Details after it go in PrintDetails only in full mode.
                    If (detail.PrintDetails IsNot Nothing) AndAlso (detail.PrintDetails.Length > 0) Then
                        row("Detail01") = ReportFunctions.StripNonPrintableCharacters(CondenseDetail(detail, detail.PrintDetails(0)))
                    Else
                        row("Detail01") = String.Empty
                    End If

                    row("PrintDetails") = String.Empty

                    row("DrawingNumber") = String.Empty
                    row("Sku") = String.Empty
                    row("PevPdv") = String.Empty
                    row("LineItemComments") = String.Empty
                    row("ComponentDescription") = String.Empty
                    row("UnitPrice") = String.Empty
                    row("ComponentUnitPrice") = String.Empty

                    row("NetPrice") = String.Empty
                    row("ComponentNetPrice") = String.Empty

                    row("UnitExtendedPrice") = String.Empty
                    row("ComponentExtPrice") = String.Empty 'The extended cost for any components
                    row("Scale") = String.Empty

                    row("PriceValidMessage") = String.Empty

                    ' ItemID is how Detail_Format finds this detail again in m_quote.Details.
                    row("ItemID") = detail.ItemKey
                    row("IsContinuousMull") = False
                    row("ShowCurrentLineImage") = False
                    row("ShowLineItemImage") = False

                    ' Detail_Format clears this message again when the price is valid and summary
                    ' mode is off.
                    If (Not detail.UsesCustomPricing AndAlso Not detail.PriceValid) Then
                        row("PriceValidMessage") = I18nRptLineItems.NoteThisItemHasNotBeenCompletelyConfigured
                    End If

                    If Not m_showAsSummary Then
                        row("LineItemComments") = ReportFunctions.StripNonPrintableCharacters(Me.GetDetailComments(detail))

                        ' Print details from index 1 onward are condensed and joined by newlines.
                        ' Any that condense to nothing are skipped, so no blank lines appear.
                        Dim builder As New Text.StringBuilder
                        Dim tmp As String = String.Empty
                        If detail.PrintDetails IsNot Nothing Then
                            For i As Integer = 1 To detail.PrintDetails.Length - 1
                                tmp = CondenseDetail(detail, detail.PrintDetails(i))
                                If Not String.IsNullOrEmpty(tmp) Then

                                    If builder.Length = 0 Then
                                        builder.Append(tmp)
                                    Else
                                        builder.AppendLine() 'add empty line
                                        builder.Append(tmp)
                                    End If
                                End If
                            Next
                        End If
                        row("PrintDetails") = ReportFunctions.StripNonPrintableCharacters(builder.ToString)

                        ' A configured caption replaces the localized label. For example, caption
                        ' "Dwg" and number 42 give "Dwg:42".
                        If Not String.IsNullOrEmpty(detail.DrawingNumber) Then
                            If Not String.IsNullOrEmpty(MyQuickQuoteContainerProperty.QQContainer.Configuration.PrintingDrawingNumberCaption) Then
                                row("DrawingNumber") = MyQuickQuoteContainerProperty.QQContainer.Configuration.PrintingDrawingNumberCaption & ":" & detail.DrawingNumber
                            Else
                                row("DrawingNumber") = String.Format(I18nRptLineItems.DrawingNumber_0_, detail.DrawingNumber)
                            End If
                        Else
                            ' With no number, a required drawing prints a notice. Otherwise the
                            ' column stays empty.
                            If detail.DrawingRequired Then row("DrawingNumber") = I18nRptLineItems.DrawingNumberRequired
                        End If
                    End If

                    If printLineItemTotals Then

                        ' Totals use base prices times quantity. List 1000, net 700 and quantity 2
                        ' add 2000 to the list total, 1400 to the net total and 600 to discounts.
                        ' Sublines never add, so a mull is counted once, at its main line.
                        Me.m_netTotal += (detail.BaseNetPrice * detail.Quantity)
                        Me.m_listTotal += (detail.BaseListPrice * detail.Quantity)
                        Me.m_discountsTotal += ((detail.BaseListPrice - detail.BaseNetPrice) * detail.Quantity)
                        ' Recomputed from the quote on every main line. The quote fields do not
                        ' change during the loop, so the result is the same each time.
                        Me.m_customChargeDiscounts = m_quote.CustomColourChargeTotal - m_quote.NetCustomColourChargeTotal

                        row("Qty") = detail.Quantity
                        row("LineCount") = CStr(detail.LineNumber)

                        If Not m_showAsSummary Then
                            ' The version text needs both version values from the response string.
                            ' The Entity value is appended after them.
                            Dim version As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "MIDEVIOEngineVersion")
                            Dim db As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "EPCDBVersion")
                            If (Not String.IsNullOrEmpty(version)) AndAlso (Not String.IsNullOrEmpty(db)) Then
                                row("PevPdv") = String.Format("PEV {0}/PDV {1} {2}", version, db, ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "Entity"))
                            End If
                        End If
                    Else
                        'This line item is not the main mulled one, but rather one of its sub elements...
                        '  print the sub elements line number with "(main line sub element #)".
                        Dim mainMullDetail As Interfaces.OrderEngine.IDetail = m_quote.Details(detail.MullParentItemKey)
                        If mainMullDetail.IsMullSubline Then
                            row("LineCount") = String.Format("{0}-{1}-{2} ({3})", detail.LineNumber, mainMullDetail.MullLineNumber, detail.MullLineNumber, detail.MullLocation)
                        Else
                            row("LineCount") = String.Format("{0}-{1} ({2})", detail.LineNumber, detail.MullLineNumber, detail.MullLocation)
                        End If
                    End If

                    row("ComponentDescription") = String.Empty
                    row("ComponentUnitPrice") = String.Empty
                    row("ComponentExtPrice") = String.Empty
                    ' Component columns appear only when the first-column component prices sum to
                    ' more than 0. The extended column appears only on main lines.
                    If Me.m_printComponents AndAlso (customUnitPriceDifference > 0.0) Then
                        row("ComponentDescription") = ReportFunctions.StripNonPrintableCharacters(lineItemDesc)
                        row("ComponentUnitPrice") = componentDesc
                        If printLineItemTotals Then
                            row("ComponentExtPrice") = componentExtDesc
                        End If
                    End If

                    ' The net component column appears only in both-prices mode, and only when the
                    ' net component prices sum to more than 0.
                    If Me.m_printComponents AndAlso (netPriceDifference > 0.0) AndAlso m_pricesToDisplay = PriceDisplayTypes.BothListNetPrice Then
                        row("ComponentNetPrice") = componentNetDesc
                    Else
                        row("ComponentNetPrice") = String.Empty
                    End If

                    Dim PerUnitDiff As Double = 0.0
                    Dim PerUnitDiffNet As Double = 0.0

                    'This is moved up to allow component pricing to work (prior to this move, the unit price would disappear if the main line item has not been yet priced
                    If Me.m_printLineItemPrices AndAlso (printLineItemTotals OrElse m_printMullSubPrices) Then
                        Select Case Me.m_pricesToDisplay
                            Case PriceDisplayTypes.NetPrice
                                PerUnitDiffNet = (detail.BaseNetPrice - netPriceDifference)
                                row("NetPrice") = I18nFunctions.ConvertToCurrency(PerUnitDiffNet)
                            Case PriceDisplayTypes.ListNetPrice, PriceDisplayTypes.ListPrice
                                PerUnitDiff = (detail.BaseListPrice - customUnitPriceDifference)
                                ' Items with IsNonEltaVexItem set put their figure in the
                                ' NetPrice column instead of UnitPrice, and Detail_Format
                                ' keeps that column for them.
                                If Not detail.IsNonEltaVexItem Then
                                    PerUnitDiff = (detail.BaseListPrice - customUnitPriceDifference)
                                    row("UnitPrice") = I18nFunctions.ConvertToCurrency(PerUnitDiff)
                                Else
                                    PerUnitDiffNet = (detail.BaseListPrice - customUnitPriceDifference)
                                    row("NetPrice") = I18nFunctions.ConvertToCurrency(PerUnitDiffNet)
                                End If
                            Case PriceDisplayTypes.BothListNetPrice
                                If Not detail.IsNonEltaVexItem Then
                                    PerUnitDiff = (detail.BaseListPrice - customUnitPriceDifference)
                                    PerUnitDiffNet = (detail.BaseNetPrice - netPriceDifference)
                                    row("UnitPrice") = I18nFunctions.ConvertToCurrency(PerUnitDiff)
                                    row("NetPrice") = I18nFunctions.ConvertToCurrency(PerUnitDiffNet)
                                Else
                                    PerUnitDiffNet = (detail.BaseListPrice - customUnitPriceDifference)
                                    row("NetPrice") = I18nFunctions.ConvertToCurrency(PerUnitDiffNet)
                                End If
                            ' NoPrices only blanks UnitPrice here. Detail_Format blanks the other
                            ' price columns.
                            Case Else
                                row("UnitPrice") = String.Empty
                        End Select

                        If printLineItemTotals Then
                            ' Extended price is the unit figure times quantity. Net 700 x 2
                            ' gives 1400 in the both-prices and net modes; otherwise the list
                            ' figure is used, except for IsNonEltaVexItem items, which use
                            ' the net variable.
                            If Me.m_pricesToDisplay = PriceDisplayTypes.BothListNetPrice OrElse Me.m_pricesToDisplay = PriceDisplayTypes.NetPrice Then
                                row("UnitExtendedPrice") = I18nFunctions.ConvertToCurrency((PerUnitDiffNet * detail.Quantity))
                            ElseIf detail.IsNonEltaVexItem Then 'The UnitExtendedPrice will contain the extended net price instead of the unit price
                                row("UnitExtendedPrice") = I18nFunctions.ConvertToCurrency((PerUnitDiffNet * detail.Quantity))
                            Else
                                row("UnitExtendedPrice") = I18nFunctions.ConvertToCurrency((PerUnitDiff * detail.Quantity))
                            End If

                        End If

                    End If

                    ' A SKU value in the response string fills the Sku column with its own prefix.
                    Dim MidevioBriremexSKU As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "MIDEVIOBriremexSKU")
                    If String.IsNullOrEmpty(MidevioBriremexSKU) = False Then
                        row("Sku") = "Briremex SKU#" & MidevioBriremexSKU
                    End If

                    ' A main line with list price 0 turns totals off for the whole report. Items
                    ' of type "Z" are the exception and leave the flag alone.
                    If detail.BaseListPrice = 0 Then

                        'Don't want an accessory item that the user has not priced yet to stop
                        '  the totals from being printed.
                        If printLineItemTotals AndAlso detail.ItemType <> "Z" Then
                            '  This is the main line that is not priced... so show no totals
                            m_suppressTotals = True
                        End If
                    End If
                    ' For replacement orders, an accessory with a valid price turns totals back
                    ' on, whatever earlier lines set.
                    If m_quote.IsReplacementOrder AndAlso detail.IsAccessory AndAlso detail.PriceValid Then
                        m_suppressTotals = False
                    End If

                    ' Main lines always get a row, and sublines get one only when sublines are
                    ' shown. Detail_Format must run before Rows.Add because it fills the drawing
                    ' and price columns of this row.
                    If (m_showMullSubLines AndAlso detail.MullLineNumber > 0) OrElse printLineItemTotals Then
                        Me.Detail_Format(row, mullScaleInfo)
                        m_dataSet.Tables(DataSourceTableName).Rows.Add(row)
                    End If

                    'Update our progress incrementally.
                    If m_progress IsNot Nothing Then
                        ' One step per non-placeholder detail. ReportStart set the maximum to the
                        ' full detail count.
                        m_progress.Value += 1
                    End If
                End If

            Next
        Catch ex As Exception
            ' Rethrows the exception unchanged. The On Error handler in InitializeDataSource then
            ' deals with it.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Runs a full render: stores the progress indicator and quote, clears old rows, then runs the
    ''' steps in a fixed order. SetupReportParameters must come before FetchData, because
    ''' Detail_Format reads a parameter for the progress caption. FetchData must come before the
    ''' header and footer formatters, which read its totals and flags. The table is bound as the
    ''' data source last.
    ''' </summary>
    Public Sub InitializeDataSource(ByVal quote As Interfaces.OrderEngine.IQuote,
                           ByVal progressForm As Interfaces.IProgressIndicator, ByVal eltaVexLogo As System.Drawing.Image, ByVal eltaVexPerfectFitLogo As System.Drawing.Image, ByVal eltavexEnergyStarLogo As System.Drawing.Image)
        ' Any error jumps to the label below. There, if ErrMustStop returns True, Resume retries
        ' the failing statement. Otherwise the method name and arguments go to ErrorIn, and
        ' execution leaves through End Sub.
        On Error GoTo CATCH_EXCEPTION1

        m_progress = progressForm
        m_quote = quote
        m_dataSet.Tables(DataSourceTableName).Clear()
        Me.ReportStart()
        Me.SetupReportParameters()
        Me.FetchData()

        ' The first logo is always saved. The second becomes the customer logo for replacement
        ' orders that have no logo file. The third is optional.
        Me.ReportHeader_Format(eltaVexLogo, eltaVexPerfectFitLogo, eltavexEnergyStarLogo) 'Pass in the perfect fit logo as well
        Me.PageHeader_Format()
        Me.PageFooter_Format()
        Me.ReportFooter_Format()

        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

        Exit Sub

CATCH_EXCEPTION1:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.InitializeDataSource(quote,progressForm,eltaVexLogo,eltaVexPerfectFitLogo)", New Object() {quote, progressForm, eltaVexLogo, eltaVexPerfectFitLogo}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    Private Sub ReportHeader_Format(ByVal eltaVexLogo As System.Drawing.Image, ByVal eltaVexPerfectFitLogo As System.Drawing.Image, ByVal eltavexEnergyLogo As System.Drawing.Image)

        On Error GoTo CATCH_EXCEPTION3

        Dim footerNote As String
        Dim detail As Interfaces.OrderEngine.IDetail

        ' Logos are written to the temp folder and referred to by path, because the report reads
        ' these images from file URIs.
        Dim newLogoPath As String = IO.Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder, "eltavexLogo.png")
        Dim newEnergyStarPath As String = IO.Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder, "imgEnergyStarLogo.jpg")
        m_logger.Trace("The EltaVex is logo about to be saved to: " & newLogoPath)
        ' Saved unconditionally, so this image must not be Nothing. The energy logo just below is
        ' saved only when supplied.
        eltaVexLogo.Save(newLogoPath)

        If eltavexEnergyLogo IsNot Nothing Then
            m_logger.Trace("The EltaVex energy star  logo about to be saved to: " & newEnergyStarPath)
            eltavexEnergyLogo.Save(newEnergyStarPath)
        End If

        If IO.File.Exists(newLogoPath) = False Then
            m_logger.Warn("The EltaVex logo does not exist or has been moved from:" & newLogoPath)
        End If

        ' The company logo path is set unless the setting that hides it is on.
        If MyQuickQuoteContainerProperty.QQContainer.Settings.HideJWLogo = False Then
            m_params(CStr(ParameterIndexes.imgCompLogo)).Values(0) = ("file://" & newLogoPath)
        Else
            m_params(CStr(ParameterIndexes.imgCompLogo)).Values(0) = String.Empty
        End If

        'Hide or Show Energy Star Logo based on the settings
        If MyQuickQuoteContainerProperty.QQContainer.Settings.ShowJWEnergyStarLogo = True Then
            m_params(CStr(ParameterIndexes.imgEnergyStarLogo)).Values(0) = ("file://" & newEnergyStarPath)
        Else
            m_params(CStr(ParameterIndexes.imgEnergyStarLogo)).Values(0) = String.Empty
        End If

        With MyQuickQuoteContainerProperty.QQContainer.Settings
            'Configuration settings
            m_params(CStr(ParameterIndexes.CompName)).Values(0) = .Company
            ' The address parameter is written only when an address is set. Otherwise its empty
            ' default stays.
            If .Address IsNot Nothing Then
                m_params(CStr(ParameterIndexes.CompAddress)).Values(0) = .Address
            End If
        End With

        m_params(CStr(ParameterIndexes.CompName2)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.CompAddress2)).Values(0) = String.Empty

        'Quote Information
        Dim quoteState As String = String.Empty

        ' Replacement orders blank the branding set above and fill the quote-notes parameter,
        ' which no other branch fills. These lines run after the earlier assignments, so their
        ' values win.
        If m_quote.IsReplacementOrder Then
            m_params(CStr(ParameterIndexes.imgCompLogo)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.imgEnergyStarLogo)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.CompName)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.CompAddress)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.SoldToPhone)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.ShipToPhone)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.QuoteNotes)).Values(0) = m_quote.QuoteNotes.Notes
            quoteState = I18nRptLineItems.ORDER
        Else
            ' The status text has its exported and imported words removed, is upper-cased, and
            ' then prefixes the quote-by and number labels, giving "<STATE> #:".
            quoteState = Replace(m_quote.StatusDescription, I18nRptLineItems.Exported, String.Empty)
            quoteState = Replace(quoteState, I18nRptLineItems.Imported, String.Empty)
        End If
        quoteState = UCase(quoteState)

        m_params(CStr(ParameterIndexes.lblQuoteBy)).Values(0) = String.Concat(quoteState, I18nRptLineItems.BY)
        m_params(CStr(ParameterIndexes.lblQuoteNo)).Values(0) = String.Concat(quoteState, " #:")
        m_params(CStr(ParameterIndexes.QuoteBy)).Values(0) = m_quote.SalesmanName
        m_params(CStr(ParameterIndexes.QuoteNo)).Values(0) = m_quote.QuoteNumber

        'Customer Information
        With m_quote.SoldTo
            ' The sold-to block is built from name, contact and address parts. The ship-to block
            ' below passes an empty contact.
            m_params(CStr(ParameterIndexes.SoldToName)).Values(0) = ReportFunctions.GetFormattedAddress(.Name, .Contact, .Address, .City, .State, .Zip)
            m_params(CStr(ParameterIndexes.SoldToPhone)).Values(0) = .Phone
            m_params(CStr(ParameterIndexes.SoldToFax)).Values(0) = .Fax
            m_params(CStr(ParameterIndexes.SoldToCell)).Values(0) = .CellPhone
        End With

        'Shipping Information
        With m_quote.ShipTo
            m_params(CStr(ParameterIndexes.ShipToName)).Values(0) = ReportFunctions.GetFormattedAddress(.Name, String.Empty, .Address, .City, .State, .Zip)
            m_params(CStr(ParameterIndexes.ShipToPhone)).Values(0) = .Phone
            m_params(CStr(ParameterIndexes.ShipToCell)).Values(0) = .CellPhone
        End With

        'Other Quote Information (again)
        m_params(CStr(ParameterIndexes.PoNo)).Values(0) = m_quote.CustomerPO
        m_params(CStr(ParameterIndexes.ProjName)).Values(0) = m_quote.Project
        m_params(CStr(ParameterIndexes.Reference)).Values(0) = m_quote.Reference

        'Get the footer notes
        footerNote = m_quote.Comments

        ConfigurationFunctions.GetCustomerNumber(m_quote)

        ' For each sales message, a newline is added when text is already there, and the message
        ' type handled below adds its localized text. The overhang note is then appended directly.
        Dim msgEnumerator As List(Of ProductCatalogs.SalesMessagesTypes).Enumerator = m_salesMessages.GetEnumerator
        While msgEnumerator.MoveNext
            If Not String.IsNullOrEmpty(footerNote) Then footerNote = footerNote & ControlChars.NewLine

            Select Case msgEnumerator.Current
                Case ProductCatalogs.SalesMessagesTypes.FSCSalesMessage
                    footerNote = footerNote & I18nRptLineItems.FSCSalesMessage
            End Select
        End While
        msgEnumerator.Dispose()

        footerNote = footerNote & GetOverhangText()

        m_params(CStr(ParameterIndexes.Comments)).Values(0) = footerNote

        ' The order number is prefixed with the first detail's Entity. For example, entity "AB"
        ' and number 123 give "AB-123".
        If m_quote.IsReplacementOrder Then

            '  add titan order number to the report
            '    Rule: order of details will have the entity we want to use
            '        use the first items entity
            If m_quote.Details.Count > 0 Then
                If Not (m_quote.Details(0) Is Nothing) Then
                    If Not String.IsNullOrEmpty(m_quote.TitanOrderNumber) Then
                        detail = m_quote.Details(0)
                        m_params(CStr(ParameterIndexes.TitanOrderNumber)).Values(0) = detail.Entity & "-" & m_quote.TitanOrderNumber
                    End If
                End If
            End If
        End If

        'Now let's put the logo's into the report
        Dim customerLogoPath As String = MyQuickQuoteContainerProperty.QQContainer.Settings.LogoFilePath

        Me.m_logger.Trace("The customer's logo about to be saved to: " + customerLogoPath)

        If IO.File.Exists(customerLogoPath) = False Then
            Me.m_logger.Trace("The customer's logo does not exist or has been moved from:" + customerLogoPath)
        End If

        ' An existing customer logo file wins. Failing that, a replacement order saves the second
        ' logo as a bitmap in the temp folder, uses it as the customer logo and clears the company
        ' branding again.
        If System.IO.File.Exists(customerLogoPath) Then
            m_params(CStr(ParameterIndexes.imgCustLogo)).Values(0) = ("file://" & customerLogoPath)
        ElseIf m_quote.IsReplacementOrder Then
            Dim custLogo As String = String.Concat(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder, "\custlogo.bmp")
            eltaVexPerfectFitLogo.Save(custLogo)
            m_params(CStr(ParameterIndexes.imgCustLogo)).Values(0) = ("file://" & custLogo)
            m_params(CStr(ParameterIndexes.imgCompLogo)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.imgEnergyStarLogo)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.CompName)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.CompAddress)).Values(0) = String.Empty
        End If

        'Shipping Information
        If m_quote.SupportsLeadTime() Then
            ' Only these three shipping methods map to text. Any other method leaves Ship Via
            ' empty, as it also stays when the quote does not support lead times.
            Select Case m_quote.ShippingMethod
                Case EServiceOrderShippingMethod.GroundsNextTruck
                    m_params(CStr(ParameterIndexes.ShipVia)).Values(0) = I18nRptServiceCase.GroundNextTruck
                Case EServiceOrderShippingMethod.NextDay
                    m_params(CStr(ParameterIndexes.ShipVia)).Values(0) = I18nRptServiceCase.NextDay
                Case EServiceOrderShippingMethod.TwoThirdDay
                    m_params(CStr(ParameterIndexes.ShipVia)).Values(0) = I18nRptServiceCase.TwoThreeDayPriority
            End Select
        End If

        ' The weighted averages are recalculated on the quote first. The U-factor and SHGC lines
        ' appear only if the U-factor is above 0, and print with two decimals, so 0.3 shows as
        ' "0.30".
        If m_printPerformanceData = True Then
            If m_quote.Details.Count > 0 AndAlso Not (m_quote.Details(0) Is Nothing) Then
                QuickQuote.UIManager.QuoteFunctions.WeightedAverageCalculation(m_quote)
                If m_quote.WeightedAvguFactor > 0 Then
                    m_params(CStr(ParameterIndexes.lblWufactor)).Values(0) = I18nRptLineItems.UFactorWeightedAverage
                    m_params(CStr(ParameterIndexes.lblWSHGC)).Values(0) = I18nRptLineItems.SHGCWeightedAverage

                    m_params(CStr(ParameterIndexes.Wufactor)).Values(0) = m_quote.WeightedAvguFactor.ToString("0.00")
                    m_params(CStr(ParameterIndexes.WSHGC)).Values(0) = m_quote.WeightedAvgShgc.ToString("0.00")
                End If
            End If
        End If

        Exit Sub

CATCH_EXCEPTION3:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.ReportHeader_Format(eltaVexLogo,eltaVexPerfectFitLogo)", New Object() {eltaVexLogo, eltaVexPerfectFitLogo}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub
    ''' <summary>
    ''' Opens and disposes the file only to log whether it can be read. Failures are logged at trace
    ''' level and are never thrown.
    ''' </summary>
    Private Sub TryLoadImage(ByVal filepath As String)

        Try
            Using image As System.Drawing.Image = System.Drawing.Image.FromFile(filepath)
            End Using
            Me.m_logger.Trace("successfully loaded image from: " & filepath)
        Catch ex As Exception
            Me.m_logger.Trace("the file could not be loaded because: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Column headers follow the price mode. NoPrices blanks both unit price headers and the
    ''' extended header. NetPrice blanks only the list unit header. Other modes keep the defaults
    ''' from SetupReportParameters.
    ''' </summary>
    Private Sub PageHeader_Format()

        On Error GoTo CATCH_EXCEPTION4

        m_params(CStr(ParameterIndexes.lblQty)).Values(0) = I18nRptLineItems.Qty

        If m_pricesToDisplay = PriceDisplayTypes.NoPrices Then
            m_params(CStr(ParameterIndexes.lblUnitPrice)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.lblUnitNetPrice)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.lblExtPrice)).Values(0) = String.Empty
        ElseIf m_pricesToDisplay = PriceDisplayTypes.NetPrice Then
            m_params(CStr(ParameterIndexes.lblUnitPrice)).Values(0) = String.Empty
        End If

        Exit Sub

CATCH_EXCEPTION4:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.PageHeader_Format", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Finishes a row built by FetchData. It looks the detail up by ItemID, blanks fields this mode
    ''' hides, renders the drawing into the row and sets the continuous-mull flag. Both the row and
    ''' the shared MainMullScale are changed in place.
    ''' </summary>
    Private Sub Detail_Format(ByVal row As DataRow, ByRef detailMainMullScale As MainMullScale)

        On Error GoTo CATCH_EXCEPTION5

        ' Rows without an ItemID, or a run without a quote, are left untouched.
        If m_quote Is Nothing OrElse String.IsNullOrEmpty(row("ItemID").ToString) Then Exit Sub
        Dim current As Interfaces.OrderEngine.IDetail = m_quote.Details(row("ItemID").ToString)
        Dim additionalPrintedDrawing As Boolean = False
        Dim isMullSubLine As Boolean = current.MullLineNumber > 0

        'Remove data that should not be printed
        If isMullSubLine Then
            ' Sublines never show the version text.
            row("PevPdv") = String.Empty
        End If

        If m_showAsSummary = False Then
            ' m_priceIsValid was set by FetchData for this same detail just before this call.
            If Me.m_priceIsValid = True Then
                row("PriceValidMessage") = String.Empty
            End If
        Else
            ' Summary mode drops comments and drawing numbers from the row.
            row("LineItemComments") = String.Empty
            row("DrawingNumber") = String.Empty
        End If

        '   Add the sub line image placeholder to the sub lines if we are printing
        '   them.
        Dim mullParentDetail As Interfaces.OrderEngine.IDetail = Nothing
        If current.IsMullSubline Then
            mullParentDetail = m_quote.Details(current.MullParentItemKey)
        End If
        ' A sub-subline is a subline whose parent is also a subline. The parent is only looked up
        ' for IsMullSubline details, so the check reads mullParentDetail only then.
        Dim isMullSubSubLine As Boolean = isMullSubLine AndAlso mullParentDetail.IsMullSubline
        Dim catalog As Interfaces.CatalogManager.ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(current.CatalogID)
        ' The catalog decides whether scale text goes into the Scale column.
        Dim showScale As Boolean = catalog.CatalogConfig.ShowScale
        Me.BuildItemDetailDrawing(detail:=current,
                                  isMullSubLine:=isMullSubLine,
                                  isMullSubSubLine:=isMullSubSubLine,
                                  showScale:=showScale,
                                  row:=row,
                                  detailMainMullscale:=detailMainMullScale)

        ' NoPrices blanks every price column, whatever FetchData put there.
        If m_pricesToDisplay = PriceDisplayTypes.NoPrices Then
            row("UnitPrice") = String.Empty
            row("UnitExtendedPrice") = String.Empty
            row("NetPrice") = String.Empty
        Else
            ' NetPrice stays only in the both-prices and net modes, or for IsNonEltaVexItem
            ' items, whose figure FetchData placed there.
            If m_pricesToDisplay <> PriceDisplayTypes.BothListNetPrice AndAlso m_pricesToDisplay <> PriceDisplayTypes.NetPrice Then
                If current.IsNonEltaVexItem = False Then
                    row("NetPrice") = String.Empty
                End If
            End If
        End If

        If current.IsMull AndAlso catalog.SpecialRules.IsContinuousMull(current) Then
            row("IsContinuousMull") = True
        ElseIf mullParentDetail IsNot Nothing Then
            If mullParentDetail.IsMull AndAlso catalog.SpecialRules.IsContinuousMull(mullParentDetail) Then
                row("IsContinuousMull") = Not (current.MullLineNumber = m_quote.Details.GetMullSubLinesByMullParent(mullParentDetail).Count)
            End If
        End If

        'Update the progress
        If m_progress IsNot Nothing Then
            ' The caption combines the line-number label with this row's line text, such as "3-1
            ' (location)".
            m_progress.Caption = String.Format(I18nRptLineItems.CreatingReport_0_1_, m_params(CStr(ParameterIndexes.lblLineNo)).Values(0), row("LineCount").ToString)
        End If

        Exit Sub

CATCH_EXCEPTION5:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.Detail_Format(row)", row, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Fills the dates, disclaimers, build-version text and page label. Replacement orders use the
    ''' order-date wording, a replacement-order disclaimer and no price-change note. The build text
    ''' joins the four application version parts and the customer number.
    ''' </summary>
    Private Sub PageFooter_Format()
        On Error GoTo CATCH_EXCEPTION6

        m_params(CStr(ParameterIndexes.lblQuoteDate)).Values(0) = String.Format(I18nRptLineItems.QuoteDate_0_, m_quote.QuoteDate.ToShortDateString)
        m_params(CStr(ParameterIndexes.lblQuoteModDate)).Values(0) = String.Format(I18nRptLineItems.LastModified_0_, m_quote.ModifiedDate.ToShortDateString)

        m_params(CStr(ParameterIndexes.DrawingsAreForVisualReference)).Values(0) = String.Format(I18nRptLineItems.DrawingsAreForVisualReferenceOnly, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName)
        If m_quote.IsReplacementOrder Then
            m_params(CStr(ParameterIndexes.DrawingsAreForVisualReference)).Values(0) = String.Format(I18nRptLineItems.DrawingsAreForVisualReferenceOnlyForReplacementOrder, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName)
            m_params(CStr(ParameterIndexes.PricesAreSubjectToChange)).Values(0) = String.Empty
            m_params(CStr(ParameterIndexes.lblQuoteDate)).Values(0) = String.Format(I18nRptLineItems.OrderDate_0_, m_quote.QuoteDate.ToShortDateString)
        End If
        'Next is the QuickQuote Version, Date & Time.
        m_params(CStr(ParameterIndexes.lblBuildVersion)).Values(0) = String.Format("QQ-{0}.{1}.{2}.{3} cust-{4}",
                                    My.Application.Info.Version.Major,
                                    My.Application.Info.Version.Minor,
                                    My.Application.Info.Version.Build,
                                    My.Application.Info.Version.Revision,
                                    MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum)

        '  Quote Number and Date
        m_params(CStr(ParameterIndexes.lblDateTime)).Values(0) = String.Format("{0} - {1} - {2}", m_quote.QuoteNumber, Now.ToShortDateString, Now.ToShortTimeString)

        'Page "x" of "y" label
        m_params(CStr(ParameterIndexes.lblOf)).Values(0) = I18nRptLineItems.PageOf

        'Prices are subject to change label
        If Not m_quote.IsReplacementOrder Then
            ' Set only for quotes. Replacement orders keep the blank set above.
            m_params(CStr(ParameterIndexes.PricesAreSubjectToChange)).Values(0) = I18nRptLineItems.PricesAreSubjectToChange
        End If

        Exit Sub

CATCH_EXCEPTION6:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReport.PageFooter_Format", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Turns the totals gathered by FetchData into footer lines. It first blanks every total label,
    ''' so only lines chosen below show. Unless totals are suppressed or no prices print, it then
    ''' sets the list total, custom colour, discount, additional charges, subtotal, taxes, net total
    ''' and deposit lines. Total units, footer notes and signature labels are set in every case.
    ''' </summary>
    Private Sub ReportFooter_Format()

        If m_quote Is Nothing Then Exit Sub

        ' Must match the key GetAdditionalCharges stores the sum under.
        Const TOTAL_KEY As String = "TOTAL"

        ' Must run first, because SetupReportParameters gave these labels default text.
        Me.HideReportFooterControls()

        '***************************************************************************************
        ' Consolidate the business logic for the prices to print.  They have to be treated as one
        '   whole.  IE: The two columns (listPrice & discountPrice) are either printed or
        '   not printed based on if *any* of the prices need to be printed.
        '***************************************************************************************

        If m_suppressTotals = False AndAlso m_pricesToDisplay <> PriceDisplayTypes.NoPrices Then

            '----------------------------------------------------------------------------------------------
            'Show Subtotal section
            '----------------------------------------------------------------------------------------------
            Dim showDiscountedTotals As Boolean
            Dim customColorTotal As Double

            showDiscountedTotals = False

            Dim showDiscountedTotalLine As Boolean
            ' A discount line needs non-zero discounts and a mode other than list-only.
            showDiscountedTotalLine = (m_discountsTotal <> 0) AndAlso (m_pricesToDisplay <> PriceDisplayTypes.ListPrice)

            ' Worked example for this method: list total 2000, discounts 600, custom colour 100 at
            ' list and 90 at net (so the custom charge discount is 10), additional charges 50.
            ' Non-net modes show a list total of 2000. NetPrice mode shows a "Total" of 2000 − 600
            ' = 1400.
            If m_pricesToDisplay <> PriceDisplayTypes.NetPrice Then
                'Show the list total.
                m_params(CStr(ParameterIndexes.lblListTotal)).Values(0) = I18nRptLineItems.ListTotal
                m_params(CStr(ParameterIndexes.ListTotal)).Values(0) = I18nFunctions.ConvertToCurrency(m_listTotal)

            Else
                'Show the discounted total when only net prices are displayed.
                m_params(CStr(ParameterIndexes.lblListTotal)).Values(0) = I18nRptLineItems.Total
                m_params(CStr(ParameterIndexes.ListTotal)).Values(0) = I18nFunctions.ConvertToCurrency(m_listTotal - m_discountsTotal)
            End If

            ' NetPrice mode uses the net custom charge (90). All other modes use the list charge
            ' (100).
            Select Case m_pricesToDisplay
                Case PriceDisplayTypes.NetPrice
                    customColorTotal = m_quote.NetCustomColourChargeTotal
                Case Else
                    customColorTotal = m_quote.CustomColourChargeTotal
            End Select
            If customColorTotal > 0 Then
                'Show the custom color total line
                showDiscountedTotals = True

                m_params(CStr(ParameterIndexes.lblCustomColor)).Values(0) = I18nRptLineItems.CustomOption
                m_params(CStr(ParameterIndexes.CustomColor)).Values(0) = I18nFunctions.ConvertToCurrency(customColorTotal)
            End If

            ' The discount line includes the custom charge discount: 600 + 10 = 610.
            If showDiscountedTotalLine AndAlso Not m_pricesToDisplay = PriceDisplayTypes.NetPrice Then
                'Show the less discount line.
                showDiscountedTotals = True

                m_params(CStr(ParameterIndexes.lblLessDiscount)).Values(0) = I18nRptLineItems.LessDiscount
                m_params(CStr(ParameterIndexes.LessDiscount)).Values(0) = I18nFunctions.ConvertToCurrency(m_discountsTotal + m_customChargeDiscounts)
            End If

            'Repeat for Additional Charges.

            Dim additionalCharges As Dictionary(Of String, Double)
            Dim additionalChargeTotal As Double = 0.0
            ' Charges come back keyed by description, plus a TOTAL entry. Only a positive total
            ' shows the charge lines, but the total is added to the subtotal either way.
            If Me.m_quote.AdditionalCharges.Count > 0 Then
                'Get the additional charges
                additionalCharges = Me.GetAdditionalCharges(additionalCharges:=m_quote.AdditionalCharges, totalKey:=TOTAL_KEY)

                additionalChargeTotal = additionalCharges(TOTAL_KEY)
                If additionalChargeTotal > 0 Then
                    'Remove the total from the dictionary.
                    additionalCharges.Remove(TOTAL_KEY)
                    showDiscountedTotals = True 'set true to display net total line

                    ' TOTAL has already been removed, so only real charges become lines.
                    Me.SetAdditionalChargesControls(additionalCharges:=additionalCharges)
                End If
            End If

            ' Subtotal in list modes: 2000 − 610 + 100 + 50 = 1540. In NetPrice mode: 2000 − 600 +
            ' 90 + 50 = 1540. Without a discount line it is the list total plus custom colour and
            ' charges.
            If showDiscountedTotalLine Then
                'Calculate the subtotal based on prices to display.

                Select Case m_pricesToDisplay
                    Case PriceDisplayTypes.NetPrice
                        m_subTotal = m_listTotal - Me.m_discountsTotal + customColorTotal + additionalChargeTotal
                    Case Else
                        m_subTotal = m_listTotal - (Me.m_discountsTotal + Me.m_customChargeDiscounts) + customColorTotal + additionalChargeTotal
                End Select
            Else
                m_subTotal = m_listTotal + customColorTotal + additionalChargeTotal
            End If

            ' The subtotal line appears only when a custom colour, discount or charge line sits
            ' between it and the list total.
            If showDiscountedTotals Then
                'Show the subtotal line.
                m_params(CStr(ParameterIndexes.lblSubTotal)).Values(0) = I18nRptLineItems.SubTotal


                m_params(CStr(ParameterIndexes.SubTotal)).Values(0) = I18nFunctions.ConvertToCurrency(m_subTotal)

            End If


            '----------------------------------------------------------------------------------------------
            'Show tax line/s section
            '----------------------------------------------------------------------------------------------

            If m_showTaxes AndAlso m_pricesToDisplay <> PriceDisplayTypes.ListPrice Then
                ' Taxes are shown only when enabled and the mode is not list-only.
                ' SetTaxesControls sets m_taxesTotal, which otherwise stays 0.
                If m_quote.Taxes.Count <> 0 Then
                    'The quote has taxes.
                    Me.SetTaxesControls()
                End If
            End If

            ' Net total is the subtotal plus tax, each rounded to cents. For example, 1540 +
            ' 123.20 gives 1663.20.
            m_netTotal = Math.Round(m_subTotal + Math.Round(m_taxesTotal, 2), 2)

            ' With tax, the net total line shows. Without tax but with a subtotal line, that line
            ' is relabelled as the net total instead.
            If m_taxesTotal <> 0 Then
                m_params(CStr(ParameterIndexes.lblNetTotal)).Values(0) = I18nRptLineItems.NetTotal
                m_params(CStr(ParameterIndexes.NetTotal)).Values(0) = I18nFunctions.ConvertToCurrency(m_netTotal)
            ElseIf showDiscountedTotals Then
                m_params(CStr(ParameterIndexes.lblSubTotal)).Values(0) = I18nRptLineItems.NetTotal
            End If

            '----------------------------------------------------------------------------------------------
            'Show deposit and balance due section
            '----------------------------------------------------------------------------------------------

            If m_quote.IsOrder OrElse m_quote.IsReplacementOrder Then
                ' Deposits apply only to orders and replacement orders, and they use the
                ' m_netTotal just computed.
                Me.SetNetBalanceControls()
            End If

        End If

        '----------------------------------------------------------------------------------------------
        'Show total units section
        '----------------------------------------------------------------------------------------------

        If m_suppressTotals Then
            'Do not show the totals, because the totals would be incorrect.
            m_params(CStr(ParameterIndexes.TotalUnits)).Values(0) = I18nRptLineItems.TotalsCouldNotBePrintedBecauseSomeItemsHaveNotBeenPricedYet
        Else
            'counts each quantity as a unit
            Me.SetTotalUnitsControls()
        End If

        '----------------------------------------------------------------------------------------------
        'Show footer notes.
        '----------------------------------------------------------------------------------------------

        m_params(CStr(ParameterIndexes.FooterNote)).Values(0) = GetFooterNoteText()

        ' GetFooterNoteText, called just above, sets m_signatureIsRequired, so this check must
        ' come after it.
        If m_signatureIsRequired Then
            m_params(CStr(ParameterIndexes.lblPresentedBy)).Values(0) = I18nRptLineItems.PresentedBy
            m_params(CStr(ParameterIndexes.lblPresentedByDate)).Values(0) = I18nRptLineItems.SignatureDate
            m_params(CStr(ParameterIndexes.lblPurchasedBy)).Values(0) = I18nRptLineItems.Purchaser
            m_params(CStr(ParameterIndexes.lblPurchasedByDate)).Values(0) = I18nRptLineItems.SignatureDate
        End If

    End Sub

#End Region


#Region "Text Functions"

    ''' <summary>
    ''' Adds as list of sublines to the detailList
    ''' </summary>
    ''' <param name="detailList">A list into which sub line details are added.</param>
    ''' <param name="detail">The detail ("parent" detail) whose subline list is being looked for</param>
    Private Sub AddSubLineDetails(ByVal detailList As List(Of Interfaces.OrderEngine.IDetail),
                                  ByVal detail As Interfaces.OrderEngine.IDetail)
        'Add sub line records immediately following the mull main line.
        'The "parent's" subline records are ordered by the mull location.
        For Each subLineDetail As Interfaces.OrderEngine.IDetail In (From item As Interfaces.OrderEngine.IDetail In m_quote.Details.GetMullSubLinesByMullParent(detail)
                                                                     Order By item.MullLocation
                                                                     Select item).ToList
            'Add the sub line to the list right away.
            detailList.Add(subLineDetail)

            'Any of the sub lines could be mulls, and therefore have sub lines. This calls this method
            ' recursively.
            If subLineDetail.IsMull Then
                ' The walk is depth first. A nested mull's sublines come before the next subline
                ' of its parent: A, A-1 (a mull), A-1's sublines, then A-2.
                AddSubLineDetails(detailList, subLineDetail)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Strips tagged sections from a print-detail line according to the options. Sections starting
    ''' with ChrW(1) go for sublines when condensing, ChrW(2) when size info is suppressed, and
    ''' ChrW(3) when performance data is off; each runs to ChrW(26). All four markers are then
    ''' removed. Example: "Frame&lt;2&gt;36x48&lt;26&gt; Glass" becomes "Frame Glass" with size
    ''' suppressed, and "Frame36x48 Glass" without.
    ''' </summary>
    Private Function CondenseDetail(ByVal detail As Interfaces.OrderEngine.IDetail, ByVal detailText As String) As String
        On Error GoTo CATCH_EXCEPTION2

        Dim returnText As String = Trim(detailText)

        If Not String.IsNullOrEmpty(returnText) Then

            'When the sub element is a sub element and the condensed subline details is checked, then remove this tagged detail.
            If (detail.MullLineNumber > 0) AndAlso m_condenseSublineDetails Then
                returnText = RemoveTaggedText(returnText, ChrW(1), ChrW(26))
            End If

        End If

        'Remove the size information when it is suppressed
        If (Not String.IsNullOrEmpty(returnText)) AndAlso m_suppressSizeInfo Then
            returnText = RemoveTaggedText(returnText, ChrW(2), ChrW(26))
        End If

        'Remove the performance data when it is not printed
        If (Not String.IsNullOrEmpty(returnText)) AndAlso Not m_printPerformanceData Then
            returnText = RemoveTaggedText(returnText, ChrW(3), ChrW(26))
        End If


        ' Marker characters of kept sections are removed here, so the text prints plainly.
        returnText = Replace(returnText, ChrW(1), String.Empty)
        returnText = Replace(returnText, ChrW(2), String.Empty)
        returnText = Replace(returnText, ChrW(3), String.Empty)
        returnText = Replace(returnText, ChrW(26), String.Empty)
        returnText = Trim(returnText)
        Return returnText

' If ErrorIn returns, execution leaves through End Function and the result is Nothing.
CATCH_EXCEPTION2:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.CondenseDetail(detail, detailText)", New Object() {detail, detailText}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Removes every span from a start tag through the next end tag after it, searching again from
    ''' the start after each cut, until no start tag is left. A start tag with no end tag after it
    ''' loses only the tag character. Example: "a&lt;s&gt;b&lt;e&gt;c&lt;s&gt;d" becomes
    ''' "ac&lt;s&gt;d" and then "acd".
    ''' </summary>
    Private Function RemoveTaggedText(ByVal text As String, ByVal startTag As String, ByVal endTag As String) As String

        On Error GoTo CATCH_EXCEPTION3

        Dim tagStartPos As Integer
        Dim tagEndPos As Integer

        Dim tmp As String = Trim(text)
        ' InStr positions are 1-based, so Left(tmp, start − 1) keeps the text before the tag.
        tagStartPos = InStr(1, tmp, startTag)

        'remove any tagged information
        Do While tagStartPos > 0
            tagEndPos = InStr(tagStartPos, tmp, endTag)

            If tagEndPos > 0 Then
                ' Mid from the end position + 1 also drops the end tag, which is one character
                ' long. Trim removes spaces left at either end.
                tmp = Trim(Left(tmp, tagStartPos - 1) & Mid(tmp, tagEndPos + 1))
            ElseIf tagEndPos = 0 Then
                tmp = Trim(Left(tmp, tagStartPos - 1) & Mid(tmp, tagStartPos + 1))
            End If

            tagStartPos = InStr(1, tmp, startTag)
        Loop

        Return tmp

CATCH_EXCEPTION3:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.RemoveTaggedText(text,startTag,endTag)", New Object() {text, startTag, endTag}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Joins the line's comments and notes, each with its localized prefix and on its own line.
    ''' Custom-priced main lines then get a pricing notice and the serial number. A list price of 0
    ''' gives the "needs custom pricing" notice instead of the "uses custom pricing" one.
    ''' </summary>
    Private Function GetDetailComments(ByVal detail As Interfaces.OrderEngine.IDetail) As String

        Dim returnVal As String
        Dim commentBuilder As New Text.StringBuilder

        If Not String.IsNullOrEmpty(detail.Comments) Then
            commentBuilder.Append(I18nRptLineItems.COMMENTS)
            commentBuilder.Append(detail.Comments)
        End If

        If Not detail.DetailNotes Is Nothing AndAlso Not String.IsNullOrEmpty(detail.DetailNotes.Notes) Then
            If commentBuilder.Length > 0 Then commentBuilder.AppendLine()
            commentBuilder.Append(I18nRptLineItems.NOTES)
            commentBuilder.Append(detail.DetailNotes.Notes)
        End If

        If detail.UsesCustomPricing AndAlso detail.MullLineNumber = 0 Then
            If commentBuilder.Length > 0 Then commentBuilder.Append(ControlChars.NewLine)

            If detail.BaseListPrice = 0.0 Then
                commentBuilder.Append(I18nRptLineItems.ThisItemRequiresCustomPricingButNoneHasBeenEnteredPleaseContactYourELTAVEXSalesRepresentativeForCustomPricing)
            Else
                commentBuilder.Append(I18nRptLineItems.ThisItemUsesCustomPricing)
            End If

            ' SerialNumber is a format string that is given a newline and the serial number.
            commentBuilder.AppendFormat(I18nRptLineItems.SerialNumber, ControlChars.NewLine, detail.SerialNumber)
        End If

        returnVal = commentBuilder.ToString
        commentBuilder = Nothing

        Return returnVal

    End Function

    ''' <summary>
    ''' Recreates every report parameter with its layout name and default text, discarding values
    ''' from any earlier run. Each name must exist in the layout. Every slot must be filled before
    ''' the formatters write Values(0), or those writes fail on Nothing.
    ''' </summary>
    Private Sub SetupReportParameters()

        m_params(CStr(ParameterIndexes.CompName)) = New ReportParameter("CompName", "")
        m_params(CStr(ParameterIndexes.CompAddress)) = New ReportParameter("CompAddress", "")
        m_params(CStr(ParameterIndexes.CompName2)) = New ReportParameter("CompName2", "")
        m_params(CStr(ParameterIndexes.CompAddress2)) = New ReportParameter("CompAddress2", "")
        m_params(CStr(ParameterIndexes.QuoteBy)) = New ReportParameter("QuoteBy", "")
        m_params(CStr(ParameterIndexes.SoldToName)) = New ReportParameter("SoldToName", "")
        m_params(CStr(ParameterIndexes.SoldToAddress)) = New ReportParameter("SoldToAddress", "")
        m_params(CStr(ParameterIndexes.SoldToCityStZip)) = New ReportParameter("SoldToCityStZip", "")
        m_params(CStr(ParameterIndexes.SoldToPhone)) = New ReportParameter("SoldToPhone", "")
        m_params(CStr(ParameterIndexes.SoldToCell)) = New ReportParameter("SoldToCell", "")
        m_params(CStr(ParameterIndexes.SoldToFax)) = New ReportParameter("SoldToFax", "")
        m_params(CStr(ParameterIndexes.PoNo)) = New ReportParameter("PoNo", "")
        m_params(CStr(ParameterIndexes.Comments)) = New ReportParameter("Comments", "")
        m_params(CStr(ParameterIndexes.QuoteNotes)) = New ReportParameter("QuoteNotes", "")
        m_params(CStr(ParameterIndexes.QuoteNo)) = New ReportParameter("QuoteNo", "")
        m_params(CStr(ParameterIndexes.ShipToName)) = New ReportParameter("ShipToName", "")
        m_params(CStr(ParameterIndexes.ShipToAddress)) = New ReportParameter("ShipToAddress", "")
        m_params(CStr(ParameterIndexes.ShipToCityStZip)) = New ReportParameter("ShipToCityStZip", "")
        m_params(CStr(ParameterIndexes.ShipToPhone)) = New ReportParameter("ShipToPhone", "")
        m_params(CStr(ParameterIndexes.ShipToCell)) = New ReportParameter("ShipToCell", "")
        m_params(CStr(ParameterIndexes.ProjName)) = New ReportParameter("ProjName", "")
        m_params(CStr(ParameterIndexes.Reference)) = New ReportParameter("Reference", "")
        m_params(CStr(ParameterIndexes.lblBuildVersion)) = New ReportParameter("lblBuildVersion", "")
        ' Defaults that carry text, such as the date and total labels, are later replaced or
        ' blanked by the formatters.
        m_params(CStr(ParameterIndexes.lblQuoteDate)) = New ReportParameter("lblQuoteDate", I18nRptLineItems.QuoteDate_0_)
        m_params(CStr(ParameterIndexes.lblDateTime)) = New ReportParameter("lblDateTime", "")
        m_params(CStr(ParameterIndexes.lblQuoteModDate)) = New ReportParameter("lblQuoteModDate", "")
        m_params(CStr(ParameterIndexes.ListTotal)) = New ReportParameter("ListTotal", "")
        m_params(CStr(ParameterIndexes.CustomColor)) = New ReportParameter("CustomColor", "")
        m_params(CStr(ParameterIndexes.lblLessDiscount)) = New ReportParameter("lblLessDiscount", I18nRptLineItems.LessDiscount)
        m_params(CStr(ParameterIndexes.LessDiscount)) = New ReportParameter("LessDiscount", "")
        m_params(CStr(ParameterIndexes.lblAdditionalCharges)) = New ReportParameter("lblAdditionalCharges", "")
        m_params(CStr(ParameterIndexes.AdditionalCharges)) = New ReportParameter("AdditionalCharges", "")
        m_params(CStr(ParameterIndexes.SubTotal)) = New ReportParameter("SubTotal", "")
        m_params(CStr(ParameterIndexes.lblTax1)) = New ReportParameter("lblTax1", "")
        m_params(CStr(ParameterIndexes.Tax1)) = New ReportParameter("Tax1", "")
        m_params(CStr(ParameterIndexes.lblTax2)) = New ReportParameter("lblTax2", "")
        m_params(CStr(ParameterIndexes.Tax2)) = New ReportParameter("Tax2", "")
        m_params(CStr(ParameterIndexes.NetTotal)) = New ReportParameter("NetTotal", "")
        m_params(CStr(ParameterIndexes.DepositAmount)) = New ReportParameter("DepositAmount", "")
        m_params(CStr(ParameterIndexes.StoreDeposit)) = New ReportParameter("StoreDeposit", "")
        m_params(CStr(ParameterIndexes.NetBalance)) = New ReportParameter("NetBalance", "")
        m_params(CStr(ParameterIndexes.TotalUnits)) = New ReportParameter("TotalUnits", "")
        m_params(CStr(ParameterIndexes.FooterNote)) = New ReportParameter("FooterNote", "")
        m_params(CStr(ParameterIndexes.lblQuoteBy)) = New ReportParameter("lblQuoteBy", "")
        m_params(CStr(ParameterIndexes.lblSoldTo)) = New ReportParameter("lblSoldTo", I18nRptLineItems.SoldTo)
        m_params(CStr(ParameterIndexes.lblPhone)) = New ReportParameter("lblPhone", I18nRptLineItems.Phone)
        m_params(CStr(ParameterIndexes.lblCell)) = New ReportParameter("lblCell", I18nRptLineItems.CellNo)
        m_params(CStr(ParameterIndexes.lblFax)) = New ReportParameter("lblFax", I18nRptLineItems.Fax)
        m_params(CStr(ParameterIndexes.lblPoNo)) = New ReportParameter("lblPoNo", I18nRptLineItems.PONo)
        m_params(CStr(ParameterIndexes.lblComments)) = New ReportParameter("lblComments", "")
        m_params(CStr(ParameterIndexes.lblNotes)) = New ReportParameter("lblNotes", I18nRptLineItems.Note)
        m_params(CStr(ParameterIndexes.lblQuoteNo)) = New ReportParameter("lblQuoteNo", "")
        m_params(CStr(ParameterIndexes.lblShipTo)) = New ReportParameter("lblShipTo", I18nRptLineItems.ShipTo)
        m_params(CStr(ParameterIndexes.lblProjName)) = New ReportParameter("lblProjName", I18nRptLineItems.ProjectName)
        m_params(CStr(ParameterIndexes.lblReference)) = New ReportParameter("lblReference", I18nRptLineItems.Reference)
        m_params(CStr(ParameterIndexes.lblLineNo)) = New ReportParameter("lblLineNo", I18nRptLineItems.LineNo)
        ' Two-line column headers join their words with vbCrLf.
        m_params(CStr(ParameterIndexes.lblLocationSizeInfo)) = New ReportParameter("lblLocationSizeInfo", I18nRptLineItems.Location & vbCrLf & I18nRptLineItems.SizeInfo)
        m_params(CStr(ParameterIndexes.lblBookCodeDescription)) = New ReportParameter("lblBookCodeDescription", I18nRptLineItems.BookCode & vbCrLf & I18nRptLineItems.Description)
        m_params(CStr(ParameterIndexes.lblUnitPrice)) = New ReportParameter("lblUnitPrice", I18nRptLineItems.Unit & vbCrLf & I18nRptLineItems.UnitPrice)
        m_params(CStr(ParameterIndexes.lblUnitNetPrice)) = New ReportParameter("lblUnitNetPrice", I18nRptLineItems.NetUnit & vbCrLf & I18nRptLineItems.NetPrice)


        m_params(CStr(ParameterIndexes.lblQty)) = New ReportParameter("lblQty", I18nRptLineItems.Qty)
        m_params(CStr(ParameterIndexes.lblExtPrice)) = New ReportParameter("lblExtPrice", I18nRptLineItems.Extended & vbCrLf & I18nRptLineItems.ExtendedPrice)
        m_params(CStr(ParameterIndexes.lblListTotal)) = New ReportParameter("lblListTotal", I18nRptLineItems.ListTotal)
        m_params(CStr(ParameterIndexes.lblCustomColor)) = New ReportParameter("lblCustomColor", I18nRptLineItems.CustomOption)
        m_params(CStr(ParameterIndexes.lblSubTotal)) = New ReportParameter("lblSubTotal", I18nRptLineItems.SubTotal)
        m_params(CStr(ParameterIndexes.lblNetTotal)) = New ReportParameter("lblNetTotal", I18nRptLineItems.NetTotal)
        m_params(CStr(ParameterIndexes.lblDepositAmount)) = New ReportParameter("lblDepositAmount", I18nRptLineItems.DepositPaid)
        m_params(CStr(ParameterIndexes.lblStoreDeposit)) = New ReportParameter("lblStoreDeposit", I18nRptLineItems.StoreDepositPaid)
        m_params(CStr(ParameterIndexes.lblNetBalance)) = New ReportParameter("lblNetBalance", I18nRptLineItems.NetBalance)
        m_params(CStr(ParameterIndexes.lblTotalUnits)) = New ReportParameter("lblTotalUnits", I18nRptLineItems.TotalUnits)
        m_params(CStr(ParameterIndexes.lblPresentedBy)) = New ReportParameter("lblPresentedBy", I18nRptLineItems.PresentedBy)
        m_params(CStr(ParameterIndexes.lblPresentedByDate)) = New ReportParameter("lblPresentedByDate", I18nRptLineItems.SignatureDate)
        m_params(CStr(ParameterIndexes.lblPurchasedBy)) = New ReportParameter("lblPurchasedBy", I18nRptLineItems.Purchaser)
        m_params(CStr(ParameterIndexes.lblPurchasedByDate)) = New ReportParameter("lblPurchasedByDate", I18nRptLineItems.SignatureDate)
        m_params(CStr(ParameterIndexes.DrawingsAreForVisualReference)) = New ReportParameter("DrawingsAreForVisualReference", I18nRptLineItems.DrawingsAreForVisualReferenceOnly)
        m_params(CStr(ParameterIndexes.PricesAreSubjectToChange)) = New ReportParameter("PricesAreSubjectToChange", I18nRptLineItems.PricesAreSubjectToChange)

        m_params(CStr(ParameterIndexes.imgCompLogo)) = New ReportParameter("imgCompLogo", "")
        m_params(CStr(ParameterIndexes.imgCustLogo)) = New ReportParameter("imgCustLogo", "")
        m_params(CStr(ParameterIndexes.lblOf)) = New ReportParameter("lblOf", "")

        m_params(CStr(ParameterIndexes.lblTitanOrderNumber)) = New ReportParameter("lblTitanOrderNumber", I18nRptLineItems.TitanOrderNumber)
        m_params(CStr(ParameterIndexes.TitanOrderNumber)) = New ReportParameter("TitanOrderNumber", String.Empty)

        m_params(CStr(ParameterIndexes.lblShipVia)) = New ReportParameter("lblShipVia", I18nRptLineItems.ShipVia)
        m_params(CStr(ParameterIndexes.ShipVia)) = New ReportParameter("ShipVia", String.Empty)

        m_params(CStr(ParameterIndexes.imgAuralastWarranty)) = New ReportParameter("imgAuralastWarranty", "")
        m_params(CStr(ParameterIndexes.imgEnergyStarLogo)) = New ReportParameter("imgEnergyStarLogo", "")

        'Shows U Factor and SHGC on reports.
        m_params(CStr(ParameterIndexes.lblWufactor)) = New ReportParameter("lblWufactor", String.Empty)
        m_params(CStr(ParameterIndexes.Wufactor)) = New ReportParameter("Wufactor", String.Empty)
        m_params(CStr(ParameterIndexes.lblWSHGC)) = New ReportParameter("lblWSHGC", String.Empty)
        m_params(CStr(ParameterIndexes.WSHGC)) = New ReportParameter("WSHGC", String.Empty)


    End Sub

    ''' <summary>
    ''' Blanks the total and signature labels and values, so only the lines that ReportFooter_Format
    ''' sets again appear.
    ''' </summary>
    Private Sub HideReportFooterControls()
        'This must be called every time we visit the report footer.

        m_params(CStr(ParameterIndexes.lblListTotal)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.ListTotal)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.lblCustomColor)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.CustomColor)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.lblSubTotal)).Values(0) = String.Empty

        m_params(CStr(ParameterIndexes.SubTotal)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.Tax1)).Values(0) = String.Empty

        m_params(CStr(ParameterIndexes.lblTax1)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.Tax2)).Values(0) = String.Empty

        m_params(CStr(ParameterIndexes.lblTax2)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.lblLessDiscount)).Values(0) = String.Empty

        m_params(CStr(ParameterIndexes.LessDiscount)).Values(0) = String.Empty

        m_params(CStr(ParameterIndexes.lblNetTotal)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.NetTotal)).Values(0) = String.Empty

        m_params(CStr(ParameterIndexes.lblPresentedBy)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.lblPresentedByDate)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.lblPurchasedBy)).Values(0) = String.Empty
        m_params(CStr(ParameterIndexes.lblPurchasedByDate)).Values(0) = String.Empty

    End Sub

    ''' <summary>Yields a dictionary containing the additional charges and their respective amounts.</summary>
    Private Function GetAdditionalCharges(ByVal additionalCharges As Interfaces.OrderEngine.IAdditionalChargeCollection,
                                          Optional ByVal totalKey As String = "TOTAL") As Dictionary(Of String, Double)

        'Create the return value.
        '   The dictionary that will be returned will contain (Name/Value) pairs of the additional
        '   charge information (charge description, charge amount).
        Dim returnValue As New Dictionary(Of String, Double)

        ' Sum of the non-zero charges. For example, charges of 50, 0 and 25 give entries for 50
        ' and 25 plus a TOTAL of 75.
        Dim total As Double

        For Each acItem As Interfaces.OrderEngine.IAdditionalCharge In additionalCharges

            ' Zero charges are left out. Two charges with the same description, or one described
            ' like the total key, make Add throw.
            If acItem.AdditionalCharge <> 0.0 Then
                'Increment the total count
                total += acItem.AdditionalCharge

                'Add the current additional charge to the dictionary.
                returnValue.Add(acItem.Description, acItem.AdditionalCharge)

            End If
        Next

        ' The sum is added last under totalKey. Callers read it and remove it before listing the
        ' charges.
        returnValue.Add(totalKey, total)

        Return returnValue

    End Function
    ''' <summary>
    ''' Builds two newline-joined columns, names and currency amounts, so line n of each belongs to
    ''' the same charge. Every entry, the last included, ends with a newline.
    ''' </summary>
    Private Sub SetAdditionalChargesControls(ByVal additionalCharges As Dictionary(Of String, Double))

        Dim additionalChargeNames As String = String.Empty
        Dim additionalChargeAmounts As String = String.Empty

        For Each additionalChargeItem As KeyValuePair(Of String, Double) In additionalCharges
            additionalChargeNames = additionalChargeNames & additionalChargeItem.Key & ControlChars.NewLine
            additionalChargeAmounts = additionalChargeAmounts & I18nFunctions.ConvertToCurrency(additionalChargeItem.Value) & ControlChars.NewLine
        Next

        m_params(CStr(ParameterIndexes.lblAdditionalCharges)).Values(0) = additionalChargeNames
        m_params(CStr(ParameterIndexes.AdditionalCharges)).Values(0) = additionalChargeAmounts

    End Sub

    ''' <summary>
    ''' Gets the taxes from CalculateTaxes and keeps the TOTAL entry in m_taxesTotal. It prints at
    ''' most the first two remaining taxes as label and amount pairs. An empty result leaves
    ''' everything unchanged.
    ''' </summary>
    Private Sub SetTaxesControls()
        ' CalculateTaxes returns the overall tax under this key.
        Const TOTAL_KEY As String = "TOTAL"

        Dim taxInfo As Dictionary(Of String, Double)

        taxInfo = QuickQuote.UIManager.QuoteFunctions.CalculateTaxes(m_quote)

        'the total tax was fetched and stored under the total key
        If taxInfo.Count > 0 Then

            ' Read before removal. This total covers every tax, including any beyond the two
            ' printed.
            m_taxesTotal = taxInfo(TOTAL_KEY)

            'Remove the total from the dictionary of taxes so we can fill the parameters on the report.
            taxInfo.Remove(TOTAL_KEY)
            Dim taxCount As Integer = 1
            For Each item As KeyValuePair(Of String, Double) In taxInfo
                Dim exportLabel As String

                ' Each key must contain "|". The label is the text before the last one, so "State
                ' 6%|x" shows "State 6%". Without a "|", LastIndexOf gives −1 and Remove throws.
                Dim i As Integer = item.Key.LastIndexOf(Chr(124))

                exportLabel = item.Key
                exportLabel = item.Key.Remove(i, exportLabel.Length - i)

                ' fill the right label with the correct tax rates and the amount
                Select Case taxCount
                    Case 1 'First tax
                        m_params(CStr(ParameterIndexes.lblTax1)).Values(0) = exportLabel
                        m_params(CStr(ParameterIndexes.Tax1)).Values(0) = I18nFunctions.ConvertToCurrency(item.Value)
                        taxCount += 1
                    Case 2 'Second tax
                        m_params(CStr(ParameterIndexes.lblTax2)).Values(0) = exportLabel
                        m_params(CStr(ParameterIndexes.Tax2)).Values(0) = I18nFunctions.ConvertToCurrency(item.Value)
                        taxCount += 1
                    Case Else
                        'No more than two taxes are supported.
                End Select
            Next

        End If

    End Sub


    ''' <summary>
    ''' Prints the deposit and the balance left. An order with a positive deposit shows it labelled
    ''' by card type or payment type name, as "&lt;type&gt; - &lt;deposit label&gt;". A replacement
    ''' order shows its store deposit. Example: net total 1663.20 less a 500 deposit leaves 1163.20.
    ''' </summary>
    Private Sub SetNetBalanceControls()

        Dim netBalance As Double = 0.0


        ' No payments record, or a deposit of 0, means no deposit line for an order.
        If m_quote.IsOrder AndAlso Not (m_quote.Payments Is Nothing) AndAlso (m_quote.Payments.DepositAmount > 0.0) Then
            netBalance = m_netTotal - m_quote.Payments.DepositAmount

            Dim desc As String = I18nRptLineItems.DepositPaid
            If m_quote.Payments.PaymentType = Interfaces.OrderEngine.PaymentTypes.CreditCard Then
                ' [Enum].GetName returns the enum member's name, or Nothing for a value that is
                ' not defined.
                desc = String.Format("{0} - {1}", [Enum].GetName(GetType(Interfaces.OrderEngine.CardTypes), m_quote.Payments.CardType), I18nRptLineItems.DepositPaid)
            Else
                desc = String.Format("{0} - {1}", [Enum].GetName(GetType(Interfaces.OrderEngine.PaymentTypes), m_quote.Payments.PaymentType), I18nRptLineItems.DepositPaid)
            End If

            m_params(CStr(ParameterIndexes.lblDepositAmount)).Values(0) = desc

            m_params(CStr(ParameterIndexes.DepositAmount)).Values(0) = I18nFunctions.ConvertToCurrency(m_quote.Payments.DepositAmount)

        ElseIf m_quote.IsReplacementOrder AndAlso m_quote.StoreDeposit > 0.0 Then
            netBalance = m_netTotal - m_quote.StoreDeposit

            m_params(CStr(ParameterIndexes.StoreDeposit)).Values(0) = I18nFunctions.ConvertToCurrency(m_quote.StoreDeposit)

        End If

        ' The balance shows only if one of the deposit values was set. This relies on the empty
        ' defaults from SetupReportParameters.
        If m_params(CStr(ParameterIndexes.DepositAmount)).Values(0) <> "" OrElse
              m_params(CStr(ParameterIndexes.StoreDeposit)).Values(0) <> "" Then
            m_params(CStr(ParameterIndexes.NetBalance)).Values(0) = I18nFunctions.ConvertToCurrency(netBalance)
        End If


    End Sub
    ''' <summary>
    ''' Puts the unit count from CalculateNumberOfUnits and its label into the footer.
    ''' </summary>
    Private Sub SetTotalUnitsControls()
        Dim totalUnitsOnOrder As Integer = CalculateNumberOfUnits()

        m_params(CStr(ParameterIndexes.lblTotalUnits)).Values(0) = I18nRptLineItems.TotalUnits
        m_params(CStr(ParameterIndexes.TotalUnits)).Values(0) = totalUnitsOnOrder.ToString
    End Sub

    ''' <summary>Returns the footer note text (appending footer notes in sequence with new lines separating the notes)</summary>
    Private Function GetFooterNoteText() As String

        ' Builds the footer note: the company footer, then distinct warnings from each enabled
        ' catalog the quote uses, then catalog report messages, sales messages and the customer
        ' footer. It also sets m_signatureIsRequired and may set the warranty image parameter, so
        ' ReportFooter_Format must call it before reading those.
        Dim footerNote As String
        Dim catalogCollection As List(Of Guid)
        Dim orderCollection As List(Of String)
        Dim itemsWithFooterNote As List(Of String)
        Dim catalogConfig As Interfaces.CatalogManager.ICatalog
        Dim specialRules As Interfaces.ProductCatalogs.ISpecialRules
        Dim entireFooterNote As String
        Dim printAuralastWarranty As Boolean
        Dim ufactorampshgcprint As Boolean


        Try

            itemsWithFooterNote = New List(Of String)()
            entireFooterNote = String.Empty
            footerNote = String.Empty
            printAuralastWarranty = False
            ufactorampshgcprint = False

            catalogCollection = New List(Of Guid)
            orderCollection = New List(Of String)
            ' Distinct catalog IDs and entity names are collected from all quote details, not only
            ' the printed ones.
            For Each detail As Interfaces.OrderEngine.IDetail In m_quote.Details

                If Not catalogCollection.Contains(detail.CatalogID) Then catalogCollection.Add(detail.CatalogID)
                If Not orderCollection.Contains(detail.Entity) Then orderCollection.Add(detail.Entity)

            Next

            Dim companyFooter As String = MyQuickQuoteContainerProperty.QQContainer.Settings.Footer
            Dim customerFooter As String = m_quote.SoldTo.Footer

            Dim footerNoteBuilder As New Text.StringBuilder
            ' The company footer comes first, after the note label.
            If Not String.IsNullOrEmpty(companyFooter) Then
                footerNoteBuilder.Append(I18nRptLineItems.Note)
                footerNoteBuilder.Append(companyFooter)
            End If

            m_signatureIsRequired = False
            For Each catalogID As Guid In catalogCollection
                catalogConfig = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(catalogID)
                If catalogConfig IsNot Nothing AndAlso catalogConfig.Enabled = True Then
                    'Look through the catalog and see if it matches the triggers
                    '  that would cause the special finish warnings to print.
                    specialRules = catalogConfig.SpecialRules

                    ' Each finish check adds its warning once. The list keeps the order in which
                    ' warnings are first seen.
                    If specialRules.ShowSpecialFinishWarning(ProductCatalogs.SpecialColorWarningTypes.CopperFinish, m_quote) = True Then
                        entireFooterNote = I18nRptLineItems.CopperWarning
                        If Not itemsWithFooterNote.Contains(entireFooterNote) Then itemsWithFooterNote.Add(entireFooterNote)
                    End If

                    If specialRules.ShowSpecialFinishWarning(ProductCatalogs.SpecialColorWarningTypes.SilverFinish, m_quote) = True Then
                        ' Catalogs with this company ID get the vinyl text. Others get the wood
                        ' text.
                        If String.Equals("SW", catalogConfig.CatalogConfig.CompanyEPCID, StringComparison.OrdinalIgnoreCase) Then
                            entireFooterNote = I18nRptLineItems.SilverWarningVinyl
                        Else
                            entireFooterNote = I18nRptLineItems.SilverWarningWood
                        End If
                        If Not itemsWithFooterNote.Contains(entireFooterNote) Then itemsWithFooterNote.Add(entireFooterNote)
                    End If

                    If specialRules.ShowSpecialFinishWarning(ProductCatalogs.SpecialColorWarningTypes.TaldarixFinish, m_quote) = True Then
                        entireFooterNote = I18nRptLineItems.TaldarixMetallicsWarning
                        If Not itemsWithFooterNote.Contains(entireFooterNote) Then itemsWithFooterNote.Add(entireFooterNote)
                    End If

                    If specialRules.ShowSpecialFinishWarning(ProductCatalogs.SpecialColorWarningTypes.AnodizedAluminum, m_quote) = True Then
                        entireFooterNote = I18nRptLineItems.AnodizedWarning
                        If Not itemsWithFooterNote.Contains(entireFooterNote) Then itemsWithFooterNote.Add(entireFooterNote)
                    End If

                    If specialRules.ShowSpecialFinishWarning(ProductCatalogs.SpecialColorWarningTypes.Metal_Linear, m_quote) = True Then
                        entireFooterNote = I18nRptLineItems.MindblindsWarning
                        If Not itemsWithFooterNote.Contains(entireFooterNote) Then itemsWithFooterNote.Add(entireFooterNote)
                    End If

                    ' The response strings of this catalog's details are passed to the catalog,
                    ' which returns any footer lines to add. Lines already listed are skipped.
                    Dim catalogIDSelectedItems As List(Of String) = (From detail As Interfaces.OrderEngine.IDetail In m_quote.Details
                                                                     Where detail.CatalogID = catalogID
                                                                     Select detail.ResponseString).ToList

                    Dim itemsWithSpecialRules As List(Of String) = specialRules.GetFooterNote(catalogIDSelectedItems)

                    If itemsWithSpecialRules IsNot Nothing AndAlso itemsWithSpecialRules.Count > 0 Then
                        'Add the footer notes of all items matching the configured triggers
                        For Each msgLine As String In itemsWithSpecialRules
                            If Not itemsWithFooterNote.Contains(msgLine) Then itemsWithFooterNote.Add(msgLine)
                        Next
                    End If

                    Dim isIcynene As Boolean = False

                    ' The flag becomes True when any entity matches the list given to Can_Do. When
                    ' the alert setting is also on, the alert text is added once.
                    For Each ordername As String In orderCollection
                        If ComparisonFunctions.Can_Do("DF,WW,UW,HE", ordername) Then
                            isIcynene = True
                            ' no need to test once we hit on once order.
                            Exit For
                        End If
                    Next
                    'CovidAlert Footer and Warning condition
                    If isIcynene AndAlso MyQuickQuoteContainerProperty.QQContainer.Settings.CovidAlert Then
                        entireFooterNote = String.Format(I18nRptLineItems.CovidText, Environment.NewLine)
                        If Not itemsWithFooterNote.Contains(entireFooterNote) Then itemsWithFooterNote.Add(entireFooterNote)
                    End If

                    'prints builder specific warnings if builder specific is checked.
                    If m_printBuilderAgreement = True Then
                        ' Builder agreement: for a catalog with the special company ID, that
                        ' catalog's extra warning is joined to the default warning. Trace: that
                        ' catalog first stores "default + extra". A later catalog then finds the
                        ' joined text listed and adds nothing, so the default never appears twice.
                        entireFooterNote = I18nRptLineItems.DefaultWarning

                        If String.Equals("IT", catalogConfig.CatalogConfig.CompanyEPCID, StringComparison.OrdinalIgnoreCase) Then
                            If itemsWithFooterNote.Contains(entireFooterNote) Then
                                itemsWithFooterNote(itemsWithFooterNote.IndexOf(entireFooterNote)) =
                                itemsWithFooterNote(itemsWithFooterNote.IndexOf(entireFooterNote)).ToString & Environment.NewLine & I18nRptLineItems.ITSpecialWarning
                            Else
                                entireFooterNote = entireFooterNote & Environment.NewLine & I18nRptLineItems.ITSpecialWarning
                            End If

                        End If

                        ' Adds only when neither the plain default nor the joined version is
                        ' already listed.
                        If Not itemsWithFooterNote.Contains(entireFooterNote) AndAlso
                           Not itemsWithFooterNote.Contains(entireFooterNote & Environment.NewLine & I18nRptLineItems.ITSpecialWarning) Then itemsWithFooterNote.Add(entireFooterNote)
                    End If

                    ' A catalog with this company ID turns off the extra energy note added near
                    ' the end.
                    If String.Equals("UF", catalogConfig.CatalogConfig.CompanyEPCID, StringComparison.OrdinalIgnoreCase) Then
                        If Not ufactorampshgcprint Then ufactorampshgcprint = True
                    End If

                End If
            Next
            ' Any collected warning requires the signature lines.
            m_signatureIsRequired = itemsWithFooterNote.Count > 0

            ' Each warning is followed by a blank line.
            For Each msgString As String In itemsWithFooterNote
                footerNoteBuilder.Append(msgString)
                footerNoteBuilder.AppendLine()
                footerNoteBuilder.AppendLine()
            Next

            'Add the Auralast warranty image, only printed for the en-us culture
            For Each catalogID As Guid In catalogCollection
                catalogConfig = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(catalogID)
                If catalogConfig IsNot Nothing AndAlso catalogConfig.Enabled Then
                    ' The warranty image is saved and referenced at most once, and only when the
                    ' UI culture starts with "en-us".
                    If catalogConfig.SpecialRules.ShowSpecialFinishWarning(ProductCatalogs.SpecialColorWarningTypes.AddOnLakewoodWarrantyEndorsement, m_quote) = True AndAlso
                        Not printAuralastWarranty AndAlso MyQuickQuoteContainerProperty.QQContainer.Settings.UICultureName.StartsWith("en-us", StringComparison.OrdinalIgnoreCase) Then

                        Dim auralastFooter As System.Drawing.Image = I18nRptLineItems.AuralastInfo
                        Dim auralastPath As String = IO.Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder, "AuralastInfo.png")
                        auralastFooter.Save(auralastPath)

                        m_params(CStr(ParameterIndexes.imgAuralastWarranty)).Values(0) = ("file://" & auralastPath)

                        printAuralastWarranty = True
                    End If
                End If
            Next

            ' Each report message is placed on its own lines after the warnings.
            For Each msg In m_reportMessages
                footerNoteBuilder.AppendLine()
                footerNoteBuilder.Append(msg)
                footerNoteBuilder.AppendLine()
            Next

            For Each msgs In m_salesMessages

                Select Case msgs
                    Case ProductCatalogs.SalesMessagesTypes.FSCSalesMessage
                        footerNoteBuilder.AppendLine()
                        footerNoteBuilder.Append(I18nRptLineItems.FSCSalesMessage)
                        footerNoteBuilder.AppendLine()
                End Select

            Next

            ' The customer footer goes last, after a blank line if anything came before it.
            If Not String.IsNullOrEmpty(customerFooter) Then
                If footerNoteBuilder.Length <> 0 Then
                    footerNoteBuilder.AppendLine()
                    footerNoteBuilder.AppendLine()
                End If
                footerNoteBuilder.Append(customerFooter)
            End If

            Dim additionalFooterNote As String = String.Empty
            ' The extra note is added only when the nonUSA setting is off, the current time is
            ' before nonCaCheckDate, and no catalog set the energy flag.
            Dim nonCaCheckDate As DateTime = New DateTime(2021, 1, 1)
            ' When the 'nonUSA' setting is False, print the footer note.
            If (MyQuickQuoteContainerProperty.QQContainer.Settings.nonUSA = False) Then

                If nonCaCheckDate > DateTime.Now Then
                    If (ufactorampshgcprint = False) Then
                        additionalFooterNote = "For CA Title 24 applications, refer to weighted average U-Factor and SHGC, and discuss with California energy consultant to ensure compliance with code."
                    End If
                End If
            End If

            ' With nothing else in the builder, the note gets a "Note: " prefix. Otherwise it
            ' follows the other text on a new line.
            If footerNoteBuilder.ToString() Is String.Empty AndAlso additionalFooterNote IsNot String.Empty Then
                footerNote = "Note: " & additionalFooterNote
            ElseIf additionalFooterNote IsNot String.Empty Then
                footerNote = footerNoteBuilder.ToString() & " " & ControlChars.NewLine & additionalFooterNote
            Else
                footerNote = footerNoteBuilder.ToString()
            End If
            footerNoteBuilder = Nothing

            ' Trimmed, so an empty builder gives an empty string.
            Return footerNote.Trim

        Catch ex As Exception
            Throw

        End Try
    End Function
    ''' <summary>
    ''' Returns the overhang comment once if any enabled catalog the quote uses asks for it, and an
    ''' empty string otherwise. The result is trimmed, so the newlines added around the text do not
    ''' reach the caller.
    ''' </summary>
    Private Function GetOverhangText() As String
        On Error GoTo CATCH_EXCEPTION9

        Dim overhangcatalogCollection As List(Of Guid)
        Dim overhangitemsWithFooterNote As List(Of String) = New List(Of String)
        Dim overhangentireFooterNote As String = String.Empty
        Dim overhangfooterNote As String = String.Empty

        overhangcatalogCollection = New List(Of Guid)
        For Each detail As Interfaces.OrderEngine.IDetail In m_quote.Details
            If Not overhangcatalogCollection.Contains(detail.CatalogID) Then overhangcatalogCollection.Add(detail.CatalogID)
        Next

        Dim overhangnoteBuilder As New Text.StringBuilder

        For Each catalogID As Guid In overhangcatalogCollection
            Dim catalogConfig As Interfaces.CatalogManager.ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(catalogID)
            If catalogConfig IsNot Nothing AndAlso catalogConfig.Enabled = True Then
                'Look through the catalog and see if it matches the triggers
                '  that would cause the overhang comments to print.
                Dim specialRules As Interfaces.ProductCatalogs.ISpecialRules = catalogConfig.SpecialRules

                If specialRules.ShowSpecialFinishWarning(ProductCatalogs.SpecialColorWarningTypes.Overhang, m_quote) = True Then
                    overhangentireFooterNote = I18nRptLineItems.Overhangcomments
                    If Not overhangitemsWithFooterNote.Contains(overhangentireFooterNote) Then overhangitemsWithFooterNote.Add(overhangentireFooterNote)

                End If

            End If
        Next

        For Each msgString As String In overhangitemsWithFooterNote
            overhangnoteBuilder.Append(msgString)
            overhangnoteBuilder.AppendLine()
            overhangnoteBuilder.AppendLine()
        Next

        If overhangnoteBuilder.ToString.Length > 0 Then
            overhangfooterNote = overhangfooterNote & ControlChars.NewLine
            overhangfooterNote = overhangfooterNote & overhangnoteBuilder.ToString
        End If
        overhangnoteBuilder = Nothing

        Return overhangfooterNote.Trim

CATCH_EXCEPTION9:
        ' If ErrorIn returns, the function ends and returns Nothing.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.GetOverhangText", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function
    ''' <summary>Yields an integer depicting the total number of units in this order.</summary>
    Private Function CalculateNumberOfUnits() As Integer

        ' Sums the quantities of the main lines in m_detailsToPrint. Sublines are parts of their
        ' mull and do not count. Example: a mull of quantity 2 with two sublines, plus a single
        ' unit of quantity 1, gives 3.
        Dim returnVal As Integer = 0

        For Each detail As Interfaces.OrderEngine.IDetail In m_detailsToPrint
            If detail.MullLineNumber = 0 Then returnVal += detail.Quantity
        Next

        Return returnVal

    End Function

    ''' <summary>
    ''' Renders a detail's drawing into the row. A drawn image is redrawn onto a white bitmap and
    ''' stored as BMP bytes, in imgCurrentLine for beside-row placement or in imgLineItem for a
    ''' separate line, provided its width in inches fits. The Scale text is set as well. With no
    ''' drawing, a 1 by 1 bitmap fills imgCurrentLine.
    ''' </summary>
    Private Sub BuildItemDetailDrawing(ByVal detail As Interfaces.OrderEngine.IDetail,
                                       ByVal isMullSubLine As Boolean,
                                       ByVal isMullSubSubLine As Boolean,
                                       ByVal showScale As Boolean,
                                       ByRef row As DataRow,
                                       ByRef detailMainMullscale As MainMullScale)
        Dim imageSources As ImageSourceTypes 'enum type for tracking our image's source
        On Error GoTo CATCH_EXCEPTION4

        Dim newDrawing As System.Drawing.Image = Nothing
        Dim scale As Double = 0.0
        Dim scaleDesc As String = String.Empty
        Dim drawingScale As Single = 0.0

        Dim createGraphicResult As Boolean = Me.TryCreateGraphic(detail:=detail,
                                                                 isMullSubline:=isMullSubLine,
                                                                 isMullSubSubline:=isMullSubSubLine,
                                                                 returnImage:=newDrawing,
                                                                 scale:=scale,
                                                                 scaleDescription:=scaleDesc,
                                                                 drawingScale:=drawingScale,
                                                                 imageSourceType:=imageSources, detailMainMullScale:=detailMainMullscale)

        If createGraphicResult Then
            'Add the image to the collection - This will remain until the detail list is destroyed.
            Me.m_imageList.Add(newDrawing)
            ' The picture placement option decides the target column and the width limit.
            Dim isSublineImage As Boolean = m_pictureLocation <> PictureLocationTypes.SeparateLine
            Using streamer As New System.IO.MemoryStream

                Dim bmpWidth As Double = 0.0

                'Remove pixelated images by redrawing the image on a white bitmap
                '  and then saving it to the MemoryStream

                Using bmp As New System.Drawing.Bitmap(newDrawing.Width,
                                                       newDrawing.Height)

                    Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                        ' Clearing to white first makes transparent areas print as white.
                        g.Clear(System.Drawing.Color.White)
                        g.DrawImage(newDrawing, 0, 0, newDrawing.Width, newDrawing.Height)

                        bmp.Save(streamer, System.Drawing.Imaging.ImageFormat.Bmp)
                        ' Width in inches is pixels over horizontal resolution. For example, 240
                        ' pixels at 96 DPI is 2.5 inches, exactly the beside-row limit, and still
                        ' fits.
                        bmpWidth = bmp.Width / bmp.HorizontalResolution
                    End Using
                End Using

                If isSublineImage Then
                    'Add image to the row
                    If bmpWidth <= IMAGEWIDTH Then
                        'The bitmap should not be longer than the width limits.
                        row("imgCurrentLine") = streamer.ToArray
                        row("ShowCurrentLineImage") = True
                    Else
                        row("ShowCurrentLineImage") = False
                        row("ShowLineItemImage") = False
                    End If
                Else
                    If bmpWidth <= SEPARATE_LINE_IMAGE_WIDTH Then
                        row("imgLineItem") = streamer.ToArray
                        row("ShowLineItemImage") = True
                    Else
                        row("ShowCurrentLineImage") = False
                        row("ShowLineItemImage") = False
                    End If
                End If

            End Using

            row("Scale") = String.Empty
            ' Without catalog scale display or a scale description, only the plain exterior-view
            ' text prints.
            If Not showScale OrElse String.IsNullOrEmpty(scaleDesc) Then
                row("Scale") = I18nRptLineItems.ViewedFromExterior
            Else
                row("Scale") = String.Format(I18nRptLineItems.ViewedFromExterior_0_, scaleDesc)
            End If
        Else
            row("ShowCurrentLineImage") = False
            row("ShowLineItemImage") = False

            ' A too-small or missing drawing still leaves valid image bytes in imgCurrentLine,
            ' with both show flags off.
            Using s As New System.IO.MemoryStream
                Using b As System.Drawing.Bitmap = New System.Drawing.Bitmap(1, 1)
                    b.Save(s, System.Drawing.Imaging.ImageFormat.Bmp)
                End Using
                row("imgCurrentLine") = s.ToArray()
            End Using
        End If

        Exit Sub

CATCH_EXCEPTION4:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.BuildItemDetailDrawing(detail,isMullSubLine,isMullSubSubLine,showScale,row)", New Object() {detail, isMullSubLine, isMullSubSubLine, showScale, row}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>Creates a metafile for the current item and the supplied scale and returns a boolean value indicating whether the metafile was successfully created (True) or not (False)</summary>
    ''' <returns>If no problems are encountered, then True is returned, otherwise False is returned.</returns>
    ''' <remarks>The path of the metafile is returned in imgFilePath. If this method does not return True, then the value of imgFilePath should be ignored.</remarks>
    Private Function TryCreateMetaFile(ByVal detail As Interfaces.OrderEngine.IDetail, ByVal scale As Double, ByRef imgFilePath As String) As Boolean

        ' Cleared first, so the caller never keeps a stale path on failure.
        imgFilePath = Nothing
        Dim successfullyCreatedMetaFile As Boolean = True
        Dim myCatalog As Interfaces.CatalogManager.ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(detail.CatalogID)
        Dim metaFilePath As String = String.Empty

        Try
            ' Draws from the catalog's drawings folder at the given scale.
            metaFilePath = m_bldrawManager.CreateMetaFile(detail, myCatalog.CatalogConfig.DrawingsFolderName, scale)

        Catch ex As Exception When ex.Message.Contains("Can't create AutoRedraw image")
            ' Only failures whose message contains the AutoRedraw text are absorbed and counted.
            ' Any other exception leaves this method.
            successfullyCreatedMetaFile = False
            Me.m_autoRedrawErrorCount += 1
            'Dont need to throw the exception, since we will eventually return false and then create an empty image
        End Try

        ' Success also needs the returned file to exist.
        If Not String.IsNullOrEmpty(metaFilePath) AndAlso IO.File.Exists(metaFilePath) Then
            imgFilePath = metaFilePath
        Else
            imgFilePath = String.Empty
            successfullyCreatedMetaFile = False
        End If
        Return successfullyCreatedMetaFile
    End Function
    ''' <summary>Yields a boolean value indicating whether the picture was successfully stitched.</summary>
    ''' <returns>If no problems are encountered, then True is returned, otherwise False is returned.</returns>
    ''' <remarks>The path of the picture is returned in imgFilePath. If this method does not return True, then the value of imgFilePath should be ignored.</remarks>
    Private Function TryStitchPicture(ByVal picXArray() As Double,
                                      ByVal picYArray() As Double,
                                      ByVal picWidthArray() As Double,
                                      ByVal picHeightArray() As Double,
                                      ByVal fileNameArray() As String,
                                      ByVal scale As Double,
                                      ByRef imgFilePath As String,
                                      ByVal mullWidth As Double,
                                      ByVal mullHeight As Double,
                                      ByVal topY As Double,
                                      ByVal leftX As Double) As Boolean

        ' Starts as success. A missing output file or an absorbed AutoRedraw failure turns it
        ' False, and other exceptions propagate.
        Dim temp As Boolean = True

        Try
            ' The manager combines the subline files into one picture at the given scale. Each
            ' file is placed by its X, Y, width and height within the mull rectangle given by
            ' mullWidth, mullHeight, topY and leftX.
            imgFilePath = m_bldrawManager.StitchPicture(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder,
                                                        scale,
                                                        mullWidth,
                                                        mullHeight,
                                                        topY,
                                                        leftX,
                                                        picXArray,
                                                        picYArray,
                                                        picWidthArray,
                                                        picHeightArray,
                                                        fileNameArray)
            If Not (System.IO.File.Exists(imgFilePath)) Then
                temp = False
            End If

        Catch ex As Exception When ex.Message.Contains("Can't create AutoRedraw image")
            temp = False
            Me.m_autoRedrawErrorCount += 1
        End Try

        Return temp

    End Function
    ''' <summary>Yields a boolean value indicating whether the graphic was successfully drawn.</summary>
    ''' <returns>If no problems are encountered, then True is returned, otherwise False is returned.</returns>
    ''' <remarks>The drawn image is returned in returnImage. If this method does not return True, then the value of returnImage should be ignored.</remarks>
    Private Function TryCreateGraphic(ByVal detail As Interfaces.OrderEngine.IDetail,
                                      ByVal isMullSubline As Boolean,
                                      ByVal isMullSubSubline As Boolean,
                                      ByRef returnImage As System.Drawing.Image,
                                      ByRef scale As Double,
                                      ByRef scaleDescription As String,
                                      ByRef drawingScale As Single,
                                      ByRef imageSourceType As ImageSourceTypes,
                                      ByRef detailMainMullScale As MainMullScale) As Boolean
        ' Picks the drawing source, works out the print scale, renders a file and opens it as
        ' returnImage. A mull always uses a composite image. For other details, XML drawing text
        ' wins over an image file, which wins over a DXF file. A name containing "N/A" gives no
        ' picture.
        Dim lastSubLine As Integer
        On Error GoTo CATCH_EXCEPTION3

        returnImage = Nothing
        ' −1 marks "no scale worked out". Callers use the outputs only when True is returned.
        scale = -1.0
        imageSourceType = ImageSourceTypes.UNKNOWN

        Dim mullImgPath As String  'The path to the drawing picture being manipulated.

        'When we are printing the mull sublines we use the scale factor that was set for the mull.
        'We need to be saving the drawing scale for the main item so the sub line items can use it.

        Dim isAnySubLine As Boolean = isMullSubline Or isMullSubSubline

        ' A top-level mull starts a fresh shared scale record. Sublines and nested mulls keep the
        ' one their main mull left.
        If isAnySubLine = False AndAlso detail.IsMull Then
            detailMainMullScale = New MainMullScale()
        End If

        mullImgPath = String.Empty

        Dim createPicture As Boolean = False

        ' Main lines follow the picture option. Sublines follow the subline picture option.
        If (Not isMullSubline AndAlso m_showLineItemPictures) OrElse (isMullSubline AndAlso m_showMullSubLinePictures) Then
            createPicture = True
        End If

        Dim bldrawName As String = Nothing

        If createPicture Then
            'The user wants pictures, let's check for what type of pictures we have, DXF, XML or regular image file?
            bldrawName = Nothing
            If detail.IsMull() Then
                imageSourceType = ImageSourceTypes.IMAGE
            Else
                bldrawName = detail.BLDrawName

                'XML drawing code supersedes the use of a DXF or image file.
                If Not String.IsNullOrEmpty(detail.DrawingXml) Then
                    imageSourceType = ImageSourceTypes.XML
                ElseIf Not String.IsNullOrEmpty(bldrawName) AndAlso InStr(1, bldrawName, "N/A", CompareMethod.Text) = 0 Then
                    'If we didn't have XML, then try to process an image file
                    Dim extension As String = IO.Path.GetExtension(bldrawName)

                    If ReportFunctions.IsImageFileExtension(extension) Then
                        imageSourceType = ImageSourceTypes.IMAGE
                    ElseIf String.Equals(extension, ".dxf", StringComparison.OrdinalIgnoreCase) Then
                        imageSourceType = ImageSourceTypes.DXF
                    End If
                End If
            End If

            ' No usable source means no picture, before any scaling work is done.
            If imageSourceType = ImageSourceTypes.UNKNOWN Then
                createPicture = False
            ElseIf detail.IsAccessory AndAlso imageSourceType <> ImageSourceTypes.DXF Then
                'Accessory items always use their BLDrawName file... unless it's a DXF accessory item
                '  in that case, we want to recreate the DXF for resizing purposes.
                mullImgPath = GetScaledImage(detail, bldrawName)
            Else
                'Adjust the scaling information so this detail's image will print at the proper size.

                Dim imgWidth As Double = 0.0
                Dim imgHeight As Double = 0.0
                Dim imgTopY As Double = 0.0
                Dim imgLeftX As Double = 0.0
                Dim mullX() As Double = New Double() {}
                Dim mullY() As Double = New Double() {}
                Dim mullWidth() As Double = New Double() {}
                Dim mullHeight() As Double = New Double() {}

                ' A mull's size is the bounding box of its sublines' rectangles. Other details use
                ' their catalog width and height in inches.
                If detail.IsMull Then
                    'Handle mull/mull subline photos
                    SetupDrawingArrays(detail.ItemKey, mullX, mullY, mullWidth, mullHeight)
                    Dim mullRectInfo As Tuple(Of Double, Double, Double, Double) = CalculateUnitDimensions(mullWidth, mullHeight, mullX, mullY, detail)
                    imgWidth = mullRectInfo.Item1
                    imgHeight = mullRectInfo.Item2
                    imgLeftX = mullRectInfo.Item3
                    imgTopY = mullRectInfo.Item4
                Else
                    imgWidth = Me.GetWidth(detail)
                    imgHeight = Me.GetHeight(detail)
                End If

                ' A size of 0 in either direction gives no picture.
                If (imgWidth > 0.0) AndAlso (imgHeight > 0.0) Then
                    Dim scale1 As Integer = 0

                    ' Main lines, and a print of a single detail, work out their own scale.
                    ' Sublines reuse the main mull's, which needs the mull processed first.
                    If Not isAnySubLine OrElse (m_detailsToPrint.Count = 1) Then
                        Dim imgWidthRestriction As Double = 0.0
                        Dim imgHeightRestriction As Double = 0.0
                        ' scaleDescription is not set in this branch, so separate-line pictures
                        ' print the plain exterior-view text.
                        If m_pictureLocation = PictureLocationTypes.SeparateLine Then

                            imgWidthRestriction = SEPARATE_LINE_IMAGE_WIDTH
                            imgHeightRestriction = SEPARATE_LINE_IMAGE_HEIGHT

                            ' Fits the longer side. A 36 by 48 inch unit gives 5/48 ≈ 0.104, and
                            ' the factor just below is Ceiling(1 / 0.104) = Ceiling(9.6) = 10.
                            If imgWidth > imgHeight Then
                                scale = (imgWidthRestriction / imgWidth)
                            Else
                                scale = (imgHeightRestriction / imgHeight)
                            End If
                            ' The integer factor for XML drawings, as GetScaleInfo works it out.
                            scale1 = CInt(Math.Ceiling(1.0 / scale))


                        Else
                            ' Beside-row drawings are bounded by 2.5 by 2.25 inches. GetScaleInfo
                            ' fills scale, the integer factor and the description from the chosen
                            ' measurement and scale types.
                            imgWidthRestriction = IMAGEWIDTH
                            imgHeightRestriction = IMAGEHEIGHT_MAX


                            ReportFunctions.GetScaleInfo(m_pictureScaleMeasurementType,
                                                         m_pictureScale,
                                                         imgWidth, imgHeight,
                                                         imgWidthRestriction, imgHeightRestriction,
                                                         (m_pictureScale <> PictureScaleTypes.Fit),
                                                         scale,
                                                         scale1, scaleDescription)
                        End If

                        ' Only a mull stores its values, for the sublines that follow.
                        If detail.IsMull() Then
                            detailMainMullScale.mainMullScaleFactor = scale1
                            detailMainMullScale.mullScale = scale
                            detailMainMullScale.mainMullScaleDescription = scaleDescription
                        End If

                    Else

                        scale = detailMainMullScale.mullScale
                        scale1 = detailMainMullScale.mainMullScaleFactor
                        scaleDescription = detailMainMullScale.mainMullScaleDescription
                    End If

                    ' Select Case True runs the first matching case, so DXF and XML are tried
                    ' before the mull test.
                    Select Case True
                        Case imageSourceType = ImageSourceTypes.DXF
                            Dim returnImgPath As String = Nothing

                            If Me.TryCreateMetaFile(detail, scale, returnImgPath) Then
                                mullImgPath = returnImgPath
                            End If

                        Case imageSourceType = ImageSourceTypes.XML
                            'This method will set DrawingScale that should be used by the caller if the return value was True
                            drawingScale = scale1
                            mullImgPath = Me.CreateGraphicFromXml(detail.DrawingXml, scale1)

                        Case Not detail.IsMull
                            ' Target pixels are inches × scale × 96, rounded away from zero. For
                            ' example, 36 × 5/48 × 96 = 360 and 48 × 5/48 × 96 = 480.
                            mullImgPath = Me.GetScaledImage(detail _
                                                          , originalDrawingPath:=bldrawName _
                                                          , desiredWidth:=CInt(Math.Round((imgWidth * scale * DEFAULT_RENDER_DPI), MidpointRounding.AwayFromZero)) _
                                                          , desiredHeight:=CInt(Math.Round((imgHeight * scale * DEFAULT_RENDER_DPI), MidpointRounding.AwayFromZero)))

                        Case detail.IsMull
                            ' Builds the composite from the subline arrays and the bounding box
                            ' worked out above.
                            mullImgPath = Me.CreateMullGraphic(detail.ItemKey, scale, mullX, mullY, mullWidth, mullHeight, lastSubLine, imgWidth, imgHeight, imgTopY, imgLeftX)

                    End Select

                End If

            End If
        End If

        'Open the created image.
        If createPicture Then
            ' The file must exist and open. Either failure makes the method return False.
            If IO.File.Exists(mullImgPath) Then
                returnImage = ReportFunctions.NonLockingOpen(mullImgPath)
                createPicture = returnImage IsNot Nothing
            Else
                createPicture = False

            End If

        End If

        Return createPicture

CATCH_EXCEPTION3:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.TryCreateGraphic(detail,isMullSubline,isMullSubSubline,returnImage,scale,scaleDescription,drawingScale,imageSourceType)", New Object() {detail, isMullSubline, isMullSubSubline, returnImage, scale, scaleDescription, drawingScale, imageSourceType}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function
    ''' <summary>
    ''' Returns the bounding box of the rectangles as (width, height, left, top). Example: a 24 by
    ''' 48 rectangle at (0,0) and a 36 by 48 rectangle at (24,0) give (60, 48, 0, 0). Empty arrays
    ''' give all zeros.
    ''' </summary>
    Private Function CalculateUnitDimensions(ByVal pictureWidth() As Double, ByVal pictureHeight() As Double, ByVal pictureX() As Double, ByVal pictureY() As Double, ByVal curDetail As Interfaces.OrderEngine.IDetail) As Tuple(Of Double, Double, Double, Double)
        Dim height As Double = 0.0
        Dim width As Double = 0.0
        Dim maxRightX As Double = 0.0
        Dim maxBottomY As Double = 0.0
        Dim minLeftX As Double = 0.0
        Dim minTopY As Double = 0.0
        Dim leftX As Double = 0.0
        Dim topY As Double = 0.0
        Dim pictureXPos As Double = 0.0
        Dim pictureYPos As Double = 0.0
        Dim count As Integer = 0
        Dim rightX As Double
        Dim bottomY As Double

        For count = 0 To pictureHeight.Length - 1
            width = pictureWidth(count)
            height = pictureHeight(count)
            pictureXPos = pictureX(count)
            pictureYPos = pictureY(count)

            leftX = pictureXPos
            topY = pictureYPos
            bottomY = topY + height
            rightX = leftX + width

            ' The first rectangle seeds the extremes, so negative coordinates are handled
            ' correctly.
            If (count = 0) Then
                minLeftX = leftX
                minTopY = topY
                maxRightX = rightX
                maxBottomY = bottomY
            Else
                If (leftX < minLeftX) Then
                    minLeftX = leftX
                End If

                If (topY < minTopY) Then
                    minTopY = topY
                End If

                If (rightX > maxRightX) Then
                    maxRightX = rightX
                End If

                If (bottomY > maxBottomY) Then
                    maxBottomY = bottomY
                End If
            End If
        Next count

        Return New Tuple(Of Double, Double, Double, Double)(maxRightX - minLeftX, maxBottomY - minTopY, minLeftX, minTopY)
    End Function
    ''' <summary>
    ''' Fills position and size arrays for a mull's drawable sublines, one entry each in
    ''' subDetailslist order. Sizes come in inches from the catalog. Y becomes a top coordinate: for
    ''' a top-level mull, PictureY minus the subline height; for a nested mull, its own height minus
    ''' PictureY. Example: PictureY 48 and height 48 in a top-level mull give Y 0. With no sublines,
    ''' the arrays are left as passed.
    ''' </summary>
    Private Sub SetupDrawingArrays(ByVal mullItemKey As String, ByRef pictureX() As Double, ByRef pictureY() As Double, ByRef pictureWidth() As Double, ByRef pictureHeight() As Double)
        Dim curDetail As Interfaces.OrderEngine.IDetail = Me.m_quote.Details(mullItemKey)

        Dim mullScaleValue As Double = Me.GetHeight(curDetail)

        'get the detail list of subdetail
        Dim currentMulls As List(Of Interfaces.OrderEngine.IDetail) = Me.subDetailslist(curDetail)
        If (Not currentMulls Is Nothing) AndAlso (currentMulls.Count > 0) Then
            ReDim pictureX(currentMulls.Count - 1)
            ReDim pictureY(currentMulls.Count - 1)
            ReDim pictureWidth(currentMulls.Count - 1)
            ReDim pictureHeight(currentMulls.Count - 1)

            Dim count As Integer = 0
            Dim mullName As String = curDetail.ItemKey
            For Each mull As Interfaces.OrderEngine.IDetail In currentMulls

                pictureWidth(count) = Me.GetWidth(mull)
                pictureHeight(count) = Me.GetHeight(mull)
                pictureX(count) = mull.PictureX

                If curDetail.IsMullSubline Then
                    pictureY(count) = mullScaleValue - mull.PictureY
                Else
                    pictureY(count) = mull.PictureY - pictureHeight(count)
                End If

                'When a mull is the sub line of a mull we need to flip the y axis of the
                '  subline mull so the items in that mull orient correctly.
                If curDetail.IsMullSubline Then
                    pictureY(count) = mullScaleValue - mull.PictureY
                Else
                    pictureY(count) = mull.PictureY - pictureHeight(count)
                End If

                count = count + 1
            Next mull
        End If
    End Sub
    ''' <summary>
    ''' Renders each drawable subline of a mull to a file, recursing for nested mulls, then stitches
    ''' them into one picture renamed with the mull key and ".png". Returns Nothing when there are
    ''' no sublines or stitching fails, and TryCreateGraphic then finds no file.
    ''' </summary>
    Private Function CreateMullGraphic(ByVal mullItemKey As String _
                                               , ByVal scale As Double _
                                               , ByVal pictureX() As Double _
                                               , ByVal pictureY() As Double _
                                               , ByVal pictureWidth() As Double _
                                               , ByVal pictureHeight() As Double _
                                               , ByVal lastSubLine As Integer _
                                               , ByVal mullWidth As Double _
                                               , ByVal mullHeight As Double _
                                               , ByVal topY As Double _
                                               , ByVal leftX As Double) As String
        Dim mullX() As Double, mullY() As Double, mullWidth1() As Double, mullHeight1() As Double
        On Error GoTo CATCH_EXCEPTION8

        Dim returnImage As String = Nothing
        Dim returnImagePath As String = Nothing

        Dim mullDetail As Interfaces.OrderEngine.IDetail = Me.m_quote.Details(mullItemKey)
        Dim mullScaleValue As Double = Me.GetHeight(mullDetail)

        '*****************************************************
        '  SUBLINES LISTS FOR MULLS
        '*****************************************************
        'get the detail list of subdetail
        Dim subDetails As List(Of Interfaces.OrderEngine.IDetail) = Me.subDetailslist(mullDetail)
        If subDetails IsNot Nothing AndAlso subDetails.Count > 0 Then
            ' One file path per subline, matching the position arrays. A subline whose file is
            ' neither DXF, a known image type nor WMF leaves Nothing in its slot.
            Dim imgList(subDetails.Count - 1) As String
            Dim mullName As String = mullDetail.ItemKey
            Dim count As Integer = 0

            For Each mull As Interfaces.OrderEngine.IDetail In subDetails

                If mull.IsMull Then
                    ' A nested mull gets its own arrays and bounding box and is rendered
                    ' recursively at the same scale.
                    SetupDrawingArrays(mull.ItemKey, mullX, mullY, mullWidth1, mullHeight1)
                    Dim mullRectInfo As Tuple(Of Double, Double, Double, Double) = CalculateUnitDimensions(mullWidth1, mullHeight1, mullX, mullY, mull)
                    Dim imgWidth As Double = mullRectInfo.Item1
                    Dim imgHeight As Double = mullRectInfo.Item2
                    Dim imgLeftX As Double = mullRectInfo.Item3
                    Dim imgTopY As Double = mullRectInfo.Item4

                    imgList(count) = Me.CreateMullGraphic(mull.ItemKey, scale, mullX, mullY, mullWidth1, mullHeight1, 0, imgWidth, imgHeight, imgTopY, imgLeftX)

                Else

                    'Keep the file extensions from mixing up, from DXF to BMP for example.
                    Dim extension As String = IO.Path.GetExtension(mull.BLDrawName)

                    If String.Equals(extension, ".DXF", StringComparison.OrdinalIgnoreCase) Then

                        ' The metafile is renamed to "<name>.<mull key>.<item key><ext>" so each
                        ' subline keeps its own file. Any file already there is deleted first,
                        ' because File.Move does not overwrite.
                        If Me.TryCreateMetaFile(mull, scale, returnImage) Then

                            'Store the extension that created the metafile.
                            extension = IO.Path.GetExtension(returnImage)

                            'The pattern of the new file name will be "{mull item key}.{item key}.{metafile extension}"
                            returnImagePath = IO.Path.ChangeExtension(returnImage, String.Concat(mullName, ".", mull.ItemKey, extension))

                            'Now lets delete the old file and move the metafile into the new file location.
                            If IO.File.Exists(returnImagePath) Then IO.File.Delete(returnImagePath)
                            IO.File.Move(returnImage, returnImagePath)
                            imgList(count) = returnImagePath

                        End If
                    ElseIf ReportFunctions.IsImageFileExtension(extension) OrElse String.Equals(extension, ".WMF", StringComparison.OrdinalIgnoreCase) Then
                        ' Image and WMF sublines use their drawing file directly.
                        imgList(count) = mull.BLDrawName
                    End If
                End If

                count += 1
            Next mull

            returnImagePath = Nothing

            If Me.TryStitchPicture(picXArray:=pictureX,
                                   picYArray:=pictureY,
                                   picWidthArray:=pictureWidth,
                                   picHeightArray:=pictureHeight,
                                   fileNameArray:=imgList,
                                   scale:=scale,
                                   imgFilePath:=returnImage,
                                   mullWidth:=mullWidth,
                                   mullHeight:=mullHeight,
                                   topY:=topY,
                                   leftX:=leftX) Then

                ' The stitched file is renamed with the mull key in the same way, so composites of
                ' nested mulls keep separate files.
                returnImagePath = IO.Path.ChangeExtension(returnImage, String.Concat(mullItemKey, ".png"))

                If IO.File.Exists(returnImagePath) Then IO.File.Delete(returnImagePath)
                IO.File.Move(returnImage, returnImagePath)
            End If
        End If
        Return returnImagePath

CATCH_EXCEPTION8:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("rptLineItems.CreateMullGraphic(mullItemID,scale)", New Object() {mullItemKey, scale}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Returns the mull's sublines minus those the catalog says not to draw. It walks backwards so
    ''' a removal does not shift the entries still to be checked.
    ''' </summary>
    Private Function subDetailslist(ByVal curDetail As Interfaces.OrderEngine.IDetail) As List(Of Interfaces.OrderEngine.IDetail)

        Dim returnVal As List(Of Interfaces.OrderEngine.IDetail) = Me.m_quote.Details.GetMullSubLinesByMullParent(curDetail)

        For i As Integer = returnVal.Count - 1 To 0 Step -1
            Dim myCatalog As Interfaces.CatalogManager.ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(returnVal(i).CatalogID)

            If myCatalog.SpecialRules.SkipDrawing(returnVal(i)) Then returnVal.Remove(returnVal(i))
        Next

        Return returnVal

    End Function

    ''' <summary>
    ''' Renders drawing XML to a metafile at an integer scale factor, always to temp.wmf in the temp
    ''' folder, so each call overwrites the last. TryCreateGraphic opens the file right after the
    ''' call. Returns an empty string if drawing fails.
    ''' </summary>
    Private Function CreateGraphicFromXml(ByVal drawingXml As String, ByVal scaleFactor As Integer) As String
        On Error GoTo CATCH_EXCEPTION3
        Dim pngPath As String = IO.Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder, "temp.wmf")

        'There is no way to scale a Metafile, the best method for scaling is to use the scaleFactor of the drawing
        '  and scale it when we are creating the metafile.
        If Not QQDrawFunctions.DrawXmlToMetaFile(pngPath, drawingXml, scaleFactor) Then
            pngPath = String.Empty
        End If
        Return pngPath

CATCH_EXCEPTION3:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.CreateGraphicFromXml(drawingXml,scaleFactor)", New Object() {drawingXml, scaleFactor}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>This method returns 0 in the event that the requested measurement could not be obtained.</summary>
    Private Function GetHeight(ByVal detail As Interfaces.OrderEngine.IDetail) As Double

        On Error GoTo CATCH_EXCEPTION5
        ' Unit height in inches from the detail's catalog rules. A detail of Nothing gives 0.
        If (detail Is Nothing) Then Return 0.0

        Dim myCatalog As Interfaces.CatalogManager.ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(detail.CatalogID)
        Return myCatalog.SpecialRules.GetUnitHeight(detail, Interfaces.ProductCatalogs.IMullValidationRules.MeasurementUnits.Inches, True)

CATCH_EXCEPTION5:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.GetHeight(detail)", detail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>This method returns 0 in the event that the requested measurement could not be obtained.</summary>
    Private Function GetWidth(ByVal detail As Interfaces.OrderEngine.IDetail) As Double

        On Error GoTo CATCH_EXCEPTION6
        ' Unit width in inches from the detail's catalog rules. A detail of Nothing gives 0.
        If (detail Is Nothing) Then Return 0.0

        Dim myCatalog As Interfaces.CatalogManager.ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(detail.CatalogID)

        Return myCatalog.SpecialRules.GetUnitWidth(detail, Interfaces.ProductCatalogs.IMullValidationRules.MeasurementUnits.Inches)

CATCH_EXCEPTION6:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.GetWidth(detail)", detail, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>Yields the height corresponding to the tallest height parameter supplied.</summary>
    Private Function GetHeight(ByVal dimB As Double, ByVal dimC As Double, ByVal dimD As Double) As Double
        ' Returns the largest of the three values. Ties still satisfy one of the tests, so 30, 42
        ' and 42 give 42.
        Dim tallest As Double

        On Error GoTo CATCH_EXCEPTION7

        'Height is the tallest

        If (dimB >= dimC) AndAlso (dimB >= dimD) Then tallest = dimB
        If (dimC >= dimB) AndAlso (dimC >= dimD) Then tallest = dimC
        If (dimD >= dimB) AndAlso (dimD >= dimC) Then tallest = dimD

        Return tallest

CATCH_EXCEPTION7:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.GetHeight(dimB,dimC,dimD)", New Object() {dimB, dimC, dimD}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Maps a print scale to its English caption. Any value not listed gets the half-inch caption.
    ''' </summary>
    Private Function GetStandardCulturePrintScale(ByVal scale As String) As String

        On Error GoTo CATCH_EXCEPTION7

        Dim scaleDescription As String = String.Empty
        Select Case scale
            Case PrintScales.OneSixteenth
                scaleDescription = "Scale: 1/16'' = 1'"
            Case PrintScales.OneEighth
                scaleDescription = "Scale: 1/8'' = 1'"
            Case PrintScales.OneFourth
                scaleDescription = "Scale: 1/4'' = 1'"
            Case PrintScales.OneHalf
                scaleDescription = "Scale: 1/2'' = 1'"
            Case PrintScales.ThreeInch
                scaleDescription = "Scale: 3'' = 1'"
            Case PrintScales.SixInch
                scaleDescription = "Scale: 6'' = 1'"
            Case PrintScales.Standard
                scaleDescription = "Standard Scale"
            Case PrintScales.FitToPage
                scaleDescription = "Fit to page"
            Case Else
                scaleDescription = "Scale: 1/2'' = 1'"
        End Select
        Return scaleDescription

CATCH_EXCEPTION7:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("LineItemsReportBuilder.GetStandardCulturePrintScale", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>Yields a sized image and the path to that image.</summary>
    ''' <returns>If the drawing cannot be found then an empty string is returned, otherwise the path is returned.</returns>
    Private Overloads Function GetScaledImage(ByVal detail As Interfaces.OrderEngine.IDetail, ByVal originalDrawingPath As String) As String

        'Returned file name
        Dim newImgFileName As String = String.Empty

        'See if the drawing can be found
        If IO.File.Exists(originalDrawingPath) Then

            'Sized-drawing image to be saved as our returned file
            Using img As System.Drawing.Image = ReportFunctions.NonLockingOpen(originalDrawingPath)

                'Cell size
                Dim xSize = img.Width() / 96
                ' Pixels over 96 give inches. Example: 480 by 96 pixels is 5 by 1 inches, wider
                ' than 2.5. The factors are then 0.5 and 1, and the smaller one, 0.5, resizes the
                ' image to 240 by 48.
                Dim ySize = img.Height() / 96

                'If the original drawing fits, then we just want to use the raw drawing
                If xSize <= IMAGEWIDTH AndAlso ySize <= IMAGEHEIGHT Then
                    ' A drawing within 2.5 by 1 inches is used from its own path, unresized.
                    newImgFileName = originalDrawingPath
                Else

                    'Determine the Adjustment Factors
                    Dim xAdjFactor = IMAGEWIDTH / xSize  'scale that will make cell width fit
                    ' Using the smaller factor keeps the aspect ratio and makes both sides fit.
                    Dim yAdjFactor = IMAGEHEIGHT / ySize  'scale that will make cell height fit

                    'Use the smaller of the two adjustment factors.
                    If yAdjFactor > xAdjFactor Then
                        'Image is wide...
                        newImgFileName = GetScaledImage(detail, img, xAdjFactor)
                    Else
                        'Image is tall...
                        newImgFileName = GetScaledImage(detail, img, yAdjFactor)
                    End If

                End If

            End Using
        End If

        ' Empty when the file does not exist.
        Return newImgFileName

    End Function
    ''' <summary>
    ''' Resizes by the given factor only when the drawing is wider than 2.5 inches. Height is not
    ''' checked.
    ''' </summary>
    Private Overloads Function GetScaledImage(ByVal detail As Interfaces.OrderEngine.IDetail, ByVal originalDrawingPath As String, ByVal scaleFactor As Double) As String

        'Returned file name
        Dim newImgFileName As String = String.Empty

        'See if the drawing can be found
        If IO.File.Exists(originalDrawingPath) Then


            'Sized-drawing image to be saved as our returned file
            Using img As System.Drawing.Image = ReportFunctions.NonLockingOpen(originalDrawingPath)

                'Cell size
                Dim xSize As Double = img.Width() / 96

                'If the original drawing fits, then we just want to use the raw drawing
                If xSize <= IMAGEWIDTH Then
                    newImgFileName = originalDrawingPath
                Else
                    newImgFileName = GetScaledImage(detail, img, scaleFactor)
                End If

            End Using
        End If

        Return newImgFileName

    End Function
    ''' <summary>
    ''' Pixel sizes are width and height times the factor, converted with CInt, which rounds halves
    ''' to even.
    ''' </summary>
    Private Overloads Function GetScaledImage(ByVal detail As Interfaces.OrderEngine.IDetail, ByVal originalImage As System.Drawing.Image, ByVal scaleFactor As Double) As String

        Dim returnVal As String = String.Empty

        If Not (originalImage Is Nothing) Then
            returnVal = Me.GetScaledImage(detail, originalImage, CInt(originalImage.Width * scaleFactor), CInt(originalImage.Height * scaleFactor))
        End If

        Return returnVal

    End Function

    ''' <summary>Yields a resized image path matching the dimensions passed in.</summary>
    ''' <returns>An empty string if the drawing cannot be found or any dimension is 0.</returns>
    Private Overloads Function GetScaledImage(ByVal detail As Interfaces.OrderEngine.IDetail, ByVal originalDrawingPath As String, ByVal desiredWidth As Integer, ByVal desiredHeight As Integer) As String

        ' Resizes the file's image to exact pixel sizes. Empty if the file does not exist.
        Dim sizedImagePath As String = String.Empty

        'Test for the drawing's existence
        If IO.File.Exists(originalDrawingPath) Then

            'Sized-drawing image to be saved as our returned file
            Using originalImage As System.Drawing.Image = ReportFunctions.NonLockingOpen(originalDrawingPath)
                sizedImagePath = Me.GetScaledImage(detail, originalImage, desiredWidth, desiredHeight)
            End Using
        End If

        Return sizedImagePath

    End Function
    ''' <summary>Yields an image resized to the specified height and width provided.</summary>
    Private Overloads Function GetScaledImage(ByVal detail As Interfaces.OrderEngine.IDetail, ByVal originalImage As System.Drawing.Image, ByVal desiredWidth As Integer, ByVal desiredHeight As Integer) As String

        ' The resized copy goes to "<quote number>.<line number>.bmp" in the temp folder. Sublines
        ' share their line number, so a later call for the same line replaces the file, and each
        ' result is opened soon after. A width or height of 0 or less gives an empty path.
        Dim returnFilePath As String = String.Empty

        If (originalImage IsNot Nothing) AndAlso
           (desiredWidth > 0) AndAlso (desiredHeight > 0) Then

            returnFilePath = IO.Path.Combine(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder,
                                             String.Format("{0}.{1}.bmp", detail.QuoteNumber, detail.LineNumber))

            Using reSizingImage As New System.Drawing.Bitmap(originalImage, desiredWidth, desiredHeight)
                reSizingImage.Save(returnFilePath)
            End Using

        End If

        Return returnFilePath

    End Function

#End Region

#Region "Business Logic Functions"

    ''' <summary>
    ''' Sets report messages from certain catalogs.
    ''' </summary>
    ''' <remarks>These messages will be displayed at the bottom of the report with messages
    ''' from catalog level footer notes.</remarks>
    Public Sub SetReportMessages()

        'Get unique list of catalog IDs for current quote
        Dim uniqueCatIDs As IEnumerable(Of Guid) = (From det As Interfaces.OrderEngine.IDetail In m_quote.Details Select det.CatalogID Distinct).ToList
        ' Each enabled catalog the quote uses is asked once for messages, given the quote and its
        ' customer ID. Repeated messages are skipped, so the list keeps first-seen order.
        For Each guidCatID As Guid In uniqueCatIDs
            'Find specific catalog
            Dim specCatalog As Interfaces.CatalogManager.ICatalog =
                MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(guidCatID)
            If Not (specCatalog Is Nothing OrElse specCatalog.Enabled = False) Then
                'Get messages for current catalog
                Dim coll As List(Of String) =
                    specCatalog.SpecialRules.ShowQuoteReportMessages(m_quote, QuickQuote.UIManager.QuoteFunctions.GetCustomerID(m_quote))

                If Not (coll Is Nothing OrElse coll.Count = 0) Then
                    For Each msg As String In coll
                        'Check for and add only unique messages
                        If Not (m_reportMessages.Contains(msg)) Then
                            m_reportMessages.Add(msg)
                        End If
                    Next 'messages
                End If
            End If
        Next 'unique catalog IDs
    End Sub
    ''' <summary>
    ''' Sets the Sales Message depending on the SpecialRules.ShowSalesMessages function.
    ''' </summary>
    Public Sub SetSalesMessages()

        ' Collects distinct catalog IDs, then distinct message types from each enabled catalog. A
        ' catalog that returns Nothing adds nothing.
        Dim uniqueCatIDs As New List(Of Guid)

        For Each detail As Interfaces.OrderEngine.IDetail In m_quote.Details
            If Not uniqueCatIDs.Contains(detail.CatalogID) Then uniqueCatIDs.Add(detail.CatalogID)
        Next

        For Each guidCatID As Guid In uniqueCatIDs
            Dim specCatalog As Interfaces.CatalogManager.ICatalog = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(guidCatID)
            If Not (specCatalog Is Nothing OrElse specCatalog.Enabled = False) Then

                Dim coll As List(Of ProductCatalogs.SalesMessagesTypes) = specCatalog.SpecialRules.ShowSalesMessages(m_quote)

                If Not (coll Is Nothing) Then
                    For Each msg In coll
                        If Not m_salesMessages.Contains(msg) Then m_salesMessages.Add(msg)
                    Next
                End If

            End If

        Next

    End Sub


#Region "Setting Functions"

    ''' <summary>
    ''' A4 selects the A4 layout. Every other paper size uses the letter layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(paperKind As System.Drawing.Printing.PaperKind)

        Select Case paperKind
            Case PaperKind.A4
                SetReportPath(ReportPathA4)
            Case Else
                SetReportPath(ReportPathLetter)
        End Select

    End Sub
#End Region

#End Region

#End Region



End Class
