' Shows the quote export error report. The constructor picks the layout for the configured paper
' size and fills all twenty label parameters once. ShowReport stores the error list, passes its
' supplier-mismatch errors and quote errors to two subreport builders, and opens the preview.
' SubDataSources hands the data sources of both subreports to the base class. ParamIndexes gives
' each label its slot in m_params.
Imports System.Drawing.Printing
Imports Microsoft.Reporting.WinForms

Public Class ExportReportBuilder
    Inherits ReportBuilder
    Implements UIManager.IQuoteExportErrorReport

#Region "Member Variables"

    ''' <summary>
    ''' Holds Nothing until ShowReport sets it, so InitializeDataSource depends on ShowReport
    ''' running first.
    ''' </summary>
    Private m_quoteErrors As IQuoteListErrors = Nothing
    Private m_dataSet As ReportsDataset = New ReportsDataset
    ''' <summary>
    ''' Each subreport builder fills its own data source, which SubDataSources returns.
    ''' </summary>
    Private m_overallErrorsSubReportBuilder As OverallErrorsSubReportBuilder = New OverallErrorsSubReportBuilder()
    Private m_quoteErrorsSubReportBuilder As QuoteErrorsSubReportBuilder = New QuoteErrorsSubReportBuilder()

#End Region

#Region "Constructor"

    Private Const ReportPathLetter As String = "rptExport.rdlc"
    Private Const ReportPathA4 As String = "rptExportA4.rdlc"
    Private Const DataSourceName As String = ""
    Private Const DataSourceTableName As String = ""

    ' Note: these enum must be in the same order as the report parameters
    ' They assume that the parameters are in the same order on the report inside this
    ' report builder (or the subreport builders) and the report itself.
    Private Enum ParamIndexes
        lblBuildVersion
        lblPageOf
        lblDateTime
        lblPage
        lblOverallTransferErrors
        lblCatalogName
        lblQuoteNo
        lblSupplier
        lblQuoteErrors
        lblCustomer
        lblProject
        lblReference
        lblQuoteErrors2
        lblLineNo
        lblLineError
        lblLine
        lblReportName
        lblSiteID
        lblAddress
        lblName
    End Enum
    ''' <summary>
    ''' The twenty ParamIndexes members map to slots 0 to 19, which matches the ReDim in the
    ''' constructor.
    ''' </summary>
    Private m_paramCount As Integer = 0
#End Region

#Region "Constructor"

    Public Sub New()
        On Error GoTo ErrorHandler
        ' Lets the report layout load images from outside the report definition.
        m_report.EnableExternalImages = True
        SetPaperSize(QQContainer.Settings.PaperSize)
        ReDim m_params(19)
        ' Parameters are built once here, so lblDateTime holds the time the builder was created,
        ' not the time the report is shown.
        SetupReportParameters()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ExportReportBuilder.New()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Public Methods"

    Public Sub InitializeDataSource()
        On Error GoTo ErrorHandler
        m_report.DisplayName = My.Resources.I18nRptExport.OverallTransferErrors
        ' Supplier-mismatch errors feed the overall errors subreport and quote errors feed the
        ' per-quote subreport.
        m_overallErrorsSubReportBuilder.InitializeDataSource(m_quoteErrors.MismatchedSuppliersErrors)
        m_quoteErrorsSubReportBuilder.InitializeDataSource(m_quoteErrors.QuoteErrors)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ExportReportBuilder.InitializeDataSource", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region "Private Methods"

Private Sub SetupReportParameters()

' Shows "v" followed by the application's assembly version.
m_params(ParamIndexes.lblBuildVersion) = New ReportParameter("lblBuildVersion", String.Format("v{0}", My.Application.Info.Version.ToString))
m_params(ParamIndexes.lblPageOf) = New ReportParameter("lblPageOf", My.Resources.I18nRptExport.PageOf)
' The "G" format gives the short date and long time in the current culture.
m_params(ParamIndexes.lblDateTime) = New ReportParameter("lblDateTime", Now.ToString("G"))
m_params(ParamIndexes.lblPage) = New ReportParameter("lblPage", My.Resources.I18nRptExport.Page)
m_params(ParamIndexes.lblOverallTransferErrors) = New ReportParameter("lblOverallTransferErrors", My.Resources.I18nRptExport.OverallTransferErrors)
m_params(ParamIndexes.lblCatalogName) = New ReportParameter("lblCatalogName", My.Resources.I18nRptExport.CatalogName)
m_params(ParamIndexes.lblQuoteNo) = New ReportParameter("lblQuoteNo", My.Resources.I18nRptExport.QuoteNumber)
m_params(ParamIndexes.lblSupplier) = New ReportParameter("lblSupplier", My.Resources.I18nRptExport.Supplier)
m_params(ParamIndexes.lblQuoteErrors) = New ReportParameter("lblQuoteErrors", My.Resources.I18nRptExport.QuoteErrors)
m_params(ParamIndexes.lblCustomer) = New ReportParameter("lblCustomer", My.Resources.I18nRptExport.Customer)
m_params(ParamIndexes.lblProject) = New ReportParameter("lblProject", My.Resources.I18nRptExport.Project)
m_params(ParamIndexes.lblReference) = New ReportParameter("lblReference", My.Resources.I18nRptExport.Reference)
m_params(ParamIndexes.lblQuoteErrors2) = New ReportParameter("lblQuoteErrors2", My.Resources.I18nRptExport.QuoteErrors)
m_params(ParamIndexes.lblLineNo) = New ReportParameter("lblLineNo", My.Resources.I18nRptExport.LineNumber)
m_params(ParamIndexes.lblLineError) = New ReportParameter("lblLineError", My.Resources.I18nRptExport.LineErrors)
m_params(ParamIndexes.lblLine) = New ReportParameter("lblLine", My.Resources.I18nRptExport.Line_0_)
m_params(ParamIndexes.lblReportName) = New ReportParameter("lblReportName", My.Resources.I18nRptExport.QuotesExportErrorReport)
' The site ID is inserted into a localized format string.
m_params(ParamIndexes.lblSiteID) = New ReportParameter("lblSiteID", String.Format(My.Resources.I18nRptExport.SiteID_0_, QQContainer.Settings.SiteID))
' Created with an empty value, which is overwritten below only when an address is configured.
m_params(ParamIndexes.lblAddress) = New ReportParameter("lblAddress", String.Empty)
'set parameter values
If (QQContainer.Settings.Address IsNot Nothing) Then
m_params(ParamIndexes.lblAddress).Values(0) = QQContainer.Settings.Address
End If
' Produces "City, State" from the customer settings.
m_params(ParamIndexes.lblName) = New ReportParameter("lblName", String.Format("{0}, {1}", QQContainer.Settings.CustCity, QQContainer.Settings.CustState))

End Sub

#End Region

#Region "IQuoteExportReport Members"

    ''' <summary>
    ''' Sets the error list, builds the subreport data sources from it and then previews. This order
    ''' matters, because InitializeDataSource reads m_quoteErrors.
    ''' </summary>
    Public Sub ShowReport(ByVal errors As IQuoteListErrors) Implements UIManager.IQuoteExportErrorReport.ShowReport
        On Error GoTo ErrorHandler
        m_quoteErrors = errors
        Call InitializeDataSource()
        PreviewReport()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ExportReportBuilder.ShowReport(errors)", errors, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


#End Region

    Public Overrides Sub SetPaperSize(PK As PaperKind)
        If (PK = PaperKind.A4) Then
            Call SetReportPath(ReportPathA4)
        Else
            Call SetReportPath(ReportPathLetter)
        End If
    End Sub

    Public Overrides ReadOnly Property SubDataSources As ReportDataSource()
        Get
            ' Returns the overall errors source first and the quote errors source second.
            Return {m_overallErrorsSubReportBuilder.DataSource, m_quoteErrorsSubReportBuilder.DataSource}
        End Get
    End Property

    ' the layout binder caches the column info
    ' it should no longer be used
    Private NotInheritable Class ItemData
        ' note the implicit ordering must match the report
        Public lblBuildVersion As String = String.Empty
        Public lblPageOf As String = String.Empty
        Public lblDateTime As String = String.Empty
        Public lblPage As String = String.Empty
        Public lblOverallTransferErrors As String = String.Empty
        Public lblCatalogName As String = String.Empty
        Public lblQuoteNo As String = String.Empty
        Public lblSupplier As String = String.Empty
        Public lblQuoteErrors As String = String.Empty
        Public lblCustomer As String = String.Empty
        Public lblProject As String = String.Empty
        Public lblReference As String = String.Empty
        Public lblQuoteErrors2 As String = String.Empty
        Public lblLineNo As String = String.Empty
        Public lblLineError As String = String.Empty
        Public lblLine As String = String.Empty
        Public lblReportName As String = String.Empty
        Public lblSiteID As String = String.Empty
        Public lblAddress As String = String.Empty
        Public lblName As String = String.Empty

    End Class
End Class
