' Builds the import, export or quote report by turning a grid of quote strings into rows of a
' dataset table, one row per quote and catalog pair that has a usable total. InitializeDataSource
' is the entry point, and ShowReport also goes through it before previewing. It clears the table,
' fills seventeen label parameters, builds the rows, and only then binds the table to the
' inherited data source. m_params, m_report and m_dataSource come from ReportBuilder. The paper
' size read at construction decides which layout file is used.
Option Strict On
Option Explicit On

Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager
Imports Microsoft.Reporting.WinForms
Imports System.Data
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public Class ImportReportBuilder
  Inherits ReportBuilder
  Implements EltaVex.QuickQuote.UIManager.IQuoteValidationReport

  Private NotInheritable Class TQuoteData
    Public QuoteNumber As String
    Public Project As String
    Public Reference As String
    Public Status As String
    Public Errors As String
    Public Customer As String
    Public PONumber As String
    Public Total As String
    Public Entity As String
  End Class

  Private NotInheritable Class TCatalogData
    Public CatalogName As String
    Public SubTotal As String
    Public Quotes As New List(Of TQuoteData)
  End Class

  ''' <summary>
  ''' DataSourceName is the name the report definition uses to look up its dataset, so it must match
  ''' the dataset name inside both .rdlc files.
  ''' </summary>
  Private Const ReportPathLetter As String = "rptImport.rdlc"
  Private Const ReportPathA4 As String = "rptImportA4.rdlc"
  Private Const DataSourceName As String = "ReportsDataset_tblImport"
  Private Const DataSourceTableName As String = "tblImport"

  Private m_dataSet As New ReportsDataset
  Private m_reportHdr As String
  Private m_isImport As Boolean

  Public Sub New()

    On Error GoTo ErrorHandler

    SetPaperSize(MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize)

    ' ReDim gives 17 slots, indexes 0 to 16, one for each parameter set in SetupReportParameters;
    ' adding a label means raising this bound.
    ReDim m_params(16)

    Exit Sub

ErrorHandler:
    If (HuntERR31.ErrMustStop()) Then Stop : Resume
    HuntERR31.ErrorIn("ImportReportBuilder.New()")
  End Sub

  ''' <summary>
  ''' Sets the dataset need for creating a report.
  ''' </summary>
  ''' <param name="data">data array with 10 elements (each element at 1st dim of array must have an equal number of elements at second dim)</param>
  ''' <remarks>data,1d(0)=quote number,1d(1)=Project,1d(2)=reference,1d(5)=status,1d(6)=multiple errors list,1d(7)=customer,1d(8)=po number,1d(9)=type</remarks>
  Public Sub InitializeDataSource(data As String(,), isImport As Boolean, Optional isReportHdr As String = Nothing)

    On Error GoTo ErrorHandler

    ' SetupReportParameters overwrites this title with the header, import or export variant.
    m_report.DisplayName = My.Resources.I18nRptImport.ImportReport

    ' Clearing first keeps rows from an earlier call from piling up in the shared table.
    m_dataSet.Tables(DataSourceTableName).Clear()

    ' Both fields must be set before SetupReportParameters, which reads them to pick the title and
    ' site line.
    m_isImport = isImport
    m_reportHdr = isReportHdr
    SetupReportParameters()
    GetReportData(data)

    m_dataSource.Name = DataSourceName
    m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

    Exit Sub

ErrorHandler:
    If (HuntERR31.ErrMustStop()) Then Stop : Resume
    HuntERR31.ErrorIn("ImportReportBuilder.InitializeDataSource()")
  End Sub

  Private Sub SetupReportParameters()
    m_params(0) = New ReportParameter("lblBuildVersion", String.Format("v{0}", My.Application.Info.Version.ToString))
    ' Twenty-four-hour clock, month spelled out, and two spaces before the time.
    m_params(1) = New ReportParameter("lblDateTime", Now.ToString("MMMM d, yyyy  HH:mm"))
    m_params(2) = New ReportParameter("lblPage", My.Resources.I18nRptImport.PFPage)
    m_params(3) = New ReportParameter("lblPageOf", My.Resources.I18nRptImport.PFOf)
    ' The site, name and address labels start empty and are filled in from settings below.
    m_params(4) = New ReportParameter("lblSiteID", String.Empty)
    m_params(5) = New ReportParameter("lblName", String.Empty)
    m_params(6) = New ReportParameter("lblAddress", String.Empty)
    m_params(7) = New ReportParameter("lblCatalogName", My.Resources.I18nRptImport.PHCatalogName)
    m_params(8) = New ReportParameter("lblQuoteNumber", My.Resources.I18nRptImport.PHQuoteNumber)
    m_params(9) = New ReportParameter("lblCustomer", My.Resources.I18nRptImport.PHCustomer)
    m_params(10) = New ReportParameter("lblProject", My.Resources.I18nRptImport.PHProject)
    m_params(11) = New ReportParameter("lblReference", My.Resources.I18nRptImport.PHReference)
    m_params(12) = New ReportParameter("lblPO", My.Resources.I18nRptImport.PHPONumber)
    m_params(13) = New ReportParameter("lblTotal", My.Resources.I18nRptImport.PHTotals)
    m_params(14) = New ReportParameter("lblStatus", My.Resources.I18nRptImport.DStatus)
    m_params(15) = New ReportParameter("lblSubTotal", My.Resources.I18nRptImport.GFSubTotal)
    m_params(16) = New ReportParameter("lblType", My.Resources.I18nRptImport.Type)

    With MyQuickQuoteContainerProperty.QQContainer.Settings

      ' A non-empty header wins over the import flag. ShowReport passes isImport False, so with an
      ' empty header the report is titled as an export report.
      If Not String.IsNullOrEmpty(m_reportHdr) Then
        m_params(4).Values(0) = m_reportHdr
        m_report.DisplayName = My.Resources.I18nRptImport.QuoteReport
      ElseIf m_isImport Then
        m_params(4).Values(0) = String.Format(My.Resources.I18nRptImport.QuotesImportedStationID_0_, .SiteID)
        m_report.DisplayName = My.Resources.I18nRptImport.ImportReport
      Else
        m_params(4).Values(0) = String.Format(My.Resources.I18nRptImport.QuotesExportedStationID_0_, .SiteID)
        m_report.DisplayName = My.Resources.I18nRptImport.ExportReport
      End If

      m_params(5).Values(0) = String.Format(My.Resources.I18nRptImport.Customer, .CustNum, .CustCity, .CustState)

      ' When Address is Nothing the label keeps the empty value it was created with.
      If (.Address IsNot Nothing) Then m_params(6).Values(0) = .Address

    End With
  End Sub

  Private Sub GetReportData(data As String(,))
    On Error GoTo ErrorHandler

    Dim added As Boolean = False

    For Each Catalog As ICatalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs

      added = False

      ' The second dimension indexes quotes and the first indexes fields, so each column of data
      ' is one quote, looked up by its number in field 0.
      For count As Integer = 0 To data.GetUpperBound(1)

        Dim row As DataRow = m_dataSet.Tables(DataSourceTableName).NewRow()
        Dim quote As IQuote = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes(data(0, count))
        Dim catalogNetTotal As Double = 0.0
        Dim entity As String = String.Empty
        Dim usesCustomPricing As Boolean = False
        'get subtotal
        For Each qdetail As IDetail In quote.Details
          ' Only details with MullLineNumber 0 in this catalog add to the subtotal. The entity
          ' comes from the first such detail whose ItemType is not "Z".
          If qdetail.MullLineNumber = 0 Then
            If qdetail.CatalogID = Catalog.CatalogConfig.CatalogID Then
              catalogNetTotal += qdetail.QtyNetPrice
              If String.IsNullOrEmpty(entity) AndAlso Not String.Equals(qdetail.ItemType, "Z", StringComparison.OrdinalIgnoreCase) Then entity = qdetail.Entity
              If qdetail.UsesCustomPricing = True Then usesCustomPricing = True
            End If
          End If
        Next

        ' This list takes every detail's catalog, whatever its MullLineNumber, so it only controls
        ' whether the custom colour charge applies.
        Dim catalogIDs As New List(Of Guid)

        For Each qdetail As IDetail In quote.Details
          If Not catalogIDs.Contains(qdetail.CatalogID) Then
            catalogIDs.Add(qdetail.CatalogID)
          End If
        Next

        If Catalog.Visible AndAlso catalogIDs.Contains(Catalog.CatalogConfig.CatalogID) Then
          ' The custom colour charge is added only for a visible catalog that the quote actually
          ' uses, and only when the catalog's rule accepts the quote.
          If Catalog.SpecialRules.CustomColourCheck(quote) Then catalogNetTotal += quote.NetCustomColourCharge(Catalog.CatalogConfig.CatalogID)
        End If

        ' Zero or negative totals drop the row unless the quote is a service case or replacement
        ' order with an entity. For example, a catalog with no lines in the quote totals 0.0 with
        ' an empty entity, so no row is added for it.
        If catalogNetTotal <= 0.0 Then
          If quote.IsServiceCase AndAlso Not String.IsNullOrEmpty(entity) Then
            'OK
          ElseIf quote.IsReplacementOrder AndAlso Not String.IsNullOrEmpty(entity) Then
            'OK
          Else
            Continue For
          End If
        End If

        With row
          .Item("Customer") = data(7, count)
          .Item("PONumber") = data(8, count)
          .Item("Project") = data(1, count)
          .Item("QuoteNumber") = data(0, count)
          .Item("Reference") = data(2, count)
          .Item("Status") = data(5, count)
          .Item("Type") = data(9, count)
          ' Replacement orders show the whole quote's net total rather than this catalog's share.
          If quote.IsReplacementOrder Then catalogNetTotal = quote.NetTotal
          .Item("CatalogName") = Catalog.CatalogConfig.CatalogName
          .Item("Total") = catalogNetTotal

          'If the status is "Exported" then put empty string in comments and don't display the message
          Select Case True
            ' Select Case True takes the first true case, so order matters. Exported and Emailed
            ' always get blank comments. An empty entity blanks even a Transferred row.
            ' Transferred rows show the status joined with the entity. Any other status shows
            ' field 6's errors, with each "|||" turned into a line break.
            Case row("Status").ToString = ExportStatusConstants.Exported
              .Item("Comments") = String.Empty
            Case row("Status").ToString = ExportStatusConstants.Emailed
              .Item("Comments") = String.Empty
            Case String.IsNullOrWhiteSpace(entity)
              .Item("Comments") = String.Empty
            Case row("Status").ToString = ExportStatusConstants.Transferred
              .Item("Comments") = String.Format(My.Resources.I18nRptImport.To_1_, row("Status"), entity)
            Case Else
              'expand the multiple errors for this quote. expansion is seperated by the pipe character
              .Item("Comments") = Replace(data(6, count), "|||", vbCrLf)
          End Select
        End With
        ' Rows are added only after the skip test above, so skipped pairs never reach the table.
        m_dataSet.Tables(DataSourceTableName).Rows.Add(row)
      Next
    Next

    Exit Sub
ErrorHandler:
    If (HuntERR31.ErrMustStop()) Then Stop : Resume
    ' The input grid is passed to the error handler so the failing data is reported with the
    ' error.
    HuntERR31.ErrorIn("ImportReportBuilder.GetReportData(data)", data)
  End Sub

#Region "IQuoteValidationReport Implementaton"
  Public Sub ShowReport(data As String(,), reportHeader As String) Implements EltaVex.QuickQuote.UIManager.IQuoteValidationReport.ShowReport
    On Error GoTo ErrorHandler

    ' The validation path always passes isImport False, so the title comes from reportHeader or
    ' falls back to the export wording.
    InitializeDataSource(data, False, reportHeader)
    PreviewReport()

    Exit Sub
ErrorHandler:
    If (HuntERR31.ErrMustStop()) Then Stop : Resume
    HuntERR31.ErrorIn("ImportReportBuilder.IQuoteValidationReport_ShowReport(data,reportHeader)", New Object() {data, reportHeader})
  End Sub

#End Region

  ''' <summary>
  ''' Only A4 selects the A4 layout; every other paper kind falls back to the letter layout.
  ''' </summary>
  Public Overrides Sub SetPaperSize(PK As Printing.PaperKind)
    If PK = Printing.PaperKind.A4 Then
      SetReportPath(ReportPathA4)
    Else
      SetReportPath(ReportPathLetter)
    End If
  End Sub

End Class
