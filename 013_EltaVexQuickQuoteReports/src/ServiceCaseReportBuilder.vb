' Builds the service case report from a quote and its service case: an RDLC layout plus a table of
' product incidents and a fixed set of named report parameters. The constructor picks the Letter
' or A4 layout and sizes the parameter array. InitializeDataSource then clears the table, resets
' every parameter to its default and, when a service case exists, fills the rows through
' FetchData. After that it fills the header and footer parameters and binds the table to the data
' source. ParameterIndexes, the array bound and the literal indices in SetupParameters all
' describe the same 48 slots and must be kept in step.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote

Public Class ServiceCaseReportBuilder
    Inherits ReportBuilder

    Private Const ReportPathLetter As String = "rptServiceCase.rdlc"
    Private Const ReportPathA4 As String = "rptServiceCaseA4.rdlc"
    Private Const DataSourceName As String = "ReportsDataset_tblServiceCase"
    Private Const DataSourceTableName As String = "tblServiceCase"

    ''' <summary>
    ''' Owned by this builder; InitializeDataSource clears its service case table before each fill
    ''' and binds that table to the report.
    ''' </summary>
    Private m_dataSet As New ReportsDataset

    ''' <summary>
    ''' Set only by InitializeDataSource and then read by FetchData and the two format methods, so
    ''' those methods must run after it.
    ''' </summary>
    Private mrQuote As Interfaces.OrderEngine.IQuote
    Private mrServiceCase As Interfaces.OrderEngine.IServiceCase

    ''' <summary>
    ''' Derived from the enum, so it reads 48 today and follows the enum if members are added; the
    ''' constructor's ReDim bound has to be changed by hand to match.
    ''' </summary>
    Friend ReadOnly Property ParameterCount() As Integer
        Get
            Return [Enum].GetNames(GetType(ParameterIndexes)).Length
        End Get
    End Property

#Region " Constructors "
    Public Sub New(ByVal PK As System.Drawing.Printing.PaperKind)
        On Error GoTo ErrorHandler

        SetPaperSize(PK)

        m_report.EnableExternalImages = True

        ' Upper bound 47 gives 48 slots, one per ParameterIndexes member from lblBuildVersion (0)
        ' to lblOf (47).
        ReDim m_params(47)

        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ServiceCaseReportBuilder.New()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region ' Constructors

    Public Overloads Sub InitializeDataSource(ByVal irQuote As Interfaces.OrderEngine.IQuote, _
                                              ByVal eltaVexLogo As System.Drawing.Image)
        On Error GoTo ErrorHandler

        m_report.DisplayName = My.Resources.I18nRptServiceCase.ServiceCaseInformation

        ' Clearing first keeps rows from an earlier call from piling up when the builder is reused
        ' for another quote.
        m_dataSet.Tables(DataSourceTableName).Clear()

        mrQuote = irQuote
        mrServiceCase = irQuote.ServiceCase

        ' Runs before the format methods because they write into Values(0) of the parameter
        ' objects created here; it also restores defaults such as the "(C):" builder cell label.
        SetupParameters()

        ' With no service case, the report is still bound, but to an empty table, and only the
        ' default parameter texts are shown.
        If mrServiceCase IsNot Nothing Then

            FetchData()

            ReportHeader_Format(eltaVexLogo)
            PageFooter_Format()

        End If

        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ServiceCaseReportBuilder.InitializeDataSource()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Public Sub FetchData()
        On Error GoTo ErrorHandler

        Dim failCodeDescriptions As Dictionary(Of String, String)
        Dim i As Integer
        Dim j As Integer
        Dim oCatalog As Interfaces.CatalogManager.ICatalog
        Dim oFailCodes() As String
        Dim oProductIncident As Interfaces.OrderEngine.IProductIncident
        Dim oReader As Interfaces.CatalogManager.IIncidentFailCodeList
        Dim oRow As DataRow
        Dim sDesc As String

        ' One table row per product incident, in collection order; an empty collection leaves the
        ' table empty.
        For i = 0 To (mrServiceCase.ProductIncidents.Count - 1)
            oRow = m_dataSet.Tables(DataSourceTableName).NewRow
            j = 0
            failCodeDescriptions = New Dictionary(Of String, String)
            sDesc = String.Empty

            oProductIncident = mrServiceCase.ProductIncidents(i)
            ' The catalog is looked up for each incident, so its fail code list is read again even
            ' when two incidents share a catalog.
            oCatalog = QQContainer.CatalogManager.Catalogs(oProductIncident.CatalogID)

            ' Get a dictionary of description per Failure Code
            oReader = oCatalog.GetIncidentFailureCodeList
            Do While oReader.Read
                ' Add throws on a repeated fail code, which sends control to the error handler and
                ' stops the fill for the remaining incidents.
                failCodeDescriptions.Add(oReader.FailCode, oReader.Description)
            Loop
            oReader = Nothing

            oRow("CatalogName") = oCatalog.CatalogConfig.CatalogName
            oRow("Comments") = oProductIncident.Comments
            oRow("Failure") = String.Empty
            oRow("Location") = oProductIncident.Location
            oRow("OrderDate") = oProductIncident.InstallationDate
            oRow("ProdGroup") = oProductIncident.ProductGroup
            oRow("Quantity") = oProductIncident.IncidentQuantity

            ' The method ID is compared without regard to case, so "w" also counts as warranty; in
            ' that case the part ID stands in the order column and the line column stays blank.
            If StrComp(oProductIncident.IncidentMethodID, "W", CompareMethod.Text) = 0 Then
                ' Warranty = PartID
                oRow("OrderNo") = oProductIncident.PartID
                oRow("LineNo") = String.Empty
            Else
                oRow("OrderNo") = oProductIncident.OrderNumber
                oRow("LineNo") = oProductIncident.LineNumber
            End If

            ' Split failure codes into an array
            oFailCodes = Split(oProductIncident.FailureCode, ",")
            oProductIncident = Nothing

            ' Assign the long description for each failure code
            Dim sbFailure As New Text.StringBuilder
            For j = 0 To oFailCodes.Length - 1
                ' The newline goes before every entry except the first, so there is no trailing
                ' line break.
                If sbFailure.Length > 0 Then
                    sbFailure.Append(vbNewLine)
                End If

                ' A code the catalog does not list prints as "???"; for "A1,B2" with only A1
                ' known, the cell holds "A1 - <desc>" and "B2 - ???" on two lines.
                If failCodeDescriptions.TryGetValue(oFailCodes(j), sDesc) = False Then
                    sDesc = "???"
                End If

                sbFailure.AppendFormat("{0} - {1}", oFailCodes(j), sDesc)
            Next

            oRow("Failure") = sbFailure.ToString
            sbFailure = Nothing

            m_dataSet.Tables(DataSourceTableName).Rows.Add(oRow)
        Next

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ServiceCaseReportBuilder.FetchData()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Enum ParameterIndexes
        lblBuildVersion
        lblQuoteDate
        DrawingsAreForVisualReference
        lblDateTime
        lblQuoteModDate
        imgCustLogo
        imgCompLogo
        CompName
        CompAddress
        CompName2
        CompAddress2
        lblHeader
        lblContact
        lblHomeowner
        lblBuilder
        lblProducts
        lblQuoteNo
        lblProductsInstalled
        lblShippingMethod
        lblShipTo
        lblHomeStructure
        lblOrder
        lblLine
        lblQty
        lblProdGroup
        lblComments
        lblLocation
        lblFailure
        lblOrderDate
        QuoteNo
        OwnerName
        OwnerDaytimePhone
        OwnerEvePhone
        OwnerEmail
        BuilderName
        BuilderPhone
        BuilderCell
        BuilderEmail
        ProductsInstalled
        ShippingMethod
        ShipTo
        ContactName
        ContactPhone
        StructProjectLotPhase
        StructAddress
        StructCityStZip
        lblBuilderCell
        lblOf
    End Enum

    Private Sub PageFooter_Format()
        On Error GoTo ErrorHandler

        ' QuoteDate and ModifiedDate go through the resource format strings, so their placement
        ' and formatting come from the localized text.
        m_params(ParameterIndexes.lblQuoteDate).Values(0) = String.Format(My.Resources.I18nRptServiceCase.QuoteDate_0_, mrQuote.QuoteDate)
        m_params(ParameterIndexes.lblQuoteModDate).Values(0) = String.Format(My.Resources.I18nRptServiceCase.LastModified_0_, mrQuote.ModifiedDate)
        ' This replaces the default that SetupParameters gave this parameter, adding the company
        ' short name to the end of the same resource text.
        m_params(ParameterIndexes.DrawingsAreForVisualReference).Values(0) = My.Resources.I18nRptServiceCase.DrawingsAreForVisualReferenceOnlyAndMayNotBeToExactScaleAllOrdersAreSubjectToReviewBy & QQContainer.Configuration.CompanyShortName

        m_params(ParameterIndexes.lblBuildVersion).Values(0) = String.Format("QQ-{0}.{1}.{2} cust-{3}", My.Application.Info.Version.Minor, My.Application.Info.Version.Revision, My.Application.Info.Version.Build, QQContainer.Settings.CustNum)
        ' "HH" is a 24-hour clock, so 14:05 and 02:05 print differently.
        m_params(ParameterIndexes.lblDateTime).Values(0) = String.Format("{0} - {1}", mrQuote.QuoteNumber, Now.ToString("M/d/yyyy - HH:mm"))

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ServiceCaseReportBuilder.PageFooter_Format()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub ReportHeader_Format(ByVal eltaVexLogo As System.Drawing.Image)
        On Error GoTo ErrorHandler

        ' The file name is fixed, so each call overwrites the previous logo file in the temp
        ' folder.
        Dim sPath As String = QQContainer.Configuration.ApplicationTempFolder & "\eltavexLogo.bmp"

        eltaVexLogo.Save(sPath)
        m_params(ParameterIndexes.imgCompLogo).Values(0) = "file://" & sPath

        ' Company address text
        m_params(ParameterIndexes.CompName).Values(0) = QQContainer.Settings.Company
        ' When Address is Nothing, the parameter keeps the empty default from SetupParameters.
        If QQContainer.Settings.Address IsNot Nothing Then
            m_params(ParameterIndexes.CompAddress).Values(0) = QQContainer.Settings.Address
        End If
        ' The customer logo is shown only if the configured file exists on disk; otherwise the
        ' parameter stays empty.
        If System.IO.File.Exists(QQContainer.Settings.LogoFilePath) Then
            m_params(ParameterIndexes.imgCustLogo).Values(0) = "file://" & QQContainer.Settings.LogoFilePath
        End If

        m_params(ParameterIndexes.QuoteNo).Values(0) = mrQuote.QuoteNumber
        m_params(ParameterIndexes.ContactName).Values(0) = String.Format("{0} {1}", mrServiceCase.ContactFirstName, mrServiceCase.ContactLastName)
        m_params(ParameterIndexes.ContactPhone).Values(0) = mrServiceCase.ContactDayPhone

        If mrServiceCase.Installed = True Then
            m_params(ParameterIndexes.ProductsInstalled).Values(0) = My.Resources.I18nRptServiceCase.Yes
        Else
            m_params(ParameterIndexes.ProductsInstalled).Values(0) = My.Resources.I18nRptServiceCase.No
        End If

        ' Any shipping method not listed here leaves the parameter at its empty default.
        Select Case mrQuote.ShippingMethod
            Case OrderEngine.EServiceOrderShippingMethod.GroundNextTruck
                m_params(ParameterIndexes.ShippingMethod).Values(0) = My.Resources.I18nRptServiceCase.GroundNextTruck
            Case OrderEngine.EServiceOrderShippingMethod.NextDay
                m_params(ParameterIndexes.ShippingMethod).Values(0) = My.Resources.I18nRptServiceCase.NextDay
            Case OrderEngine.EServiceOrderShippingMethod.TwoThreeDayPriority
                m_params(ParameterIndexes.ShippingMethod).Values(0) = My.Resources.I18nRptServiceCase.TwoThreeDayPriority
        End Select

        ' As with shipping, a value not listed leaves the parameter empty; EltaVexFactory prints
        ' with the "Other" resource text.
        Select Case mrServiceCase.ShipTo
            Case OrderEngine.EServiceOrderShipTo.CustomerSite
                m_params(ParameterIndexes.ShipTo).Values(0) = My.Resources.I18nRptServiceCase.CustomerSite
            Case OrderEngine.EServiceOrderShipTo.EltaVexFactory
                m_params(ParameterIndexes.ShipTo).Values(0) = My.Resources.I18nRptServiceCase.Other
            Case OrderEngine.EServiceOrderShipTo.StructureSite
                m_params(ParameterIndexes.ShipTo).Values(0) = My.Resources.I18nRptServiceCase.HomeStructure
        End Select

        m_params(ParameterIndexes.OwnerName).Values(0) = String.Format("{0} {1}", mrServiceCase.OwnerFirstName, mrServiceCase.OwnerLastName)
        m_params(ParameterIndexes.OwnerDaytimePhone).Values(0) = mrServiceCase.OwnerDayPhone
        m_params(ParameterIndexes.OwnerEvePhone).Values(0) = mrServiceCase.OwnerEvePhone
        m_params(ParameterIndexes.OwnerEmail).Values(0) = mrServiceCase.OwnerEmail

        ' Structure header information
        m_params(ParameterIndexes.StructAddress).Values(0) = mrServiceCase.StructAddress
        m_params(ParameterIndexes.StructCityStZip).Values(0) = String.Format("{0}, {1} {2}", mrServiceCase.StructCity, mrServiceCase.StructState, mrServiceCase.StructZip)
        ' Example: project 12, lot 4 and phase 2 print as "PR:12 / L:4 / PH:2".
        m_params(ParameterIndexes.StructProjectLotPhase).Values(0) = String.Format("PR:{0} / L:{1} / PH:{2}", mrServiceCase.StructProject, mrServiceCase.StructLot, mrServiceCase.StructPhase)

        m_params(ParameterIndexes.BuilderName).Values(0) = mrServiceCase.Builder
        m_params(ParameterIndexes.BuilderPhone).Values(0) = mrServiceCase.BuilderPhone
        m_params(ParameterIndexes.BuilderCell).Values(0) = mrServiceCase.BuilderCellPhone
        m_params(ParameterIndexes.BuilderEmail).Values(0) = mrServiceCase.BuilderEmail

        ' If the cell phone is empty don't show the label (C): in the builder section
        If String.IsNullOrEmpty(mrServiceCase.BuilderCellPhone) Then
            m_params(ParameterIndexes.lblBuilderCell).Values(0) = String.Empty
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ServiceCaseReportBuilder.ReportHeader_Format()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The literal indices must match the ParameterIndexes values, because other methods reach
    ''' these objects through the enum. A mismatch would put text into the wrong named parameter.
    ''' </summary>
    Public Sub SetupParameters()
        m_params(0) = New Microsoft.Reporting.WinForms.ReportParameter("lblBuildVersion", String.Empty)
        m_params(1) = New Microsoft.Reporting.WinForms.ReportParameter("lblQuoteDate", String.Empty)
        ' This default is replaced in PageFooter_Format whenever a service case exists; otherwise
        ' it prints without the company name.
        m_params(2) = New Microsoft.Reporting.WinForms.ReportParameter("DrawingsAreForVisualReference", My.Resources.I18nRptServiceCase.DrawingsAreForVisualReferenceOnlyAndMayNotBeToExactScaleAllOrdersAreSubjectToReviewBy)
        m_params(3) = New Microsoft.Reporting.WinForms.ReportParameter("lblDateTime", String.Empty)
        m_params(4) = New Microsoft.Reporting.WinForms.ReportParameter("lblQuoteModDate", String.Empty)


        m_params(5) = New Microsoft.Reporting.WinForms.ReportParameter("imgCustLogo", String.Empty)
        m_params(6) = New Microsoft.Reporting.WinForms.ReportParameter("imgCompLogo", String.Empty)
        m_params(7) = New Microsoft.Reporting.WinForms.ReportParameter("CompName", String.Empty)
        m_params(8) = New Microsoft.Reporting.WinForms.ReportParameter("CompAddress", String.Empty)
        m_params(9) = New Microsoft.Reporting.WinForms.ReportParameter("CompName2", String.Empty)
        m_params(10) = New Microsoft.Reporting.WinForms.ReportParameter("CompAddress2", String.Empty)
        m_params(11) = New Microsoft.Reporting.WinForms.ReportParameter("lblHeader", My.Resources.I18nRptServiceCase.ServiceCaseInformation)
        m_params(12) = New Microsoft.Reporting.WinForms.ReportParameter("lblContact", My.Resources.I18nRptServiceCase.Contact)
        m_params(13) = New Microsoft.Reporting.WinForms.ReportParameter("lblHomeowner", My.Resources.I18nRptServiceCase.HomeOwner)
        m_params(14) = New Microsoft.Reporting.WinForms.ReportParameter("lblBuilder", My.Resources.I18nRptServiceCase.Builder)
        m_params(15) = New Microsoft.Reporting.WinForms.ReportParameter("lblProducts", My.Resources.I18nRptServiceCase.Products)
        m_params(16) = New Microsoft.Reporting.WinForms.ReportParameter("lblQuoteNo", My.Resources.I18nRptServiceCase.ServiceOrderNo)
        m_params(17) = New Microsoft.Reporting.WinForms.ReportParameter("lblProductsInstalled", My.Resources.I18nRptServiceCase.ProductsInstalled)
        m_params(18) = New Microsoft.Reporting.WinForms.ReportParameter("lblShippingMethod", My.Resources.I18nRptServiceCase.ShippingMethod)
        m_params(19) = New Microsoft.Reporting.WinForms.ReportParameter("lblShipTo", My.Resources.I18nRptServiceCase.ShipTo)
        m_params(20) = New Microsoft.Reporting.WinForms.ReportParameter("lblHomeStructure", My.Resources.I18nRptServiceCase.HomeStructure)
        m_params(21) = New Microsoft.Reporting.WinForms.ReportParameter("lblOrder", My.Resources.I18nRptServiceCase.Order)
        m_params(22) = New Microsoft.Reporting.WinForms.ReportParameter("lblLine", My.Resources.I18nRptServiceCase.Line)
        m_params(23) = New Microsoft.Reporting.WinForms.ReportParameter("lblQty", My.Resources.I18nRptServiceCase.Qty)
        m_params(24) = New Microsoft.Reporting.WinForms.ReportParameter("lblProdGroup", My.Resources.I18nRptServiceCase.ProductGroups)
        m_params(25) = New Microsoft.Reporting.WinForms.ReportParameter("lblComments", My.Resources.I18nRptServiceCase.Comments)
        m_params(26) = New Microsoft.Reporting.WinForms.ReportParameter("lblLocation", My.Resources.I18nRptServiceCase.Location)
        m_params(27) = New Microsoft.Reporting.WinForms.ReportParameter("lblFailure", My.Resources.I18nRptServiceCase.Failure)
        m_params(28) = New Microsoft.Reporting.WinForms.ReportParameter("lblOrderDate", My.Resources.I18nRptServiceCase.OriginalDate)

        '***** SERVICE CASE

        m_params(29) = New Microsoft.Reporting.WinForms.ReportParameter("QuoteNo", String.Empty)
        m_params(30) = New Microsoft.Reporting.WinForms.ReportParameter("OwnerName", String.Empty)
        m_params(31) = New Microsoft.Reporting.WinForms.ReportParameter("OwnerDaytimePhone", String.Empty)
        m_params(32) = New Microsoft.Reporting.WinForms.ReportParameter("OwnerEvePhone", String.Empty)
        m_params(33) = New Microsoft.Reporting.WinForms.ReportParameter("OwnerEmail", String.Empty)
        m_params(34) = New Microsoft.Reporting.WinForms.ReportParameter("BuilderName", String.Empty)
        m_params(35) = New Microsoft.Reporting.WinForms.ReportParameter("BuilderPhone", String.Empty)
        m_params(36) = New Microsoft.Reporting.WinForms.ReportParameter("BuilderCell", String.Empty)
        m_params(37) = New Microsoft.Reporting.WinForms.ReportParameter("BuilderEmail", String.Empty)
        m_params(38) = New Microsoft.Reporting.WinForms.ReportParameter("ProductsInstalled", String.Empty)
        m_params(39) = New Microsoft.Reporting.WinForms.ReportParameter("ShippingMethod", String.Empty)
        m_params(40) = New Microsoft.Reporting.WinForms.ReportParameter("ShipTo", String.Empty)
        m_params(41) = New Microsoft.Reporting.WinForms.ReportParameter("ContactName", String.Empty)
        m_params(42) = New Microsoft.Reporting.WinForms.ReportParameter("ContactPhone", String.Empty)
        m_params(43) = New Microsoft.Reporting.WinForms.ReportParameter("StructProjectLotPhase", String.Empty)
        m_params(44) = New Microsoft.Reporting.WinForms.ReportParameter("StructAddress", String.Empty)
        m_params(45) = New Microsoft.Reporting.WinForms.ReportParameter("StructCityStZip", String.Empty)
        ' "(C):" is the only label given as a literal rather than a resource, and
        ' ReportHeader_Format blanks it when there is no cell number.
        m_params(46) = New Microsoft.Reporting.WinForms.ReportParameter("lblBuilderCell", "(C):")
        m_params(47) = New Microsoft.Reporting.WinForms.ReportParameter("lblOf", My.Resources.I18nRptServiceCase.PageOf)
    End Sub

    ''' <summary>
    ''' Only A4 gets the A4 layout; every other paper kind, Legal included, falls back to the Letter
    ''' layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(ByVal PK As System.Drawing.Printing.PaperKind)
        Select Case PK
            Case Printing.PaperKind.A4
                SetReportPath(ReportPathA4)
            Case Else
                SetReportPath(ReportPathLetter)
        End Select
    End Sub

End Class
