#Region "Option Statements"

Option Explicit On

#End Region

#Region "Imports Statements"

Imports EltaVex.QuickQuote.UIManager
Imports Microsoft
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Text
Imports NLog

#End Region

''' <summary>
''' Form that shows a ReportBuilder's local report in print layout. It restores and saves its
''' own placement, and logs report failures at Trace level instead of raising them.
''' </summary>
Public Class FReportViewerSRS

#Region "Variable Declarations"
    Private m_reportBuilder As ReportBuilder
    Private m_subDataSources() As ReportDataSource
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger() 'For logging

#End Region

#Region "Constructor"

    ''' <summary>
    ''' creates a new instance of reportviewer
    ''' </summary>
    ''' <param name="rptBuilder"></param>
    ''' <remarks></remarks>
    Public Sub New(rptBuilder As ReportBuilder)

        ' This call is required by the designer.
        InitializeComponent()
        On Error GoTo ErrorHandler

        m_reportBuilder = rptBuilder
        ' Subreport support is wired only when the builder supplies at least one sub data
        ' source. Otherwise m_subDataSources stays Nothing and the handler is never attached.
        If rptBuilder.SubDataSources IsNot Nothing AndAlso rptBuilder.SubDataSources.Length > 0 Then
            m_subDataSources = rptBuilder.SubDataSources
            AddHandler Me.uxReportViewer.LocalReport.SubreportProcessing, AddressOf SubreportProcessingEventHandler 'this is to handle subreports for this Report
        End If
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Stop breaks into the debugger and Resume re-runs the
        ' statement that failed. Otherwise the error goes to ErrorIn with this method's name.
        If (HuntERR31.ErrMustStop()) Then Stop : Resume
        HuntERR31.ErrorIn("FReportViewerSRS.New(rptBuilder)")
    End Sub

    ''' <summary>
    ''' creates a new instance of reportviewer
    ''' </summary>
    ''' <param name="rptBuilder">ReportBuilder Object.  See InventoryRptBuilder for example</param>
    ''' <param name="dataSources">are value objects that represent sub-report Data Sources. See Controls/FSpecSettings populateReport for example</param>
    ''' <remarks></remarks>
    Public Sub New(rptBuilder As ReportBuilder, dataSources() As ReportDataSource)

        ' This call is required by the designer.
        InitializeComponent()
        On Error GoTo ErrorHandler

        m_reportBuilder = rptBuilder
        ' The handler is attached unconditionally here, so dataSources must hold every source
        ' the subreports name. A Nothing array fails in the handler as soon as a subreport is
        ' processed.
        m_subDataSources = dataSources
        AddHandler Me.uxReportViewer.LocalReport.SubreportProcessing, AddressOf SubreportProcessingEventHandler 'this is to handle subreports for this Report
        Exit Sub

ErrorHandler:
        If (HuntERR31.ErrMustStop()) Then Stop : Resume
        HuntERR31.ErrorIn("FReportViewerSRS.New(rptBuilder,datasources())")
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Retrieves persisted size and position information and puts it in Me.
    ''' </summary>
    ''' <remarks>
    ''' NOTE: All Forms are opened (shown) passing in MainFormObj because
    ''' That is how the NavManager.OpenForm opens everything.
    ''' </remarks>
    Private Sub RestoreFormUISettings()
        On Error GoTo ErrorHandler

        ' If Me was opened by any form that is maximized, then
        ' Me should also be maximized.
        If Me.Owner IsNot Nothing AndAlso _
           Me.Owner.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Else
            ' Restore the form to last spot via UIManagers method
            EltaVex.QuickQuote.UIManager.FormFunctions.RestoreFormPlacement(Me)
        End If
        Exit Sub

ErrorHandler:
        If (HuntERR31.ErrMustStop()) Then Stop : Resume
        HuntERR31.ErrorIn("FReportViewerSRS.RestoreFormUISettings")
    End Sub

    ''' <summary>
    ''' Persists the window state for the next time it is opened.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveFormUISettings()
        On Error GoTo ErrorHandler

        ' Save the form location, size and state. See UIManager
        EltaVex.QuickQuote.UIManager.FormFunctions.SaveFormPlacement(Me)

        Exit Sub

ErrorHandler:
        If (HuntERR31.ErrMustStop()) Then Stop : Resume
        HuntERR31.ErrorIn("FReportViewerSRS.SaveFormUISettings")
    End Sub

#End Region

#Region "Base UI Form Stuff"
    Private Sub FReportViewerSRS_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo ErrorHandler
        ' Saving on close is what RestoreFormUISettings reads back the next time the form
        ' loads.
        SaveFormUISettings()
        Exit Sub

ErrorHandler:
        If (HuntERR31.ErrMustStop()) Then Stop : Resume
        HuntERR31.ErrorIn("FReportViewerSRS.FReportViewerSRS_FormClosing")
    End Sub

    Private Sub FReportViewerSRS_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        On Error GoTo ErrorHandler
        If AscW(e.KeyChar) = Keys.Escape Then
            Me.Close()
        End If

        Exit Sub

ErrorHandler:
        If (HuntERR31.ErrMustStop()) Then Stop : Resume
        HuntERR31.ErrorIn("FReportViewerSRS.FReportViewerSRS_KeyPress")
    End Sub

#End Region

    Private Sub FReportViewerSRS_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The title becomes "DisplayName - CompanyLongName", or just the company name when
            ' DisplayName is empty.
            If Not String.IsNullOrEmpty(m_reportBuilder.Report.DisplayName) Then Me.Text = String.Format("{0} - ", m_reportBuilder.Report.DisplayName)
            Me.Text += MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyLongName

            EltaVex.QuickQuote.UIManager.FormFunctions.LoadStandardIcon(Me)

            ' Placement is restored in Load rather than the constructor because Owner is only
            ' known once the form is being shown.
            RestoreFormUISettings()

            ' When the report file is missing, nothing is loaded or logged and the viewer
            ' stays blank.
            If File.Exists(m_reportBuilder.Report.ReportPath) Then

                ' Subreport failures are shown with their details inside the report instead of
                ' a generic message.
                Me.uxReportViewer.LocalReport.ShowDetailedSubreportMessages = True
                Me.uxReportViewer.LocalReport.ReportPath = m_reportBuilder.Report.ReportPath
                Me.uxReportViewer.LocalReport.EnableExternalImages = m_reportBuilder.Report.EnableExternalImages

                ' Parameters are set after ReportPath because LocalReport checks them against
                ' the loaded report definition.
                If Not IsNothing(m_reportBuilder.ReportParameters) Then
                    Me.uxReportViewer.LocalReport.SetParameters(m_reportBuilder.ReportParameters)
                End If

                ' Load runs once per form instance, so the main source is added only once.
                Me.uxReportViewer.LocalReport.DataSources.Add(m_reportBuilder.DataSource)

                Me.uxReportViewer.SetDisplayMode(DisplayMode.PrintLayout)
                Me.uxReportViewer.RefreshReport()

            End If
        Catch rvEx As ReportViewerException
            Dim d As New StringBuilder

            d.AppendFormat("m_reportBuilder.Report.DisplayName: {0}", m_reportBuilder.Report.DisplayName)
            d.AppendLine()
            d.AppendFormat("m_reportBuilder.Report.ReportPath: {0}", m_reportBuilder.Report.ReportPath)
            d.AppendLine()
            d.AppendFormat("ReportPath Exists: {0}", File.Exists(m_reportBuilder.Report.ReportPath).ToString())
            d.AppendLine()
            d.AppendFormat("ReportViewerException.Message: {0}", rvEx.Message)
            d.AppendLine()
            d.AppendFormat("ReportViewerException.StackTrace: {0}", rvEx.StackTrace)
            d.AppendLine()
            If rvEx.InnerException IsNot Nothing Then
                d.AppendFormat("ReportViewerException.InnerException.Message : {0}", rvEx.InnerException.Message)
                d.AppendLine()
                d.AppendFormat("ReportViewerException.InnerException.StackTrace: {0}", rvEx.InnerException.StackTrace)
                d.AppendLine()
            End If

            ' All failures go to Trace, so they are seen only when the NLog configuration
            ' enables that level. The form still opens either way.
            m_logger.Trace(d.ToString)
        Catch ex As Exception
            m_logger.Trace(ex.Message)
            m_logger.Trace(ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Handles subreports for the Report. Sets the report datasources for the subreports.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub SubreportProcessingEventHandler(ByVal sender As Object, ByVal e As Microsoft.Reporting.WinForms.SubreportProcessingEventArgs)
        ' Each sub data source is added once for every requested name it matches, so two
        ' sources sharing a name are both added.
        For Each d As ReportDataSource In m_subDataSources
            For idx As Integer = 0 To e.DataSourceNames.Count - 1
                If e.DataSourceNames(idx) = d.Name Then
                    e.DataSources.Add(d)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Gets or sets the PrinterSettings used by the ReportViewer.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PrinterSettings() As System.Drawing.Printing.PrinterSettings
        Get
            Return Me.uxReportViewer.PrinterSettings
        End Get
        Set(ByVal value As System.Drawing.Printing.PrinterSettings)
            Me.uxReportViewer.PrinterSettings = value
        End Set
    End Property

    ''' <summary>
    ''' Handled is left unset, so the viewer still shows its own error message after this logs
    ''' it.
    ''' </summary>
    Private Sub uxReportViewer_ReportError(ByVal sender As Object, ByVal e As ReportErrorEventArgs) Handles uxReportViewer.ReportError
        'NOTES: This event was created because the Pricing and Ordering print when the incorrect printer is set as default in the OS.
        Dim lbsErrorMessage As New System.Text.StringBuilder

        lbsErrorMessage.AppendFormat("ReportError Event Exception: {0}", e.Exception.Message)
        lbsErrorMessage.AppendLine()
        lbsErrorMessage.AppendFormat("ReportError Event Exception: {0}", e.Exception.StackTrace)

        m_logger.Trace(lbsErrorMessage.ToString)
    End Sub


End Class
