Imports System.Drawing.Printing
Imports System.IO
Imports Microsoft.Reporting.WinForms

''' <summary>
''' Base of the report builders: a builder fills its local report's layout path, parameters and
''' main data source (and, for a report with sub-reports, SubDataSources); the report is then
''' shown in FReportViewerSRS, printed, or rendered to a PDF file.
''' </summary>
Public MustInherit Class ReportBuilder

    Protected m_report As New LocalReport
    Protected m_params() As ReportParameter
    Protected m_dataSource As New ReportDataSource
    Protected m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Public ReadOnly Property Report() As LocalReport
        Get
            Return m_report
        End Get
    End Property

    Public ReadOnly Property DataSource() As ReportDataSource
        Get
            Return m_dataSource
        End Get
    End Property

    Public ReadOnly Property ReportParameters() As ReportParameter()
        Get
            Return m_params
        End Get
    End Property

    ''' <summary>
    ''' The data sources of the sub-reports; Nothing for a report without sub-reports.
    ''' </summary>
    Public Overridable ReadOnly Property SubDataSources() As ReportDataSource()
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Selects the Letter or A4 layout.
    ''' </summary>
    Public MustOverride Sub SetPaperSize(ByVal PK As PaperKind)

    ''' <summary>
    ''' The layouts lie beside this assembly.
    ''' </summary>
    Protected Sub SetReportPath(ByVal reportFileName As String)
        m_report.ReportPath = Path.Combine(My.Application.Info.DirectoryPath, reportFileName)
    End Sub

    ''' <summary>
    ''' A data source of one empty row, for a layout data set that carries no data.
    ''' </summary>
    Protected Function CreateDummyDataSource(ByVal name As String) As ReportDataSource
        Dim table As New DataTable(name)
        table.Rows.Add(table.NewRow())
        Return New ReportDataSource(name, table)
    End Function

    Protected Shared Function ReplaceNothingWithEmpty(ByVal value As String) As String
        Return If(value, String.Empty)
    End Function

    Public Sub PreviewReport()
        On Error GoTo ErrorHandler

        Using viewer As New FReportViewerSRS(Me)
            viewer.ShowDialog()
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ReportBuilder.PreviewReport()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the report in the viewer and prints it through the print dialog.
    ''' </summary>
    Public Sub PrintReport(Optional ByVal printerSettings As PrinterSettings = Nothing)
        On Error GoTo ErrorHandler

        Using viewer As New FReportViewerSRS(Me)
            If printerSettings IsNot Nothing Then viewer.PrinterSettings = printerSettings
            AddHandler viewer.Shown, AddressOf PrintShownViewer
            viewer.ShowDialog()
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ReportBuilder.PrintReport(printerSettings)", printerSettings, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Renders the report to a PDF file at filePath.
    ''' </summary>
    Public Sub ExportToPdf(ByVal filePath As String)
        On Error GoTo ErrorHandler

        If m_params IsNot Nothing Then m_report.SetParameters(m_params)
        m_report.DataSources.Clear()
        m_report.DataSources.Add(m_dataSource)
        RemoveHandler m_report.SubreportProcessing, AddressOf SubreportProcessing
        AddHandler m_report.SubreportProcessing, AddressOf SubreportProcessing

        File.WriteAllBytes(filePath, m_report.Render("PDF"))

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ReportBuilder.ExportToPdf(filePath)", filePath, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub PrintShownViewer(ByVal sender As Object, ByVal e As EventArgs)
        Dim viewer As FReportViewerSRS = DirectCast(sender, FReportViewerSRS)
        viewer.uxReportViewer.PrintDialog()
        viewer.Close()
    End Sub

    Private Sub SubreportProcessing(ByVal sender As Object, ByVal e As SubreportProcessingEventArgs)
        If SubDataSources Is Nothing Then Return
        For Each d As ReportDataSource In SubDataSources
            If e.DataSourceNames.Contains(d.Name) Then e.DataSources.Add(d)
        Next
    End Sub

End Class
