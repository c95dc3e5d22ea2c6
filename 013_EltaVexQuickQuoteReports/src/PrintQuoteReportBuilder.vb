' Assembles the printed quote report from four child builders (line items, service case, warranty,
' protection), all created for the same paper kind. The constructor picks the main layout and
' builds the children. InitializeDataSource must then be called: it fills each child, merges their
' report parameters after three visibility flags, and points the main data source at the warranty
' table. SubDataSources hands the children's data sources, plus a dummy set, to the report so each
' sub report can bind to its table.
Imports System.Windows.Forms
Imports Microsoft.Reporting.WinForms
Imports System.Drawing.Printing
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31

Public Class PrintQuoteReportBuilder
    Inherits ReportBuilder

    Const DataSourceName = "ReportsDataset_tblWarranty"
    Const DataSourceTableName = "tblWarranty"

    Dim m_lineItemsReportBuilder As LineItemsReportBuilder
    Dim m_serviceCaseReportBuilder As ServiceCaseReportBuilder
    Dim m_warrantyReportBuilder As WarrantyReportBuilder
    Dim m_protectionReportBuilder As ProtectionReportBuilder

    ''' <summary>
    ''' Returns only the line items builder's errors; the other children's errors are not part of
    ''' this list.
    ''' </summary>
    Public ReadOnly Property Errors() As List(Of String)
        Get
            Return m_lineItemsReportBuilder.Errors
        End Get
    End Property

    Sub New(ByVal progressBarParentForm As Form, quote As IQuote, detailsToPrint As List(Of IDetail), pictureScaleMeasurementType As PictureScaleMeasurementTypes, pictureScale As PictureScaleTypes, pricesToPrint As PriceDisplayTypes, printMullSubLines As Boolean, printMullSubPictures As Boolean, printMullSubPrices As Boolean, printAnyPictures As Boolean,
                  printLineItemPrices As Boolean, printAsSummary As Boolean, _
                  printComponents As Boolean, suppressSizeInfo As Boolean, condenseSublineDescription As Boolean, printPerformanceData As Boolean, printBuilderAgreement As Boolean, paperKind As PaperKind, showTaxes As Boolean, pictureLocation As PictureLocationTypes)
        MyBase.New()

        m_report.EnableExternalImages = True

        'First set the paper size so the proper report gets loaded.
        SetPaperSize(paperKind)

        'Create child report builders for the sub reports
        m_serviceCaseReportBuilder = New ServiceCaseReportBuilder(paperKind)
        ' Every child gets the same paper kind, so the letter or A4 sub report layouts match the
        ' main layout chosen just above.
        m_warrantyReportBuilder = New WarrantyReportBuilder(paperKind)
        m_protectionReportBuilder = New ProtectionReportBuilder(paperKind)

        'Initialize the parent/child report builders
        m_lineItemsReportBuilder = New LineItemsReportBuilder(progressBarParentForm, quote, detailsToPrint, pictureScaleMeasurementType, pictureScale, pricesToPrint, printMullSubLines, printMullSubPictures, printMullSubPrices, printAnyPictures, printLineItemPrices,
                                                              printAsSummary, _
                                                              printComponents, suppressSizeInfo, condenseSublineDescription, printPerformanceData, printBuilderAgreement, paperKind, showTaxes, pictureLocation)
    End Sub


    Public Sub InitializeDataSource(ByVal quote As IQuote, ByVal progressForm As IProgressIndicator, ByVal eltaVexLogo As Drawing.Image, ByVal eltaVexPerfectFitLogo As Drawing.Image, prefixes As List(Of String), protoprefixes As List(Of String),
                                    ByVal eltavexEnergyStarLogo As Drawing.Image)
        On Error GoTo errHandler

        'Initialize the data sources for the child reports first
        m_lineItemsReportBuilder.InitializeDataSource(quote, progressForm, eltaVexLogo, eltaVexPerfectFitLogo, eltavexEnergyStarLogo)
        m_serviceCaseReportBuilder.InitializeDataSource(quote, eltaVexLogo)
        m_warrantyReportBuilder.InitializeDataSource(prefixes)
        m_protectionReportBuilder.InitializeDataSource(protoprefixes)

        'Initialize the report parameters
        ReDim m_params(122)
        ' m_params has room for 123 entries, and AddReportParameters writes each new distinct name
        ' at m_paramCount. Resetting the count lets a second call rebuild the list from scratch
        ' instead of appending to the first one.
        m_paramCount = 0

        'Add some additional report parameters that control report behavior
        Dim additionalParameters As New List(Of ReportParameter)
        ' Each flag is sent as Boolean.ToString, so the report receives "True" or "False". AndAlso
        ' keeps ServiceCase from being read when the quote is not a service case, and the prefix
        ' checks turn a Nothing list into "False".
        additionalParameters.Add(New ReportParameter("ShowServiceCaseSubReport", (quote.IsServiceCase AndAlso quote.ServiceCase.ProductIncidents.Count > 0).ToString))
        additionalParameters.Add(New ReportParameter("ShowWarrantySubReport", (prefixes IsNot Nothing AndAlso prefixes.Count > 0).ToString))
        additionalParameters.Add(New ReportParameter("ShowProtectSubReport", (protoprefixes IsNot Nothing AndAlso protoprefixes.Count > 0).ToString))
        ' These flags go in before any child parameters. AddReportParameters keeps the first value
        ' seen for a name, so a child parameter with one of these names is dropped.
        AddReportParameters(additionalParameters.ToArray)
        AddReportParameters(m_lineItemsReportBuilder.ReportParameters)
        AddReportParameters(m_serviceCaseReportBuilder.ReportParameters)
        AddReportParameters(m_warrantyReportBuilder.ReportParameters)
        AddReportParameters(m_protectionReportBuilder.ReportParameters)


        'set datasource properties
        m_dataSource.Name = DataSourceName
        ' The main report binds to the same warranty table the warranty child exposes, so the
        ' warranty child must be initialized before this line.
        m_dataSource.Value = m_warrantyReportBuilder.DataSource.Value
        Return
errHandler:
        ' When ErrMustStop returns True, Resume runs the failed statement again; otherwise the
        ' error and the listed arguments go to ErrorIn.
        If ErrMustStop() Then Resume
        ErrorIn("PrintQuoteReportBuilder.InitializeDataSource(quote,progressForm,eltaVexLogo,eltaVexPerfectFitLogo,prefixes)", New Object() {quote, progressForm, eltaVexLogo, eltaVexPerfectFitLogo, prefixes}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Overrides ReadOnly Property SubDataSources() As ReportDataSource()
        Get
            ' The report receives the data sources in this order, and the dummy set is always
            ' last.
            Return {m_lineItemsReportBuilder.DataSource, _
                    m_serviceCaseReportBuilder.DataSource, _
                    m_warrantyReportBuilder.DataSource, _
                    m_protectionReportBuilder.DataSource, _
                    CreateDummyDataSource("DummyDataSet")}
        End Get
    End Property

    ''' <summary>
    ''' Number of filled slots in m_params; only entries 0 to m_paramCount - 1 hold parameters.
    ''' </summary>
    Dim m_paramCount As Integer = 0
    ''' <summary>
    ''' Appends each parameter whose name is not yet present and keeps the first one seen. For
    ''' example, adding A and B and then B and C leaves A, B, C, and the second B is ignored. Each
    ''' check scans every entry stored so far.
    ''' </summary>
    Public Sub AddReportParameters(ByVal params() As ReportParameter)
        Dim exists As Boolean = False
        For Each rp As ReportParameter In params
            exists = False
            If m_paramCount <> 0 Then
                For i As Integer = 0 To m_paramCount - 1
                    If m_params(i).Name = rp.Name Then exists = True
                Next
            End If

            If Not exists Then
                m_params(m_paramCount) = rp
                m_paramCount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Chooses the main layout file from paper kind and UI culture. A4 gets the A4 file and every
    ''' other paper kind gets the letter file. Each has a French Canadian variant, used when the UI
    ''' culture name equals that culture's name. The constructor calls this before any child exists.
    ''' </summary>
    Public Overrides Sub SetPaperSize(ByVal PK As PaperKind)
        Dim reportPath As String = String.Empty
        Select Case PK
            Case PaperKind.A4
                reportPath = "rptPrintQuoteA4.rdlc"
                If String.Equals(MyQuickQuoteContainerProperty.QQContainer.Settings.UICultureName, ConversionFunctions.FrenchCanadianCultureInfo.ToString) = True Then
                    reportPath = "rptPrintQuote_frcaA4.rdlc"
                End If
            Case Else
                reportPath = "rptPrintQuote.rdlc"
                If String.Equals(MyQuickQuoteContainerProperty.QQContainer.Settings.UICultureName, ConversionFunctions.FrenchCanadianCultureInfo.ToString) = True Then
                    reportPath = "rptPrintQuote_frca.rdlc"
                End If
        End Select
        SetReportPath(reportPath)
    End Sub
End Class
