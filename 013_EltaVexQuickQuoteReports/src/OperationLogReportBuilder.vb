' Builds the operation log report from a list of IOperationLog entries. InitializeDataSource
' clears tblOperationLog and adds one row per log, with that log's detail descriptions joined into
' a single cell. It then creates six translated column-label parameters and attaches the table as
' the data source. As in the other builders, the paper size from settings picks the Letter or A4
' definition when the builder is constructed.
Imports System.Drawing.Printing
Imports EltaVex.CustomExtensions
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31
Imports Microsoft.Reporting.WinForms
Imports System.Text

Public Class OperationLogReportBuilder : Inherits ReportBuilder

    Private Const ReportPathLetter As String = "rptOperationLog.rdlc"
    Private Const ReportPathA4 As String = "rptOperationLogA4.rdlc"
    Private Const DataSourceName As String = "ReportsDataset_tblOperationLog"
    Private Const DataSourceTableName As String = "tblOperationLog"

#Region " Member variables "

    Private m_dataSet As ReportsDataset

#End Region


#Region " Initialization "

    Public Sub New()

        On Error GoTo ERROR_HANDLER

        m_dataSet = New ReportsDataset()
        SetPaperSize(MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize)

        ' Six slots, indexes 0 to 5, all filled by SetupReportParameters.
        m_params = New Microsoft.Reporting.WinForms.ReportParameter(5) {}

        Exit Sub

ERROR_HANDLER:

        If ErrMustStop() Then Resume

        ErrorIn("OperationLogReportBuilder.New()")

    End Sub

#End Region

#Region " PopulateDataSource() "

    Public Sub InitializeDataSource(irLogs As List(Of IOperationLog))

        On Error GoTo ERROR_HANDLER

        m_report.DisplayName = My.Resources.I18nRptOperationLog.OperationsLog

        m_dataSet.Tables(DataSourceTableName).Clear()

        ' FetchData has no handler of its own, so an error raised inside it is handled by this
        ' routine's handler. Running it before SetupReportParameters is harmless because the
        ' labels read only resources.
        FetchData(irLogs)

        SetupReportParameters()

        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

        Exit Sub

ERROR_HANDLER:

        If ErrMustStop() Then Resume
        ErrorIn("OperationLogReportBuilder.InitializeDataSource()")

    End Sub

    ''' <summary>
    ''' Each log becomes one row. Its details' Description values are each followed by vbCrLf, so
    ''' "A" and "B" give "A" CRLF "B" CRLF with a trailing line break, and a log with no details
    ''' gets an empty cell. The success flag becomes the translated Yes or No.
    ''' </summary>
    Private Sub FetchData(irLogs As List(Of IOperationLog))

        Dim opSuccessStr As String = String.Empty
        Dim opDetails As String = String.Empty

        Dim detailString As String = String.Empty

        Dim detailAllString As StringBuilder

        For Each log In irLogs

            detailAllString = New StringBuilder

            For Each detail In log.Details
                detailAllString.Append(detail.Description).Append(vbCrLf)

            Next

            opDetails = detailAllString.ToString
            detailAllString = Nothing

            opSuccessStr = My.Resources.I18nRptOperationLog.No
            If log.OpSuccessful Then
                opSuccessStr = My.Resources.I18nRptOperationLog.Yes
            End If

            detailString = String.Empty
            If Not String.IsNullOrEmpty(opDetails) Then
                detailString = opDetails
            End If

            Dim rowStr() As String
            ' Rows.Add with an array fills columns by position, so this order of quote number,
            ' date, operation, salesman, success and details must match the column order of
            ' tblOperationLog.
            rowStr = {log.QuoteNumber.ToString, log.LogDate.ToString, log.OpTypeFull.ToString, log.Salesman.ToString,
                                    opSuccessStr, detailString}

            m_dataSet.Tables(DataSourceTableName).Rows.Add(rowStr)


        Next

    End Sub

#End Region

#Region " SetupReportParameters "

    ''' <summary>
    ''' Names must match the report's parameters, and each index stays within the six slots
    ''' allocated in New.
    ''' </summary>
    Private Sub SetupReportParameters()

        m_params(0) = New Microsoft.Reporting.WinForms.ReportParameter("lblItemNumber", My.Resources.I18nRptOperationLog.LineNumber)
        m_params(1) = New Microsoft.Reporting.WinForms.ReportParameter("lblHeader", My.Resources.I18nRptOperationLog.OperationsLog)
        m_params(2) = New Microsoft.Reporting.WinForms.ReportParameter("lblDate", My.Resources.I18nRptOperationLog.OperationDate)
        m_params(3) = New Microsoft.Reporting.WinForms.ReportParameter("lblOperation", My.Resources.I18nRptOperationLog.Operation)
        m_params(4) = New Microsoft.Reporting.WinForms.ReportParameter("lblSalesRep", My.Resources.I18nRptOperationLog.SalesRep)
        m_params(5) = New Microsoft.Reporting.WinForms.ReportParameter("lblSuccessful", My.Resources.I18nRptOperationLog.Successful)
    End Sub

#End Region

    ''' <summary>
    ''' Only PaperKind.A4 selects the A4 definition; any other paper kind uses the Letter layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(PK As System.Drawing.Printing.PaperKind)

        If PK = PaperKind.A4 Then
            SetReportPath(ReportPathA4)
        Else
            SetReportPath(ReportPathLetter)
        End If

    End Sub

End Class
