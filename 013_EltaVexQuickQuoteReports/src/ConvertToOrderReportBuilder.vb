' Turns a list of comma-separated text records into the data table and parameters for a
' quote-to-order conversion report. The constructor picks the report layout from the configured
' paper size. InitializeDataSource clears the table, then builds all fifteen parameters, then
' fills rows through FetchData, then binds the table to m_dataSource under the data source name.
' Parameters must exist before FetchData runs, because FetchData writes the header values into
' three of them, taken from the first record.
Imports EltaVex.CustomExtensions
Imports NLog

Public Class ConvertToOrderReportBuilder
  Inherits ReportBuilder

  ''' <summary>
  ''' Two layouts of one report: SetPaperSize chooses the A4 file for PaperKind.A4 and the letter
  ''' file for any other size.
  ''' </summary>
  Private Const ReportPathLetter As String = "rptConvertToOrder.rdlc"
  Private Const ReportPathA4 As String = "rptConvertToOrderA4.rdlc"
  Private Const DataSourceName As String = "ReportsDataset_tblConvertToOrder"
  Private Const DataSourceTableName As String = "tblConvertToOrder"
  Private m_dataSet As ReportsDataset
  Private m_quoteReportData As List(Of String)

  ''' <summary>
  ''' Each value is both an index into m_params and, through ToString, that parameter's name. The
  ''' values are numbered 0 to 14.
  ''' </summary>
  Private Enum ParamIndexes
    lblPageHeader
    lblQuoteNo
    lblOrderNo
    lblStatus
    Status
    QuoteNo
    OrderNo
    lblLineNo
    lblAttribute
    lblValueOnQuote
    lblValueOnOrder
    lblNotes
    lblBuildVersion
    lblDateTime
    lblOf
  End Enum

  Sub New()
    MyBase.New()
    On Error GoTo ErrorHandler
    m_dataSet = New ReportsDataset

    SetPaperSize(MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize)

    ' The upper bound of 14 gives 15 slots, one for each ParamIndexes value.
    ReDim m_params(14)
    Exit Sub
ErrorHandler:
    ' When ErrMustStop returns True, Resume re-runs the statement that failed. Otherwise the error
    ' goes to ErrorIn, tagged with the method name.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("ConvertToOrderReportBuilder.New()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Each call replaces the earlier contents, so the builder can be reused for another set of
  ''' records.
  ''' </summary>
  Sub InitializeDataSource(reportData As List(Of String))
    On Error GoTo ErrorHandler
    ' Without this clear, rows from an earlier call would stay in the table alongside the new
    ' ones.
    m_dataSet.Tables(DataSourceTableName).Clear()

    m_quoteReportData = reportData
    SetupReportParameters()

    FetchData()

    m_dataSource.Name = DataSourceName
    m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

    Exit Sub
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("ConvertToOrderReportBuilder.InitializeDataSource()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Fills every slot of m_params. The page header joins the company short name, the product name
  ''' and a localized title; the build version and the long date are set when this runs.
  ''' </summary>
  Private Sub SetupReportParameters()
    Dim config As Interfaces.IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
    m_params(ParamIndexes.lblPageHeader) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblPageHeader.ToString, String.Format("{0} {1} - {2}", config.CompanyShortName, config.ProductName, My.Resources.I18nRptConvertToOrder.ConvertToOrderReport))
    config = Nothing
    m_params(ParamIndexes.lblQuoteNo) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblQuoteNo.ToString, String.Format("Quote #:"))
    m_params(ParamIndexes.lblOrderNo) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblOrderNo.ToString, String.Format("Order #:"))
    m_params(ParamIndexes.lblStatus) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblStatus.ToString, String.Format("Status:"))
    ' Placeholders holding one empty value, which FetchData overwrites through Values(0) when at
    ' least one record exists. An empty list leaves these empty.
    m_params(ParamIndexes.Status) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.Status.ToString, String.Format(String.Empty))
    m_params(ParamIndexes.QuoteNo) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.QuoteNo.ToString, String.Format(String.Empty))
    m_params(ParamIndexes.OrderNo) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.OrderNo.ToString, String.Format(String.Empty))
    m_params(ParamIndexes.lblLineNo) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblLineNo.ToString, "Line #")
    m_params(ParamIndexes.lblAttribute) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblAttribute.ToString, "Attribute")
    m_params(ParamIndexes.lblValueOnQuote) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblValueOnQuote.ToString, "Value On Quote")
    m_params(ParamIndexes.lblValueOnOrder) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblValueOnOrder.ToString, "Value On Order")
    m_params(ParamIndexes.lblNotes) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblNotes.ToString, "Notes")
    m_params(ParamIndexes.lblBuildVersion) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblBuildVersion.ToString, String.Format(My.Resources.I18nRptConvertToOrder.Version_0_, My.Application.Info.Version.ToString))
    m_params(ParamIndexes.lblDateTime) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblDateTime.ToString, Now.ToLongDateString())
    m_params(ParamIndexes.lblOf) = New Microsoft.Reporting.WinForms.ReportParameter(ParamIndexes.lblOf.ToString, String.Format(" of "))
  End Sub


  ''' <summary>
  ''' Adds one row for each record, in list order.
  ''' </summary>
  Private Sub FetchData()
    On Error GoTo ErrorHandler
    Dim reportItems As String()
    Dim dsRow As DataRow

    For i As Integer = 0 To m_quoteReportData.Count - 1
      dsRow = m_dataSet.Tables(DataSourceTableName).NewRow()

      ' Split does no quoting, so a field containing a comma shifts every later column. A record
      ' needs at least nine fields, or the index raises an error. For example,
      ' "Q1,O7,PO3,Open,2,Color,Red,Blue,changed" gives QuoteNo Q1, OrderNo O7, PO PO3, Status
      ' Open, LineNo 2, Attribute Color, ValueOnQuote Red, ValueOnOrder Blue and Notes changed.
      reportItems = Split(m_quoteReportData.Item(i), ",")

      ' Only the first record sets the header parameters; later records can differ without
      ' changing them.
      If i = 0 Then
        m_params(ParamIndexes.Status).Values(0) = reportItems(3)
        m_params(ParamIndexes.QuoteNo).Values(0) = reportItems(0)
        m_params(ParamIndexes.OrderNo).Values(0) = reportItems(1)
      End If

      dsRow.Item("QuoteNo") = reportItems(0)
      dsRow.Item("OrderNo") = reportItems(1)
      dsRow.Item("PO") = reportItems(2)
      dsRow.Item("Status") = reportItems(3)
      dsRow.Item("LineNo") = reportItems(4)
      dsRow.Item("Attribute") = reportItems(5)
      dsRow.Item("ValueOnQuote") = reportItems(6)
      dsRow.Item("ValueOnOrder") = reportItems(7)
      dsRow.Item("Notes") = reportItems(8)

      m_dataSet.Tables(DataSourceTableName).Rows.Add(dsRow)
    Next
    Exit Sub
ErrorHandler:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("ConvertToOrderReportBuilder.FetchData()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Overrides the base method and is also called by the constructor, so a paper size set later
  ''' replaces the layout chosen at construction.
  ''' </summary>
  Public Overrides Sub SetPaperSize(PK As System.Drawing.Printing.PaperKind)
    If PK = Printing.PaperKind.A4 Then
      SetReportPath(ReportPathA4)
    Else
      SetReportPath(ReportPathLetter)
    End If
  End Sub
End Class
