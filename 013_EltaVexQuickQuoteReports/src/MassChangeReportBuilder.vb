' Builds the mass-change report. A caller passes InitializeDataSource a quote, the per-line change
' rows, three preformatted price totals and a logo, and the builder turns them into report
' parameters plus rows of the tblMassChange table. Parameters live in a fixed array indexed by
' ParamIndexes: SetupReportParameters first creates each one with a default, ReportStart then
' overwrites values from the quote and settings, and FetchData copies the rows. The paper size
' read from settings in the constructor picks the Letter or A4 report definition. Routines with a
' handler either retry the failing statement or pass their own name to ErrorIn.
Imports System.Drawing.Printing
Imports EltaVex.CustomExtensions
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31
Imports Microsoft.Reporting.WinForms

''' <summary>
''' m_report, m_params and m_dataSource are inherited from ReportBuilder; this class fills them but
''' does not render anything itself.
''' </summary>
Public Class MassChangeReportBuilder : Inherits ReportBuilder

    ''' <summary>
    ''' Both layouts receive the same parameter array and data table, so each definition has to
    ''' declare the same parameter names and dataset.
    ''' </summary>
    Private Const ReportPathLetter As String = "rptMassChange.rdlc"
    Private Const ReportPathA4 As String = "rptMassChangeA4.rdlc"
    ''' <summary>
    ''' DataSourceName is the name given to the data source, which the report definition binds by
    ''' name; DataSourceTableName picks the table inside ReportsDataset that is cleared, filled and
    ''' handed over.
    ''' </summary>
    Private Const DataSourceName As String = "ReportsDataset_tblMassChange"
    Private Const DataSourceTableName As String = "tblMassChange"

    ''' <summary>
    ''' Each member's position is its slot in m_params, for example CompName is 0 and lblStatus is
    ''' 39. Adding a member means raising the array bound in New and creating the parameter in
    ''' SetupReportParameters. The string names given there must match the report's parameter names.
    ''' </summary>
    Private Enum ParamIndexes
        CompName
        CompAddress
        CompName2
        CompAddress2
        QuoteBy
        SoldToName
        SoldToAddress
        SoldToCityStZip
        SoldToPhone
        SoldToFax
        PoNo
        QuoteNo
        ShipToName
        ShipToAddress
        ShipToCityStZip
        ShipToPhone
        ProjName
        Reference
        lblBuildVersion
        lblDateTime
        FooterNote
        lblQuoteBy
        lblSoldTo
        lblPhone
        lblFax
        lblPoNo
        lblQuoteNo
        lblShipTo
        lblProjName
        lblReference
        lblLine

        imgCompLogo
        imgCustLogo
        lblOf
        lblChangeAllReport
        lblInclude
        lblDescription
        lblCurrentValue
        lblNewValue
        lblStatus

    End Enum

#Region " Member variables "

    ''' <summary>
    ''' The table in this dataset is cleared and refilled on each InitializeDataSource call, and the
    ''' DataTable itself, not a copy, becomes the data source value.
    ''' </summary>
    Private m_dataSet As ReportsDataset

#End Region

    ''' <summary>
    ''' These hold the arguments of the last InitializeDataSource call so that ReportStart and
    ''' FetchData can read them; the three price strings go into the footer unchanged.
    ''' </summary>
    Private m_quote As IQuote = Nothing
    Private m_rowData As List(Of MassChangeRowData) = Nothing
    Private m_currentPrice As String = String.Empty
    Private m_newPrice As String = String.Empty
    Private m_priceChange As String = String.Empty

#Region " Initialization "

    Public Sub New()

        ' If ErrMustStop returns True, Resume runs the failing statement again; otherwise ErrorIn
        ' receives the routine name.
        On Error GoTo ERROR_HANDLER

        m_dataSet = New ReportsDataset()
        ' The report path is chosen here, before any data exists. Calling SetPaperSize again later
        ' switches the layout without touching the parameters.
        SetPaperSize(MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize)

        ' An upper bound of 39 gives 40 slots, one for each ParamIndexes member from 0 to 39.
        m_params = New Microsoft.Reporting.WinForms.ReportParameter(39) {}

        ' Must enable this or pictures don't render when using a Network path (i.e. mapped drive)
        m_report.EnableExternalImages = True

        Exit Sub

ERROR_HANDLER:

        If ErrMustStop() Then Resume

        ErrorIn("MassChangeReportBuilder.New")

    End Sub

#End Region

#Region " PopulateDataSource() "

    ''' <summary>
    ''' Call order matters here. The arguments are stored first, then every parameter is rebuilt
    ''' with defaults, then ReportStart fills them from the quote, and only then are rows copied and
    ''' the table attached. Because the parameters are rebuilt on every call, a field left blank for
    ''' this quote, such as a missing phone, cannot carry over a value from an earlier call.
    ''' </summary>
    Public Sub InitializeDataSource(ByVal irQuote As IQuote, irRowData As List(Of MassChangeRowData), ByVal isCurrentPrice As String, ByVal isNewPrice As String, ByVal isPriceChange As String, eltaVexLogo As Image)
        On Error GoTo ERROR_HANDLER

        Dim config As IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
        ' The title is the company short name, product name and translated report name, joined as
        ' "{0} {1} - {2}".
        m_report.DisplayName = String.Format("{0} {1} - {2}", config.CompanyShortName, config.ProductName, My.Resources.I18nRptMassChange.ChangeAllReport)
        config = Nothing

        '' Reset the DataSet
        m_dataSet.Tables(DataSourceTableName).Clear()

        m_quote = irQuote
        m_rowData = irRowData
        m_currentPrice = isCurrentPrice
        m_newPrice = isNewPrice
        m_priceChange = isPriceChange

        ' This has to run before ReportStart, which writes into Values(0) of the parameter objects
        ' created here; without it those slots are Nothing.
        SetupReportParameters()

        ReportStart(eltaVexLogo)

        ' Rows come from m_rowData, so an empty list produces a report with headers and an empty
        ' table.
        FetchData()

        ' The data source points at the live table, so rows added by FetchData above are what the
        ' report shows.
        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

        Exit Sub

ERROR_HANDLER:

        If ErrMustStop() Then Resume
        ErrorIn("MassChangeReportBuilder.InitializeDataSource()")

    End Sub

#End Region

#Region " SetupReportParameters "

    ''' <summary>
    ''' Every one of the 40 slots gets a new parameter object. Data slots start as empty strings,
    ''' and labels come from I18nRptMassChange resources. lblQuoteBy and lblQuoteNo start as fixed
    ''' text that ReportStart then replaces, while "Phone" and "Fax" are kept as written.
    ''' </summary>
    Private Sub SetupReportParameters()

        m_params(CInt(ParamIndexes.CompName)) = New Microsoft.Reporting.WinForms.ReportParameter("CompName", String.Empty)
        m_params(CInt(ParamIndexes.CompAddress)) = New Microsoft.Reporting.WinForms.ReportParameter("CompAddress", String.Empty)
        m_params(CInt(ParamIndexes.CompName2)) = New Microsoft.Reporting.WinForms.ReportParameter("CompName2", String.Empty)
        m_params(CInt(ParamIndexes.CompAddress2)) = New Microsoft.Reporting.WinForms.ReportParameter("CompAddress2", String.Empty)
        m_params(CInt(ParamIndexes.QuoteBy)) = New Microsoft.Reporting.WinForms.ReportParameter("QuoteBy", String.Empty)
        m_params(CInt(ParamIndexes.SoldToName)) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToName", String.Empty)
        m_params(CInt(ParamIndexes.SoldToAddress)) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToAddress", String.Empty)
        m_params(CInt(ParamIndexes.SoldToCityStZip)) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToCityStZip", String.Empty)
        m_params(CInt(ParamIndexes.SoldToPhone)) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToPhone", String.Empty)
        m_params(CInt(ParamIndexes.SoldToFax)) = New Microsoft.Reporting.WinForms.ReportParameter("SoldToFax", String.Empty)
        m_params(CInt(ParamIndexes.PoNo)) = New Microsoft.Reporting.WinForms.ReportParameter("PoNo", String.Empty)
        m_params(CInt(ParamIndexes.QuoteNo)) = New Microsoft.Reporting.WinForms.ReportParameter("QuoteNo", String.Empty)
        m_params(CInt(ParamIndexes.ShipToName)) = New Microsoft.Reporting.WinForms.ReportParameter("ShipToName", String.Empty)
        m_params(CInt(ParamIndexes.ShipToAddress)) = New Microsoft.Reporting.WinForms.ReportParameter("ShipToAddress", String.Empty)
        m_params(CInt(ParamIndexes.ShipToCityStZip)) = New Microsoft.Reporting.WinForms.ReportParameter("ShipToCityStZip", String.Empty)
        m_params(CInt(ParamIndexes.ShipToPhone)) = New Microsoft.Reporting.WinForms.ReportParameter("ShipToPhone", String.Empty)
        m_params(CInt(ParamIndexes.ProjName)) = New Microsoft.Reporting.WinForms.ReportParameter("ProjName", String.Empty)
        m_params(CInt(ParamIndexes.Reference)) = New Microsoft.Reporting.WinForms.ReportParameter("Reference", String.Empty)

        m_params(CInt(ParamIndexes.lblBuildVersion)) = New Microsoft.Reporting.WinForms.ReportParameter("lblBuildVersion", String.Format("Version: {0}", My.Application.Info.Version.ToString()))

        ' The date is the current local date in the long date format of the running culture, taken
        ' when the parameters are built.
        m_params(CInt(ParamIndexes.lblDateTime)) = New Microsoft.Reporting.WinForms.ReportParameter("lblDateTime", Now.ToLongDateString)

        m_params(CInt(ParamIndexes.FooterNote)) = New Microsoft.Reporting.WinForms.ReportParameter("FooterNote", String.Empty)

        m_params(CInt(ParamIndexes.lblQuoteBy)) = New Microsoft.Reporting.WinForms.ReportParameter("lblQuoteBy", "QUOTE BY:")
        m_params(CInt(ParamIndexes.lblSoldTo)) = New Microsoft.Reporting.WinForms.ReportParameter("lblSoldTo", My.Resources.I18nRptMassChange.SoldTo)
        m_params(CInt(ParamIndexes.lblPhone)) = New Microsoft.Reporting.WinForms.ReportParameter("lblPhone", "Phone")
        m_params(CInt(ParamIndexes.lblFax)) = New Microsoft.Reporting.WinForms.ReportParameter("lblFax", "Fax")
        m_params(CInt(ParamIndexes.lblPoNo)) = New Microsoft.Reporting.WinForms.ReportParameter("lblPoNo", My.Resources.I18nRptMassChange.PONo)
        m_params(CInt(ParamIndexes.lblQuoteNo)) = New Microsoft.Reporting.WinForms.ReportParameter("lblQuoteNo", "QUOTE #:")
        m_params(CInt(ParamIndexes.lblShipTo)) = New Microsoft.Reporting.WinForms.ReportParameter("lblShipTo", My.Resources.I18nRptMassChange.ShipTo)
        m_params(CInt(ParamIndexes.lblProjName)) = New Microsoft.Reporting.WinForms.ReportParameter("lblProjName", My.Resources.I18nRptMassChange.ProjectName)
        m_params(CInt(ParamIndexes.lblReference)) = New Microsoft.Reporting.WinForms.ReportParameter("lblReference", My.Resources.I18nRptMassChange.Reference)

        ' Both image slots start empty; ReportStart always sets the company logo URI, and sets the
        ' customer logo only when its file exists.
        m_params(CInt(ParamIndexes.imgCompLogo)) = New Microsoft.Reporting.WinForms.ReportParameter("imgCompLogo", String.Empty)
        m_params(CInt(ParamIndexes.imgCustLogo)) = New Microsoft.Reporting.WinForms.ReportParameter("imgCustLogo", String.Empty)

        m_params(CInt(ParamIndexes.lblOf)) = New Microsoft.Reporting.WinForms.ReportParameter("lblOf", My.Resources.I18nRptMassChange.PageOf)

        m_params(CInt(ParamIndexes.lblChangeAllReport)) = New Microsoft.Reporting.WinForms.ReportParameter("lblChangeAllReport", My.Resources.I18nRptMassChange.ChangeAllReport)
        m_params(CInt(ParamIndexes.lblInclude)) = New Microsoft.Reporting.WinForms.ReportParameter("lblInclude", My.Resources.I18nRptMassChange.Include)
        m_params(CInt(ParamIndexes.lblDescription)) = New Microsoft.Reporting.WinForms.ReportParameter("lblDescription", My.Resources.I18nRptMassChange.Description)
        m_params(CInt(ParamIndexes.lblCurrentValue)) = New Microsoft.Reporting.WinForms.ReportParameter("lblCurrentValue", My.Resources.I18nRptMassChange.CurrentValue)
        m_params(CInt(ParamIndexes.lblNewValue)) = New Microsoft.Reporting.WinForms.ReportParameter("lblNewValue", My.Resources.I18nRptMassChange.NewValue)
        m_params(CInt(ParamIndexes.lblStatus)) = New Microsoft.Reporting.WinForms.ReportParameter("lblStatus", My.Resources.I18nRptMassChange.Status)
        m_params(CInt(ParamIndexes.lblLine)) = New Microsoft.Reporting.WinForms.ReportParameter("lblLine", My.Resources.I18nRptMassChange.Line)

    End Sub

#End Region

#Region " FetchData() "

    ''' <summary>
    ''' Each MassChangeRowData becomes one table row, in list order. LineItemID and Detail are not
    ''' copied into the table.
    ''' </summary>
    Private Sub FetchData()

        On Error GoTo ERROR_HANDLER

        Dim lineItemsRow As DataRow
        For Each line As MassChangeRowData In m_rowData

            lineItemsRow = m_dataSet.Tables(DataSourceTableName).NewRow
            ' A Nothing include flag leaves the cell empty; otherwise Boolean.ToString writes
            ' "True" or "False".
            lineItemsRow("Include") = String.Empty
            If line.IncludeInMassChange IsNot Nothing Then
                lineItemsRow("Include") = line.IncludeInMassChange.ToString
            End If
            lineItemsRow("LineNumber") = line.LineNumber
            lineItemsRow("Description") = line.Description
            lineItemsRow("Location") = line.Location

            lineItemsRow("CurrentValue") = line.CurrentValue
            lineItemsRow("NewValue") = line.NewValue
            lineItemsRow("Status") = line.Status

            m_dataSet.Tables(DataSourceTableName).Rows.Add(lineItemsRow)

        Next


        Exit Sub

ERROR_HANDLER:

        If ErrMustStop() Then Resume
        ErrorIn("MassChangeReportBuilder.FetchData")

    End Sub

#End Region

#Region " ReportStart() "

    ''' <summary>
    ''' Fills the header, footer and logo parameters from m_quote, the stored price strings and the
    ''' current settings, writing into parameter objects that SetupReportParameters has already
    ''' created.
    ''' </summary>
    Private Sub ReportStart(ByVal eltaVexLogo As Image)
        On Error GoTo ERROR_HANDLER
        ' Initialize the report by settings header, footer and other information

        Dim statusDesc As String = String.Empty
        ' For a replacement order the label is the ORDER resource text. Otherwise the quote's
        ' status text has the Exported and Imported resource words removed, and any spaces around
        ' the removed word stay. The result is upper-cased and used as the prefix of the
        ' quote-number and quote-by labels.
        If m_quote.IsReplacementOrder Then
            statusDesc = My.Resources.I18nRptMassChange.ORDER
        Else
            statusDesc = Replace(m_quote.StatusDescription, My.Resources.I18nRptMassChange.Exported, "")
            statusDesc = Replace(statusDesc, My.Resources.I18nRptMassChange.Imported, "")
        End If
        statusDesc = UCase(statusDesc)

        m_params(CInt(ParamIndexes.lblChangeAllReport)).Values(0) = My.Resources.I18nRptMassChange.ChangeAllReport
        m_params(CInt(ParamIndexes.lblQuoteNo)).Values(0) = statusDesc & " #:"
        m_params(CInt(ParamIndexes.lblQuoteBy)).Values(0) = String.Format("{0} {1}", statusDesc, My.Resources.I18nRptMassChange.BY)

        ' Three label and value pairs are separated by three spaces each, for example
        ' "{CurrentTotal} {current}   {NewTotal} {new}   {Difference} {change}".
        m_params(CInt(ParamIndexes.FooterNote)).Values(0) = String.Format("{0} {1}   {2} {3}   {4} {5}",
                                                                      My.Resources.I18nRptMassChange.CurrentTotal, m_currentPrice,
                                                                      My.Resources.I18nRptMassChange.NewTotal, m_newPrice,
                                                                      My.Resources.I18nRptMassChange.Difference, m_priceChange)
        Dim settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings

        'save the image to the temp directory and then set the if it with the report
        Dim imageFileName As String = String.Concat(MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder, "\eltavexLogo.bmp")
        eltaVexLogo.Save(imageFileName)
        m_params(CInt(ParamIndexes.imgCompLogo)).Values(0) = String.Concat("file://", imageFileName)
        ' With no usable customer logo file, the company name and address go in the first pair of
        ' slots. With a logo, they go in the second pair, and only if they are not empty;
        ' otherwise those slots keep their empty default.
        If String.IsNullOrEmpty(settings.LogoFilePath) OrElse Not IO.File.Exists(settings.LogoFilePath) Then
            m_params(CInt(ParamIndexes.CompName)).Values(0) = settings.Company
            m_params(CInt(ParamIndexes.CompAddress)).Values(0) = ReplaceNothingWithEmpty(settings.Address)
        Else
            m_params(CInt(ParamIndexes.imgCustLogo)).Values(0) = String.Concat("file://", settings.LogoFilePath)

            If Not String.IsNullOrEmpty(settings.Company) Then m_params(CInt(ParamIndexes.CompName2)).Values(0) = settings.Company
            If Not String.IsNullOrEmpty(settings.Address) Then m_params(CInt(ParamIndexes.CompAddress2)).Values(0) = settings.Address
        End If

        m_params(CInt(ParamIndexes.QuoteBy)).Values(0) = m_quote.SalesmanName
        ' The sold-to name is joined as "Name - Contact". The city line is formatted as "City, ST
        ' Zip" with two spaces before the zip, for example "Springfield, IL  62701".
        m_params(CInt(ParamIndexes.SoldToName)).Values(0) = String.Format("{0} - {1}", m_quote.SoldTo.Name, m_quote.SoldTo.Contact)
        m_params(CInt(ParamIndexes.SoldToAddress)).Values(0) = m_quote.SoldTo.Address
        m_params(CInt(ParamIndexes.SoldToCityStZip)).Values(0) = String.Format("{0}, {1}  {2}", m_quote.SoldTo.City, m_quote.SoldTo.State, m_quote.SoldTo.Zip)
        If Not String.IsNullOrEmpty(m_quote.SoldTo.Phone) Then m_params(CInt(ParamIndexes.SoldToPhone)).Values(0) = m_quote.SoldTo.Phone
        If Not String.IsNullOrEmpty(m_quote.SoldTo.Fax) Then m_params(CInt(ParamIndexes.SoldToFax)).Values(0) = m_quote.SoldTo.Fax


        m_params(CInt(ParamIndexes.ShipToName)).Values(0) = m_quote.ShipTo.Name
        m_params(CInt(ParamIndexes.ShipToAddress)).Values(0) = m_quote.ShipTo.Address
        ' When the ship-to city is empty the whole city line stays empty instead of showing a
        ' stray ", ".
        If Not String.IsNullOrEmpty(m_quote.ShipTo.City) Then m_params(CInt(ParamIndexes.ShipToCityStZip)).Values(0) = String.Format("{0}, {1}  {2}", m_quote.ShipTo.City, m_quote.ShipTo.State, m_quote.ShipTo.Zip)
        ' A ship-to phone that ends in "_", for example "555-12__", is shown blank, as is a
        ' Nothing phone.
        If m_quote.ShipTo IsNot Nothing AndAlso m_quote.ShipTo.Phone IsNot Nothing AndAlso Not m_quote.ShipTo.Phone.EndsWith("_") Then
            m_params(CInt(ParamIndexes.ShipToPhone)).Values(0) = m_quote.ShipTo.Phone
        Else
            m_params(CInt(ParamIndexes.ShipToPhone)).Values(0) = String.Empty
        End If

        m_params(CInt(ParamIndexes.PoNo)).Values(0) = m_quote.CustomerPO
        m_params(CInt(ParamIndexes.QuoteNo)).Values(0) = m_quote.QuoteNumber


        m_params(CInt(ParamIndexes.ProjName)).Values(0) = m_quote.Project
        m_params(CInt(ParamIndexes.Reference)).Values(0) = m_quote.Reference

        Exit Sub

ERROR_HANDLER:

        If ErrMustStop() Then Resume
        ErrorIn("MassChangeReportBuilder.ReportStart(eltaVexLogo)", eltaVexLogo)

    End Sub

#End Region


    ''' <summary>
    ''' Only PaperKind.A4 selects the A4 definition; every other paper kind, Legal included, falls
    ''' back to the Letter layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(PK As System.Drawing.Printing.PaperKind)

        If PK = PaperKind.A4 Then
            SetReportPath(ReportPathA4)
        Else
            SetReportPath(ReportPathLetter)
        End If

    End Sub

End Class
