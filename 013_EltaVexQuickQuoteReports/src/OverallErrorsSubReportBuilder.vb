' Builds the overall transfer errors subreport, turning each mismatched-suppliers error into one
' table row per quote number and supplier pair and setting four caption parameters from resources.
' The constructor picks the Letter or A4 layout from the paper-size setting. A caller then runs
' InitializeDataSource, which sets the display name, clears the table, fills parameters and rows,
' and binds the table to the data source.
Imports EltaVex.QuickQuote.Reports.My.Resources
Imports Microsoft.Reporting.WinForms
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Public Class OverallErrorsSubReportBuilder
    Inherits ReportBuilder
    'The path to the report (.rdlc) file.
    Private Const ReportPathLetter As String = "rptOverallErrorsSubReport.rdlc"
    Private Const ReportPathA4 As String = "rptOverallErrorsSubReportA4.rdlc"
    'The name of the ReportDataSource - This must be identical to the name of the DataSet in the .rdlc file!
    Friend Const DataSourceName As String = "ReportsDataset_tblOverallErrorsSubReport"
    'The name of the DataTable to which the data source's value will be set. This name is arbitrary.
    Friend Const DataSourceTableName As String = "tblOverallErrorsSubReport"

    ''' <summary>
    ''' Created at declaration, so the table exists before the constructor body runs and is reused
    ''' across InitializeDataSource calls.
    ''' </summary>
    Private m_dataSet As ReportsDataset = New ReportsDataset

    Public Sub New()
        On Error GoTo errHandler

        SetPaperSize(MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize)

        ' Upper bound lblQuoteNo, which is 3, gives four slots, one per ParamIndexes member.
        ReDim m_params(ParamIndexes.lblQuoteNo)
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("OverallErrorsSubReportBuilder.New", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Public Sub InitializeDataSource(errors As List(Of IMismatchedSuppliersError))
        On Error GoTo errHandler

        m_report.DisplayName = I18nRptExport.OverallTransferErrors

        ' Clearing keeps rows from a previous call out of this report.
        m_dataSet.Tables(DataSourceTableName).Clear()

        SetupReportParameters()
        FetchData(errors)

        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("OverallErrorsSubReportBuilder.InitializeDataSource(errors)", errors, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Private Sub SetupReportParameters()
        ' The report sees the parameter name lblOverallTransferErrors, not the enum member name.
        m_params(ParamIndexes.lblHeader) = New ReportParameter("lblOverallTransferErrors", I18nRptExport.OverallTransferErrors)
        m_params(ParamIndexes.lblCatalogName) = New ReportParameter("lblCatalogName", I18nRptExport.CatalogName)
        m_params(ParamIndexes.lblSupplier) = New ReportParameter("lblSupplier", I18nRptExport.Supplier)
        m_params(ParamIndexes.lblQuoteNo) = New ReportParameter("lblQuoteNo", I18nRptExport.QuoteNumber)
    End Sub
    Private Sub FetchData(ByVal errors As List(Of IMismatchedSuppliersError))
        On Error GoTo errHandler
        ' Catalog name and message repeat on every row of an error, and an error whose
        ' QuoteNumbersAndSuppliers is empty adds no rows. For example, one error covering two
        ' quotes yields two rows.
        For Each er In errors
            For Each kvp In er.QuoteNumbersAndSuppliers
                Dim dr As DataRow = m_dataSet.Tables(DataSourceTableName).NewRow
                dr("CatalogName") = er.Catalog.CatalogConfig.CatalogName
                dr("Message") = er.Message
                dr("QuoteNumber") = kvp.Key
                dr("Supplier") = kvp.Value
                m_dataSet.Tables(DataSourceTableName).Rows.Add(dr)
            Next
        Next

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("OverallErrorsSubReportBuilder.FetchData(errors)", errors, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#Region "Parameters"
    Private Enum ParamIndexes
#Region "Label Params"
        lblHeader
        lblCatalogName
        lblSupplier
        lblQuoteNo
#End Region
    End Enum
#End Region

    ''' <summary>
    ''' A4 selects the A4 layout; every other paper kind uses the Letter layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(PK As Printing.PaperKind)
        If PK = Printing.PaperKind.A4 Then
            SetReportPath(ReportPathA4)
        Else
            SetReportPath(ReportPathLetter)
        End If
    End Sub
End Class
