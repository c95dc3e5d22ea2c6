' Fills a one-table report dataset with the price drivers and promo codes of one quote line item,
' and of its mull sub-lines when it is a mull, then feeds that table and 26 report parameters to
' an rdlc layout chosen by paper size. The constructor picks the layout and sizes the parameter
' array. InitializeDataSource must be called next: it stores the line item and discounts, builds
' label and discount parameters through SetupReportParameters, adds one row per price entry
' through AddLineItemData, and then fills the two total parameters and binds the table. The
' running list total and the line-item counter are fields that are reset on each
' InitializeDataSource call.
Imports System.Drawing.Printing
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Reports.My.Resources

Public Class ItemPriceReportBuilder
	Inherits ReportBuilder

	'-----------------------------------------------------------------------------
	' Fields
	'-----------------------------------------------------------------------------
	' Constants
	''' <summary>
	''' Constants
	''' </summary>
	''' <remarks></remarks>
	Private Const ReportPathLetter As String = "rptItemPrice.rdlc"
    ''' <summary>
    ''' Report paper size.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ReportPathA4 As String = "rptItemPriceA4.rdlc"
    ''' <summary>
    ''' Data Source
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DataSourceName As String = "ReportsDataset_tblItemPrice"
    ''' <summary>
    ''' Rows are written to this table of ReportsDataset and bound under DataSourceName, so both
    ''' strings must match the dataset and the rdlc layout.
    ''' </summary>
    Private Const DataSourceTableName As String = "tblItemPrice"

    ''' <summary>
    ''' Dataset
    ''' </summary>
    ''' <remarks></remarks>
    Private m_dataSet As ReportsDataset = New ReportsDataset

    ''' <summary>
    ''' Current line item to print on the report
    ''' </summary>
    ''' <remarks></remarks>
    Private mrLineItem As Interfaces.Attributer.ILineItem
    ''' <summary>
    ''' Discount percentages keyed "1", "2" and "3"; only those three keys are read, in
    ''' SetupReportParameters.
    ''' </summary>
    Private m_discounts As Interfaces.IDiscount
    Private mrCatalog As Interfaces.CatalogManager.ICatalog
    ''' <summary>
    ''' Sum of AddOn over every row added since the last InitializeDataSource call, across the
    ''' parent and all sub-lines.
    ''' </summary>
    Private mfRptListTotal As Double
    ''' <summary>
    ''' Value written to each row's LineItemCount column; it is incremented before each line item is
    ''' added.
    ''' </summary>
    Private miLineItemCnt As Integer

    ' <summary>
    ' Initializes a new instance of the ItemPriceReportBuilder class.
    ' </summary>
    ' <remarks></remarks>
    Public Sub New()
        ' On any error, ErrMustStop decides between Resume, which re-executes the failing
        ' statement, and reporting through ErrorIn.
        On Error GoTo errHandler

        '---------------------------------------------------------------------------
        ' Set up for report
        '---------------------------------------------------------------------------
        m_dataSet = New ReportsDataset
        ' SetPaperSize is overridden below and calls SetReportPath, so the layout file is chosen
        ' from the saved paper size during construction.
        SetPaperSize(MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize)
        ' The upper bound 25 gives 26 slots, indices 0 to 25, one for each ParamIndexes value.
        m_params = New Microsoft.Reporting.WinForms.ReportParameter(25) {}

        Exit Sub

errHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("ItemPriceReportBuilder.New()")
    End Sub

	''' <summary>
	''' The Data Source for the report.
	''' </summary>
	''' <param name="irCatalog"></param>
	''' <param name="irLineItem"></param>
	''' <param name="irDiscounts"></param>
	''' <remarks></remarks>
	Public Sub InitializeDataSource(ByVal irCatalog As Interfaces.CatalogManager.ICatalog, ByVal irLineItem As Interfaces.Attributer.ILineItem,
                                    ByVal irDiscounts As Interfaces.IDiscount)
		On Error GoTo errHandler

		'---------------------------------------------------------------------------
		' Erase the table in the dataset.
		'---------------------------------------------------------------------------
		m_report.DisplayName = I18nRptItemPrice.ItemPricingReport
		' Clearing first keeps rows from an earlier call on the same builder from accumulating in
		' the table.
		m_dataSet.Tables(DataSourceTableName).Clear()

		'---------------------------------------------------------------------------
        ' Set the stuff that applies globally to the report
        '---------------------------------------------------------------------------
        mrCatalog = irCatalog
        m_discounts = irDiscounts
        mrLineItem = irLineItem
        ' Must run after mrLineItem and m_discounts are assigned, because it reads both, and
        ' before the totals below, which write into parameters it creates.
        SetupReportParameters()
        mfRptListTotal = 0.0#
        miLineItemCnt = 0

        '---------------------------------------------------------------------------
        ' Add data to the dataset, if mull add line for each item and all mull subitems
        '---------------------------------------------------------------------------
        If mrLineItem.IsMull Then
            ' The mull parent is added while the count is still 0; its sub-lines then get 1, 2, 3
            ' and so on, in MullSubLines order.
            AddLineItemData(mrLineItem)
            For Each mullsub As Interfaces.Attributer.ILineItem In mrLineItem.MullSubLines
                miLineItemCnt += 1
                AddLineItemData(mullsub)
            Next
        Else
            ' A non-mull item is numbered 1.
            miLineItemCnt += 1
            AddLineItemData(mrLineItem)
        End If

        ' Filled only after every row is added, because mfRptListTotal is accumulated inside
        ' AddLineItemData.
        m_params(ParamIndexes.ReportListTotal).Values(0) = I18nFunctions.ConvertToCurrency(mfRptListTotal)
        ' The net total comes from the top line item's NetUnitPrice, not from the per-row net
        ' amounts.
        m_params(ParamIndexes.ReportNetTotal).Values(0) = I18nFunctions.ConvertToCurrency(mrLineItem.NetUnitPrice)

        '---------------------------------------------------------------------------
        ' Set the datasource with the dataset.
        '---------------------------------------------------------------------------
        m_dataSource.Name = DataSourceName
        ' The table is bound only after all rows are in it.
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

        Exit Sub

errHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("ItemPriceReportBuilder.InitializeDataSource()")
    End Sub

	''' <summary>
	''' Builds every parameter slot with a name equal to its ParamIndexes name, except PriceCode,
	''' and fills fixed labels from localized resources; discount labels and values start empty and
	''' are filled only for discounts that are present and positive.
	''' </summary>
	Private Sub SetupReportParameters()
		' The text shows the running application's version.
		m_params(ParamIndexes.lblBuildVersion) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblBuildVersion.ToString, String.Format(I18nRptItemPrice.Version_0_, My.Application.Info.Version.ToString))
		m_params(ParamIndexes.lblDateTime) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblDateTime.ToString, Now.ToLongDateString)
		m_params(ParamIndexes.lblPage) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblPage.ToString, I18nRptItemPrice.Page)
		m_params(ParamIndexes.lblPageOf) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblPageOf.ToString, I18nRptItemPrice.PageOf)

        m_params(ParamIndexes.lblItemDescription) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblItemDescription.ToString, I18nRptItemPrice.ItemDescription)
        ' These empty values stay empty unless the matching discount block at the end of this
        ' method replaces them.
        m_params(ParamIndexes.lblDiscount1) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblDiscount1.ToString, String.Empty)
        m_params(ParamIndexes.lblDiscount2) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblDiscount2.ToString, String.Empty)
        m_params(ParamIndexes.lblDiscount3) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblDiscount3.ToString, String.Empty)
        m_params(ParamIndexes.lblPriceDescription) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblPriceDescription.ToString, I18nRptItemPrice.PriceDescription)
        m_params(ParamIndexes.lblType) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblType.ToString, I18nRptItemPrice.Type)
        m_params(ParamIndexes.lblFormula) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblFormula.ToString, I18nRptItemPrice.Formula)
        m_params(ParamIndexes.lblListPrice) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblListPrice.ToString, I18nRptItemPrice.ListPrice)
        m_params(ParamIndexes.lblNetPrice) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblNetPrice.ToString, I18nRptItemPrice.NetPrice)
        m_params(ParamIndexes.lblLine) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblLine.ToString, I18nRptItemPrice.Line)
        m_params(ParamIndexes.lblLocation) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblLocation.ToString, I18nRptItemPrice.Location)
        m_params(ParamIndexes.lblTotals) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblTotals.ToString, I18nRptItemPrice.Totals)

        m_params(ParamIndexes.Description) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.Description.ToString, mrLineItem.GenericDescription)
        m_params(ParamIndexes.Discount1) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.Discount1.ToString, String.Empty)
        m_params(ParamIndexes.Discount2) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.Discount2.ToString, String.Empty)
        m_params(ParamIndexes.Discount3) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.Discount3.ToString, String.Empty)
        ' These params get set after all the line item calculations.
        m_params(ParamIndexes.ReportListTotal) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.ReportListTotal.ToString, String.Empty)
        m_params(ParamIndexes.ReportNetTotal) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.ReportNetTotal.ToString, String.Empty)
        m_params(ParamIndexes.lblItemPricingReport) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblItemPricingReport.ToString, I18nRptItemPrice.ItemPricingReport)
		m_params(ParamIndexes.lblValueCodeA) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblValueCodeA.ToString, I18nRptItemPrice.ValueCodeA)
		m_params(ParamIndexes.lblValueCodeB) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblValueCodeB.ToString, I18nRptItemPrice.ValueCodeB)
        ' The parameter name is the literal lblPriceCode rather than the enum name, so the rdlc
        ' must declare it under that name.
        m_params(ParamIndexes.PriceCode) = New Microsoft.Reporting.WinForms.ReportParameter("lblPriceCode", I18nRptItemPrice.PriceCode)

        ' Discounts are stored as percentages, for example 12.5 becomes 0.125, which FormatPercent
        ' shows to two decimals as 12.50%; a missing key or a value of 0 or less leaves the label
        ' and the value blank.
        If m_discounts.Contains("1") AndAlso m_discounts.Item("1") > 0.0# Then
            m_params(ParamIndexes.lblDiscount1).Values(0) = String.Format("{0}:", "Discount 1")
            m_params(ParamIndexes.Discount1).Values(0) = FormatPercent((m_discounts.Item("1") * 0.01), 2)
        End If

        If m_discounts.Contains("2") AndAlso m_discounts.Item("2") > 0.0# Then
            m_params(ParamIndexes.lblDiscount2).Values(0) = String.Format("{0}:", "Discount 2")
            m_params(ParamIndexes.Discount2).Values(0) = FormatPercent((m_discounts.Item("2") * 0.01), 2)
        End If

        If m_discounts.Contains("3") AndAlso m_discounts.Item("3") > 0.0# Then
            m_params(ParamIndexes.lblDiscount3).Values(0) = String.Format("{0}:", "Discount 3")
            m_params(ParamIndexes.Discount3).Values(0) = FormatPercent((m_discounts.Item("3") * 0.01), 2)
        End If

    End Sub

    ''' <summary>
    ''' Add the price drivers for a lineitem to the dataset.
    ''' </summary>
    ''' <param name="lineitem"></param>
    ''' <remarks></remarks>
    Private Sub AddLineItemData(lineitem As Interfaces.Attributer.ILineItem)
        ' Any error is retried or passed to ErrorIn with the line item for context.
        On Error GoTo errHandler

        Dim row As DataRow

        Dim netAddon As Double = 0.0
        Dim itemlocation As String
        ' The running totals are local, so each line item's ListTotal and NetTotal columns restart
        ' from zero, while mfRptListTotal keeps growing across items.
        Dim runningListTotal As Double
        Dim runningNetTotal As Double

        itemlocation = String.Format("Item:{0}", lineitem.GenericDescription())
        runningListTotal = 0.0
        runningNetTotal = 0.0
        ' LINQ Union drops entries that are equal under default equality, so one entry in both
        ' lists yields one row; price drivers come first, then promo codes.
        Dim datalist As List(Of Interfaces.Attributer.IPriceDriverInfo) = lineitem.PriceDriverList.Union(lineitem.PromoCodeList).ToList

        For Each price As Interfaces.Attributer.IPriceDriverInfo In datalist
            row = m_dataSet.Tables(DataSourceTableName).NewRow

            ' Cumulative list amount for this line item: AddOn values of 100 then 50 give
            ' ListTotal 100 and then 150.
            runningListTotal = runningListTotal + price.AddOn
            row("LineItemCount") = miLineItemCnt
            row("LineItemDescription") = itemlocation
            With price.PriceDriver
                row("Description") = .Description
                row("Type") = .PriceType
                row("ValueCodeA") = .ValueCodeA
                row("ValueCodeB") = .ValueCodeB
                row("PriceCode") = .PriceCode
                row("Formula") = .FormulaCode
            End With

            ' Every row of this line item gets the item's MullPosition as its location.
            row("Location") = lineitem.MullPosition
            row("ListPrice") = I18nFunctions.ConvertToCurrency(price.AddOn)

            row("ListTotal") = I18nFunctions.ConvertToCurrency(runningListTotal)

            ' Net amount is AddOn times (1 − DiscountFactor): 100 with a factor of 0.25 gives 75.
            netAddon = price.AddOn - (lineitem.DiscountFactor * price.AddOn)
            row("NetPrice") = I18nFunctions.ConvertToCurrency(netAddon)

            runningNetTotal = runningNetTotal + netAddon
            row("NetTotal") = I18nFunctions.ConvertToCurrency(runningNetTotal)

            m_dataSet.Tables(DataSourceTableName).Rows.Add(row)
            ' Feeds the report-wide list total that InitializeDataSource formats into
            ' ReportListTotal.
            mfRptListTotal = mfRptListTotal + price.AddOn
        Next

        Exit Sub

errHandler:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("ItemPriceReportBuilder.AddLineItemData(irLineItem)", lineitem)
    End Sub

    ''' <summary>
    ''' A4 selects the A4 layout; every other paper kind falls back to the Letter layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(ByVal PK As System.Drawing.Printing.PaperKind)

        Select Case PK
            Case Drawing.Printing.PaperKind.A4
                SetReportPath(ReportPathA4)
            Case Else
                SetReportPath(ReportPathLetter)
        End Select
    End Sub

	' Item Price Report Structure
	Private NotInheritable Class ItemData
		''' <summary>
		''' Each field starts at zero or an empty string.
		''' </summary>
		Public LineNumber As Integer = 0
		Public ItemDescription As String = String.Empty
		Public Description As String = String.Empty
		Public Type As String = String.Empty
		Public Formula As String = String.Empty
		Public Location As String = String.Empty
		Public ListPrice As Double = 0.0
		Public NetPrice As Double = 0.0
		Public ListTotal As Double = 0.0
		Public NetTotal As Double = 0.0
	End Class

    ' A list of parameter indexes.  Makes it so we don't have to remember the exact 
    ' settings from the rdlc file.
    Private Enum ParamIndexes
        ''' <summary>
        ''' Each value is the index of its slot in m_params, so the order must stay 0 to 25 with no
        ''' gaps, matching the array size set in the constructor.
        ''' </summary>
        lblBuildVersion = 0
        lblDateTime
        lblPage
        lblPageOf
        lblItemDescription
        lblDiscount1
        lblDiscount2
        lblDiscount3
        lblPriceDescription
        lblType
        lblFormula
        lblListPrice
        lblNetPrice
        lblLine
        lblLocation
        lblTotals
        Description
        Discount1
        Discount2
        Discount3
        ReportListTotal
        ReportNetTotal
        lblItemPricingReport
        lblValueCodeA
        lblValueCodeB
        PriceCode
    End Enum
End Class
