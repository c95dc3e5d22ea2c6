' Two report builders share this file. The PDF print summary builder turns a list of quotes into
' one row each. Depending on whether list and net prices were requested, it computes list price,
' discount, two taxes and net price, and it fills labels and totals as report parameters. Its
' InitializeDataSource stores the request in fields, then runs the parameter setup, row fetch,
' header and footer steps, which read those fields in turn. The quote errors builder turns export
' error records into rows with fixed localized labels: one row per failing line, or one per quote
' with no line errors.
Imports Microsoft.Reporting.WinForms
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31

Public Class PdfPrintSummaryReportBuilder
    Inherits ReportBuilder

#Region "Members"

    ''' <summary>
    ''' Each member is the slot in m_params for the parameter of the same name. The 25 members fill
    ''' the 25 slots made by ReDim m_params(24), so adding a member needs a larger array.
    ''' </summary>
    Private Enum ParamIndexes
        lblReportType
        lblHeader
        lblPrintedTimeStamp
        lblWarning
        lblFolder
        FolderLocation
        lblQuoteNo
        lblCustomerNo
        lblSoldTo
        lblProject
        lblReference
        lblCustomerPO
        lblPhase
        lblModel
        lblElevation
        lblLot
        lblListPrice
        lblLessDiscount
        lblTax1
        lblTax2
        lblNetPrice
        lblReportListTotal
        lblReportNetTotal
        ExtListTotal
        ExtNetTotal
    End Enum

    Const ReportPathLetter As String = "rptPdfPrintSummary.rdlc"
    Const ReportPathA4 As String = "rptPdfPrintSummaryA4.rdlc"
    Const DataSourceName As String = "ReportsDataset_tblPdfPrintSummary"
    Const DataSourceTableName As String = "tblPdfPrintSummary"

#End Region

#Region "Private Sub New()"

    Dim m_dataSet As New ReportsDataset
    ''' <summary>
    ''' Request state set by InitializeDataSource and read by ReportStart, FetchData and the two
    ''' format methods; the two totals accumulate across FetchData's loop.
    ''' </summary>
    Dim marQuotes As List(Of IQuote)
    Dim mbNetIncluded As Boolean
    Dim mbListIncluded As Boolean
    Dim mcExtQuotesNetTotal As Double
    Dim mcExtQuotesListTotal As Double

    Sub New()
        On Error GoTo errHandler

        ' The layout comes from the saved paper size setting rather than from a caller argument.
        SetPaperSize(MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize)
        ReDim m_params(24)
        Return
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PdfPrintSummaryReportBuilder.New()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Initialize Datasource"

    Public Sub InitializeDataSource(ByVal quotes As List(Of IQuote), ByVal netIncluded As Boolean, listIncluded As Boolean)
        On Error GoTo errHandler

        Dim oConfig = MyQuickQuoteContainerProperty.QQContainer.Configuration

        ' Clearing the table and zeroing the totals lets the same builder be initialized again
        ' without rows or totals from an earlier run carrying over.
        m_dataSet.Tables(DataSourceTableName).Clear()
        mcExtQuotesNetTotal = 0
        mcExtQuotesListTotal = 0

        SetupReportParameters()
        ' SetupReportParameters must run first because this line reads the header parameter. With
        ' the default text, the name is the company short name, the product name, a dash and
        ' Printed Quote Summary Report.
        m_report.DisplayName = $"{oConfig.CompanyShortName} {oConfig.ProductName} - {m_params(ParamIndexes.lblHeader).Values(0)}"
        marQuotes = quotes
        mbNetIncluded = netIncluded
        mbListIncluded = listIncluded
        ' The flags are stored before these calls because each call reads them. FetchData must
        ' finish before ReportFooter_Format, which reads the totals FetchData builds.
        ReportStart()
        FetchData()
        PageHeader_Format()
        ReportFooter_Format()

        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables.Item(DataSourceTableName)
        Return
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PdfPrintSummaryReportBuilder.InitializeDataSource()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "SetupReportParameters"

    Private Sub SetupReportParameters()
        ' Each parameter is created with one value, which later steps replace through Values(0).
        ' Entries given String.Empty here are filled or left blank by ReportStart and
        ' ReportFooter_Format.
        m_params(ParamIndexes.lblReportType) = New ReportParameter("lblReportType", String.Empty)
        m_params(ParamIndexes.lblHeader) = New ReportParameter("lblHeader", "Printed Quote Summary Report")
        m_params(ParamIndexes.lblPrintedTimeStamp) = New ReportParameter("lblPrintedTimeStamp", String.Empty)
        m_params(ParamIndexes.lblWarning) = New ReportParameter("lblWarning", "For Internal Use Only")
        m_params(ParamIndexes.lblFolder) = New ReportParameter("lblFolder", "Quotes were placed in folder:")
        m_params(ParamIndexes.FolderLocation) = New ReportParameter("FolderLocation", String.Empty)
        m_params(ParamIndexes.lblQuoteNo) = New ReportParameter("lblQuoteNo", "Quote #")
        m_params(ParamIndexes.lblCustomerNo) = New ReportParameter("lblCustomerNo", "Customer #")
        m_params(ParamIndexes.lblSoldTo) = New ReportParameter("lblSoldTo", "Sold To")
        m_params(ParamIndexes.lblProject) = New ReportParameter("lblProject", "Project")
        m_params(ParamIndexes.lblReference) = New ReportParameter("lblReference", "Reference")
        m_params(ParamIndexes.lblCustomerPO) = New ReportParameter("lblCustomerPO", "Customer" & vbCrLf & "PO")
        m_params(ParamIndexes.lblPhase) = New ReportParameter("lblPhase", "Phase")
        m_params(ParamIndexes.lblModel) = New ReportParameter("lblModel", "Model")
        m_params(ParamIndexes.lblElevation) = New ReportParameter("lblElevation", "Elev.")
        m_params(ParamIndexes.lblLot) = New ReportParameter("lblLot", "Lot")
        m_params(ParamIndexes.lblListPrice) = New ReportParameter("lblListPrice", "List Price")
        m_params(ParamIndexes.lblLessDiscount) = New ReportParameter("lblLessDiscount", "Less" & vbCrLf & "Discount")
        m_params(ParamIndexes.lblTax1) = New ReportParameter("lblTax1", "Tax #1")
        m_params(ParamIndexes.lblTax2) = New ReportParameter("lblTax2", "Tax #2")
        m_params(ParamIndexes.lblNetPrice) = New ReportParameter("lblNetPrice", "Net Price")
        m_params(ParamIndexes.lblReportListTotal) = New ReportParameter("lblReportListTotal", "Quotes List Total:")
        m_params(ParamIndexes.lblReportNetTotal) = New ReportParameter("lblReportNetTotal", "Quotes Net Total:")
        m_params(ParamIndexes.ExtListTotal) = New ReportParameter("ExtListTotal", String.Empty)
        m_params(ParamIndexes.ExtNetTotal) = New ReportParameter("ExtNetTotal", String.Empty)

    End Sub

#End Region

#Region "Fetch Data"


    Private Sub FetchData()
        On Error GoTo errHandler

        Dim dLessDiscount As Double
        Dim dNetPlusTaxes As Double
        Dim dTaxForTax1 As Double
        Dim dTaxForTax2 As Double
        Dim dTotalForTax2 As Double

        ' One row per quote, in list order; an empty list gives an empty table and zero totals.
        For Each oQuote In marQuotes

            Dim dr As DataRow = m_dataSet.Tables(DataSourceTableName).NewRow

            ' Prices are recalculated only when both list and net are requested; the other modes
            ' use the totals the quote already holds.
            If mbListIncluded And mbNetIncluded Then
                oQuote.UpdatePrice()
            End If

            dr.Item("QuoteNo") = oQuote.QuoteNumber
            dr.Item("CustomerNo") = oQuote.SoldTo.EndCustomerID
            dr.Item("SoldTo") = oQuote.SoldTo.Name
            dr.Item("Project") = oQuote.Project
            dr.Item("Reference") = oQuote.Reference
            dr.Item("CustomerPO") = oQuote.CustomerPO
            dr.Item("Phase") = oQuote.Phase
            dr.Item("Model") = oQuote.Model
            dr.Item("Elevation") = oQuote.Elevation
            dr.Item("Lot") = oQuote.LotNo
            ' The flag combinations decide which price columns get values. Both fills all of them,
            ' list only fills ListPrice, and net only fills Tax1, Tax2 and NetPrice. Neither sets
            ' no price column.
            If mbListIncluded And mbNetIncluded Then
                dr.Item("ListPrice") = ConvertToCurrency(oQuote.ListTotal())
                dLessDiscount = oQuote.ListTotal - oQuote.NetTotal
                dr.Item("LessDiscount") = ConvertToCurrency(dLessDiscount)
                dTaxForTax1 = 0.0
                dTaxForTax2 = 0.0

                If oQuote.Taxes.Count <> 0 Then
                    ' Tax 1 is always taken on the net total and rounded to two decimals. Worked
                    ' case with net 1000, tax 1 rate 5 and tax 2 rate 8: tax 1 is 50.
                    dTaxForTax1 = Math.Round((oQuote.NetTotal) * (oQuote.Taxes(1).Rate / 100), 2)
                    ' When the first tax entry's Index is 1, tax 2 is taken on the net total
                    ' alone, so the example gives 80; otherwise the Else branch applies.
                    If oQuote.Taxes(1).Index = 1 Then
                        'If the user changed over to 3 Tax books with Front end being type #3 this code covers it
                        'The only way for Front End to show up as tax book 1 is to have selected 3 Tax Books
                        If oQuote.Taxes.Count > 1 Then
                            If oQuote.Taxes(2).Rate > 0 Then
                                dTaxForTax2 = Math.Round(oQuote.NetTotal * (oQuote.Taxes(2).Rate / 100), 2)
                            End If
                        End If
                    Else
                        ' Tax 2 stays 0 unless a second entry exists with a rate above zero.
                        If oQuote.Taxes.Count > 1 Then
                            If oQuote.Taxes(2).Rate > 0 Then
                                ' Tax 2 compounds on tax 1 unless AccrueTax2ToTax1 is True. In the
                                ' example the base is 1050 and tax 2 is 84; with the flag set, the
                                ' base is 1000 and tax 2 is 80.
                                dTotalForTax2 = oQuote.NetTotal
                                If oQuote.AccrueTax2ToTax1 = False Then
                                    dTotalForTax2 = dTotalForTax2 + dTaxForTax1
                                End If

                                dTaxForTax2 = Math.Round(dTotalForTax2 * (oQuote.Taxes(2).Rate / 100), 2)
                            End If
                        End If
                    End If

                End If
                ' NetPrice includes both taxes, so the example shows 1134 (1000 + 50 + 84).
                dNetPlusTaxes = oQuote.NetTotal + dTaxForTax1 + dTaxForTax2
                dr.Item("Tax1") = ConvertToCurrency(dTaxForTax1)
                dr.Item("Tax2") = ConvertToCurrency(dTaxForTax2)
                dr.Item("NetPrice") = ConvertToCurrency(dNetPlusTaxes)
            ElseIf mbListIncluded And Not mbNetIncluded Then
                dr.Item("ListPrice") = ConvertToCurrency(oQuote.ListTotal())
            ElseIf Not mbListIncluded And mbNetIncluded Then
                dTaxForTax1 = 0.0
                dTaxForTax2 = 0.0

                If oQuote.Taxes.Count <> 0 Then
                    ' Net-only mode uses the same compounding rule without the Index check, so tax
                    ' 2 here depends only on its rate and AccrueTax2ToTax1.
                    dTotalForTax2 = oQuote.NetTotal
                    dTaxForTax1 = Math.Round((dTotalForTax2) * (oQuote.Taxes(1).Rate / 100), 2)
                    If oQuote.Taxes.Count > 1 Then
                        If oQuote.Taxes(2).Rate > 0 Then
                            If oQuote.AccrueTax2ToTax1 = False Then
                                dTotalForTax2 = dTotalForTax2 + dTaxForTax1
                            End If

                            dTaxForTax2 = Math.Round(dTotalForTax2 * (oQuote.Taxes(2).Rate / 100), 2)
                        End If
                    End If

                End If
                dNetPlusTaxes = oQuote.NetTotal + dTaxForTax1 + dTaxForTax2

                dr.Item("Tax1") = ConvertToCurrency(dTaxForTax1)
                dr.Item("Tax2") = ConvertToCurrency(dTaxForTax2)
                dr.Item("NetPrice") = ConvertToCurrency(dNetPlusTaxes)

            End If
            ' The totals add each quote's raw net and list totals whatever the mode, so the footer
            ' net total leaves taxes out. The example quote adds 1000 to it, while its NetPrice
            ' shows 1134.
            mcExtQuotesNetTotal = mcExtQuotesNetTotal + oQuote.NetTotal
            mcExtQuotesListTotal = mcExtQuotesListTotal + oQuote.ListTotal
            m_dataSet.Tables(DataSourceTableName).Rows.Add(dr)
        Next oQuote
        Return
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("PdfPrintSummaryReportBuilder.FetchData()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "HeaderFormatting"

    ''' <summary>
    ''' Fills the time stamp, the export folder and the report type line. The four branches cover
    ''' every flag combination, so the type line is always replaced.
    ''' </summary>
    Private Sub ReportStart()
        ' HH is the 24-hour hour, so 13:05 prints as 13:05 and 01:05 as 01:05.
        m_params(ParamIndexes.lblPrintedTimeStamp).Values(0) = Now.ToString("yyyy-MM-dd HH:mm")
        m_params(ParamIndexes.FolderLocation).Values(0) = MyQuickQuoteContainerProperty.QQContainer.Settings.ExportFolder

        If mbListIncluded And mbNetIncluded Then
            m_params(ParamIndexes.lblReportType).Values(0) = My.Resources.I18nRptPdfPrintSummary.ListAndNetPricesShown
        ElseIf mbListIncluded And Not mbNetIncluded Then
            m_params(ParamIndexes.lblReportType).Values(0) = My.Resources.I18nRptPdfPrintSummary.ListPricesOnlyShown
        ElseIf Not mbListIncluded And mbNetIncluded Then
            m_params(ParamIndexes.lblReportType).Values(0) = My.Resources.I18nRptPdfPrintSummary.NetPricesOnlyShown
        ElseIf Not mbListIncluded And Not mbNetIncluded Then
            m_params(ParamIndexes.lblReportType).Values(0) = My.Resources.I18nRptPdfPrintSummary.NoPricesShown
        End If


    End Sub

    ''' <summary>
    ''' Blanks the column headings whose data FetchData leaves empty in the current mode; with both
    ''' prices included, every heading stays.
    ''' </summary>
    Private Sub PageHeader_Format()
        'Modify column headers that are missing data
        If mbListIncluded And Not mbNetIncluded Then
            m_params(ParamIndexes.lblLessDiscount).Values(0) = String.Empty
            m_params(ParamIndexes.lblTax1).Values(0) = String.Empty
            m_params(ParamIndexes.lblTax2).Values(0) = String.Empty
            m_params(ParamIndexes.lblNetPrice).Values(0) = String.Empty
        ElseIf Not mbListIncluded And mbNetIncluded Then
            m_params(ParamIndexes.lblListPrice).Values(0) = String.Empty
            m_params(ParamIndexes.lblLessDiscount).Values(0) = String.Empty
        ElseIf Not mbListIncluded And Not mbNetIncluded Then
            m_params(ParamIndexes.lblListPrice).Values(0) = String.Empty
            m_params(ParamIndexes.lblLessDiscount).Values(0) = String.Empty
            m_params(ParamIndexes.lblTax1).Values(0) = String.Empty
            m_params(ParamIndexes.lblTax2).Values(0) = String.Empty
            m_params(ParamIndexes.lblNetPrice).Values(0) = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Shows each grand total through ConvertToCurrency only when its price kind is included;
    ''' otherwise both the label and the value are blanked.
    ''' </summary>
    Private Sub ReportFooter_Format()
        If mbListIncluded And mbNetIncluded Then
            m_params(ParamIndexes.ExtNetTotal).Values(0) = ConvertToCurrency(mcExtQuotesNetTotal)
            m_params(ParamIndexes.ExtListTotal).Values(0) = ConvertToCurrency(mcExtQuotesListTotal)
        ElseIf mbListIncluded And Not mbNetIncluded Then
            m_params(ParamIndexes.lblReportNetTotal).Values(0) = String.Empty
            m_params(ParamIndexes.ExtNetTotal).Values(0) = String.Empty
            m_params(ParamIndexes.ExtListTotal).Values(0) = ConvertToCurrency(mcExtQuotesListTotal)
        ElseIf Not mbListIncluded And mbNetIncluded Then
            m_params(ParamIndexes.lblReportListTotal).Values(0) = String.Empty
            m_params(ParamIndexes.ExtListTotal).Values(0) = String.Empty
            m_params(ParamIndexes.ExtNetTotal).Values(0) = ConvertToCurrency(mcExtQuotesNetTotal)
        ElseIf Not mbListIncluded And Not mbNetIncluded Then
            m_params(ParamIndexes.lblReportListTotal).Values(0) = String.Empty
            m_params(ParamIndexes.lblReportNetTotal).Values(0) = String.Empty
            m_params(ParamIndexes.ExtNetTotal).Values(0) = String.Empty
            m_params(ParamIndexes.ExtListTotal).Values(0) = String.Empty
        End If
    End Sub


#End Region

#Region "Set Paper Size"

    ''' <summary>
    ''' A4 takes the A4 layout; every other paper kind uses the letter layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(ByVal PK As System.Drawing.Printing.PaperKind)
        Select Case PK
            Case Drawing.Printing.PaperKind.A4
                SetReportPath(ReportPathA4)
            Case Else
                SetReportPath(ReportPathLetter)
        End Select
    End Sub

#End Region

End Class


Public Class QuoteErrorsSubReportBuilder
    Inherits ReportBuilder

#Region "Report Paths, Parameter Indexes, etc"

    Const ReportPathLetter As String = "rptQuoteErrorsSubReport.rdlc"
    Const ReportPathA4 As String = "rptQuoteErrorsSubReportA4.rdlc"
    Const DataSourceName As String = "ReportsDataset_tblQuoteErrorsSubReport"
    Const DataSourceTableName As String = "tblQuoteErrorsSubReport"
#End Region

#Region "Members"

    ''' <summary>
    ''' Holds the errors table this builder fills and exposes as its data source.
    ''' </summary>
    Private m_dataSet As New ReportsDataset

#End Region

#Region "Constructor"

    Public Sub New()
        On Error GoTo errHandler

        SetPaperSize(MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize)
        ' Ten slots, one for each parameter SetupReportParameters assigns.
        ReDim m_params(9)

        Return
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteErrorsSubReportBuilder.New", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Initialize Datasource"

    ''' <summary>
    ''' Runs the clear, the label setup and the row fetch in that order, then exposes the filled
    ''' table as the data source.
    ''' </summary>
    Public Sub InitializeDataSource(errors As List(Of IQuoteErrors))
        On Error GoTo errHandler

        m_report.DisplayName = My.Resources.I18nRptExport.QuotesExportErrorReport
        ' Clearing the table makes a repeat call replace the rows instead of appending to them.
        m_dataSet.Tables(DataSourceTableName).Clear()

        SetupReportParameters()

        FetchData(errors)

        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

        Return
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteErrorsSubReportBuilder.InitializeDataSource(errors)", errors, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

#Region "SetupReportParameters"
    'NOTE: This procedure assumes ALL report parameters must be initialized
    Private Sub SetupReportParameters()
        m_params(0) = New ReportParameter("lblQuoteErrors", My.Resources.I18nRptExport.QuoteErrors)
        m_params(1) = New ReportParameter("lblCatalogName", My.Resources.I18nRptExport.CatalogName)
        m_params(2) = New ReportParameter("lblCustomer", My.Resources.I18nRptExport.Customer)
        m_params(3) = New ReportParameter("lblProject", My.Resources.I18nRptExport.Project)
        m_params(4) = New ReportParameter("lblReference", My.Resources.I18nRptExport.Reference)
        ' lblQuoteErrors2 repeats the text of lblQuoteErrors under its own name.
        m_params(5) = New ReportParameter("lblQuoteErrors2", My.Resources.I18nRptExport.QuoteErrors)
        m_params(6) = New ReportParameter("lblLineNo", My.Resources.I18nRptExport.LineNumber)
        m_params(7) = New ReportParameter("lblLineError", My.Resources.I18nRptExport.LineErrors)
        m_params(8) = New ReportParameter("lblLine", My.Resources.I18nRptExport.Line_0_)
        m_params(9) = New ReportParameter("lblQuoteNo", My.Resources.I18nRptExport.QuoteNumber)
    End Sub

#End Region

#Region "Fetch Data"

    Private Sub FetchData(errors As List(Of IQuoteErrors))
        On Error GoTo errHandler
        Dim quote As IQuote = Nothing
        Dim quoteErrors As List(Of String) = Nothing
        Dim detailErrors As Dictionary(Of IDetail, List(Of String)) = Nothing
        ' Each error record gives one row per failing line, or a single row when it has no line
        ' errors. Quote-level messages are joined with Environment.NewLine and repeated on every
        ' row of that quote. A quote with two failing lines therefore yields two rows with the
        ' same quote error text.
        For Each _errors In errors
            quote = _errors.Quote
            quoteErrors = _errors.ErrorMessages
            detailErrors = _errors.DetailErrors

            If detailErrors.Count > 0 Then
                For Each detailError In detailErrors
                    Dim dr As DataRow = m_dataSet.Tables(DataSourceTableName).NewRow
                    ' Project, reference and customer come from the quote the order engine
                    ' currently holds under this quote number, looked up again for each line. The
                    ' catalog name comes from the catalog matching the line's CatalogID.
                    Dim updatedQuote As IQuote = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes(quote.QuoteNumber)
                    dr("CatalogName") = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs(detailError.Key.CatalogID).CatalogConfig.CatalogName
                    dr("QuoteNumber") = quote.QuoteNumber
                    dr("Project") = updatedQuote.Project
                    dr("Reference") = updatedQuote.Reference
                    dr("Customer") = updatedQuote.SoldTo.Name
                    dr("QuoteErrors") = String.Join(Environment.NewLine, quoteErrors.ToArray)
                    dr("LineNo") = detailError.Key.LineNumber
                    ' A line's own messages are joined the same way, one per text line in the
                    ' LineError column.
                    dr("LineError") = String.Join(Environment.NewLine, detailError.Value.ToArray)
                    m_dataSet.Tables(DataSourceTableName).Rows.Add(dr)
                Next
            Else
                ' With no line errors, the catalog and line columns are empty strings, and the
                ' details come straight from the record's own quote rather than from the order
                ' engine.
                Dim dr As DataRow = m_dataSet.Tables(DataSourceTableName).NewRow
                dr("CatalogName") = String.Empty
                dr("QuoteNumber") = quote.QuoteNumber
                dr("Project") = quote.Project
                dr("Reference") = quote.Reference
                dr("Customer") = quote.SoldTo.Name
                dr("QuoteErrors") = String.Join(Environment.NewLine, quoteErrors.ToArray)
                dr("LineNo") = String.Empty
                dr("LineError") = String.Empty
                m_dataSet.Tables(DataSourceTableName).Rows.Add(dr)
            End If
        Next
        Return
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("QuoteErrorsSubReportBuilder.FetchData(errors)", errors, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "SetPaperSize"

    ''' <summary>
    ''' A4 takes the A4 layout; every other paper kind uses the letter layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(ByVal PK As System.Drawing.Printing.PaperKind)
        Select Case PK
            Case Drawing.Printing.PaperKind.A4
                SetReportPath(ReportPathA4)
            Case Else
                SetReportPath(ReportPathLetter)
        End Select
    End Sub

#End Region

End Class
