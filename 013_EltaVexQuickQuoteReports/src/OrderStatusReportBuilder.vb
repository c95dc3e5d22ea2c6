' Builds the order status report from an order-status XML response. It picks the Letter or A4
' layout from the paper-size setting, fills the report parameters with captions and the header
' values of one order, and loads one table row per order line. After construction, a caller runs
' InitializeDataSource, which calls SetupReportParameters, ShowOrderStatus and FetchData in that
' order. ShowOrderStatus parses the XML into the shared fields mrDocument and mrNSM, and
' ShowOrderDetails stores the matching order's lines in mrLines for FetchData to walk. Every
' method except SetupReportParameters and SetPaperSize sends runtime errors through ErrMustStop
' and ErrorIn.
Imports EltaVex.QuickQuote.Reports.My.Resources
Imports Microsoft.Reporting.WinForms
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions

Public Class OrderStatusReportBuilder
    Inherits ReportBuilder
    ''' <summary>
    ''' Layout used by SetPaperSize for any paper kind other than A4.
    ''' </summary>
    Private Const ReportPathLetter As String = "rptOrderStatus.rdlc"
    Private Const ReportPathA4 As String = "rptOrderStatusA4.rdlc"
    ''' <summary>
    ''' Name given to m_dataSource, which the layout uses to find its dataset; DataSourceTableName
    ''' picks the table inside ReportsDataset that supplies the rows.
    ''' </summary>
    Private Const DataSourceName As String = "ReportsDataset_tblOrderStatus"
    Private Const DataSourceTableName As String = "tblOrderStatus"

    ''' <summary>
    ''' Typed dataset owned by this instance; its order status table is cleared and refilled on each
    ''' InitializeDataSource call.
    ''' </summary>
    Private m_dataSet As ReportsDataset

    ''' <summary>
    ''' Set by InitializeDataSource; msOrderNumber both selects the order in the XML and appears in
    ''' the display name, and ShowOrderStatus parses msXML.
    ''' </summary>
    Private msOrderNumber As String
    Private msCustomer As String
    Private msXML As String

    Public Sub New()
        ' If ErrMustStop returns True, Resume re-runs the failing statement; otherwise ErrorIn is
        ' told which method failed.
        On Error GoTo errHandler

        m_dataSet = New ReportsDataset

        ' The layout path is taken from the paper-size setting at construction and stays until
        ' SetPaperSize is called again.
        SetPaperSize(MyQuickQuoteContainerProperty.QQContainer.Settings.PaperSize)

        ' ReDim takes an upper bound, so the array gets lblOf + 1 = 29 slots, one per ParamIndexes
        ' member.
        ReDim m_params(ParamIndexes.lblOf)

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("OrderStatusReportBuilder.New()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Public Sub InitializeDataSource(isOrderNumber As String, isCustomerNumber As String, isXML As String)
        On Error GoTo errHandler

        ' Clearing first stops rows from an earlier call piling up when the builder is reused.
        m_dataSet.Tables(DataSourceTableName).Clear()

        msOrderNumber = isOrderNumber
        msCustomer = isCustomerNumber
        msXML = isXML

        ' The order matters: SetupReportParameters creates the parameter objects whose first value
        ' ShowOrderStatus and ShowOrderDetails overwrite, and ShowOrderStatus sets mrLines, which
        ' FetchData walks.
        SetupReportParameters()
        ShowOrderStatus()
        FetchData()

        ' Binds the filled table to the report data source under the dataset name the layout
        ' expects.
        m_dataSource.Name = DataSourceName
        m_dataSource.Value = m_dataSet.Tables(DataSourceTableName)

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("OrderStatusReportBuilder.InitializeDataSource()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Each ReportParameter is built with one value, so later code can replace Values(0). Data
    ''' parameters start empty and caption parameters hold fixed text, apart from lblHeader, which
    ''' comes from resources and is later replaced with the display name.
    ''' </summary>
    Private Sub SetupReportParameters()
        m_params(ParamIndexes.lblHeader) = New Microsoft.Reporting.WinForms.ReportParameter("lblHeader", I18nRptOrderStatus.OrderStatusForQuote)
        m_params(ParamIndexes.lblLastShipment) = New Microsoft.Reporting.WinForms.ReportParameter("lblLastShipment", "Last Shipment")
        m_params(ParamIndexes.lblComplete) = New Microsoft.Reporting.WinForms.ReportParameter("lblComplete", "Complete?")
        m_params(ParamIndexes.lblCustomerPoNo) = New Microsoft.Reporting.WinForms.ReportParameter("lblCustomerPoNo", "Customer PO#")
        m_params(ParamIndexes.lblTitanOrderNo) = New Microsoft.Reporting.WinForms.ReportParameter("lblTitanOrderNo", "Titan Order#")
        m_params(ParamIndexes.lblInvoiceDate) = New Microsoft.Reporting.WinForms.ReportParameter("lblInvoiceDate", "Invoice Date")
        m_params(ParamIndexes.lblScheduled) = New Microsoft.Reporting.WinForms.ReportParameter("lblScheduled", "Scheduled?")
        m_params(ParamIndexes.lblScheduleBatch) = New Microsoft.Reporting.WinForms.ReportParameter("lblScheduleBatch", "ScheduleBatch")
        m_params(ParamIndexes.lblLoadDate) = New Microsoft.Reporting.WinForms.ReportParameter("lblLoadDate", "Load Date")
        m_params(ParamIndexes.lblShipVia) = New Microsoft.Reporting.WinForms.ReportParameter("lblShipVia", "Ship Via")
        m_params(ParamIndexes.LastShipment) = New Microsoft.Reporting.WinForms.ReportParameter("LastShipment", String.Empty)
        m_params(ParamIndexes.Complete) = New Microsoft.Reporting.WinForms.ReportParameter("Complete", String.Empty)
        m_params(ParamIndexes.CustomerPoNo) = New Microsoft.Reporting.WinForms.ReportParameter("CustomerPoNo", String.Empty)
        m_params(ParamIndexes.TitanOrderNo) = New Microsoft.Reporting.WinForms.ReportParameter("TitanOrderNo", String.Empty)
        m_params(ParamIndexes.InvoiceDate) = New Microsoft.Reporting.WinForms.ReportParameter("InvoiceDate", String.Empty)
        m_params(ParamIndexes.Scheduled) = New Microsoft.Reporting.WinForms.ReportParameter("Scheduled", String.Empty)
        m_params(ParamIndexes.ScheduleBatch) = New Microsoft.Reporting.WinForms.ReportParameter("ScheduleBatch", String.Empty)
        m_params(ParamIndexes.LoadDate) = New Microsoft.Reporting.WinForms.ReportParameter("LoadDate", String.Empty)
        m_params(ParamIndexes.ShipVia) = New Microsoft.Reporting.WinForms.ReportParameter("ShipVia", String.Empty)
        m_params(ParamIndexes.lblComment) = New Microsoft.Reporting.WinForms.ReportParameter("lblComment", "Comment")
        m_params(ParamIndexes.Comment) = New Microsoft.Reporting.WinForms.ReportParameter("Comment", String.Empty)
        m_params(ParamIndexes.lblLineNo) = New Microsoft.Reporting.WinForms.ReportParameter("lblLineNo", "Line #")
        m_params(ParamIndexes.lblBookcode) = New Microsoft.Reporting.WinForms.ReportParameter("lblBookcode", "Bookcode")
        m_params(ParamIndexes.lblShipped) = New Microsoft.Reporting.WinForms.ReportParameter("lblShipped", "Shipped?")
        m_params(ParamIndexes.lblShipDate) = New Microsoft.Reporting.WinForms.ReportParameter("lblShipDate", "Ship Date")
        m_params(ParamIndexes.lblLoaded) = New Microsoft.Reporting.WinForms.ReportParameter("lblLoaded", "Loaded")
        m_params(ParamIndexes.lblQuantityOrdered) = New Microsoft.Reporting.WinForms.ReportParameter("lblQuantityOrdered", "Quantity Ordered")
        m_params(ParamIndexes.lblQuantityShipped) = New Microsoft.Reporting.WinForms.ReportParameter("lblQuantityShipped", "Quantity Shipped")
        m_params(ParamIndexes.lblOf) = New Microsoft.Reporting.WinForms.ReportParameter("lblOf", "of")
    End Sub
    ''' <summary>
    ''' Fills the header parameters from the orderStatus element whose midevio-order-number matches,
    ''' then keeps that order's orderLine nodes for FetchData.
    ''' </summary>
    Private Sub ShowOrderDetails(ByRef isOrderNumber As String, Optional ByVal iiInitialOrderLine As Integer = 0)
        On Error GoTo errHandler

        ' The order number goes inside single quotes in the XPath, which matches an orderStatus
        ' with that midevio-order-number anywhere below it. If nothing matches, mrEltOrder is
        ' Nothing and the first member access in the With block raises an error that errHandler
        ' receives.
        mrEltOrder = mrDocument.SelectSingleNode($"//e:orderStatus[.//e:midevio-order-number='{isOrderNumber}']", mrNSM)

        With mrEltOrder

            ' SelectSingleNode returns Nothing for a missing element, so each element read in this
            ' block must exist or the method stops in errHandler.
            m_params(ParamIndexes.LastShipment).Values(0) = ConversionFunctions.DateFromIsoDateString(.SelectSingleNode("e:last-shipment", mrNSM).InnerText)

            ' Non-empty text is converted implicitly to Boolean, so "true" shows Yes and "false"
            ' shows No. Empty text also shows No, and text that cannot convert raises an error.
            Dim Complete As String = .SelectSingleNode("e:shipment-complete", mrNSM).InnerText
            If Not String.IsNullOrEmpty(Complete) AndAlso Complete Then
                m_params(ParamIndexes.Complete).Values(0) = I18nRptOrderStatus.Yes
            Else
                m_params(ParamIndexes.Complete).Values(0) = I18nRptOrderStatus.No
            End If

            m_params(ParamIndexes.CustomerPoNo).Values(0) = .SelectSingleNode("e:customer-po", mrNSM).InnerText

            ' Same Yes/No rule as shipment-complete.
            Dim Scheduled As String = .SelectSingleNode("e:scheduled", mrNSM).InnerText
            If Not String.IsNullOrEmpty(Scheduled) AndAlso Scheduled Then
                m_params(ParamIndexes.Scheduled).Values(0) = I18nRptOrderStatus.Yes
            Else
                m_params(ParamIndexes.Scheduled).Values(0) = I18nRptOrderStatus.No
            End If

            m_params(ParamIndexes.ScheduleBatch).Values(0) = .SelectSingleNode("e:sched-batch", mrNSM).InnerText

            m_params(ParamIndexes.InvoiceDate).Values(0) = ConversionFunctions.DateFromIsoDateString(.SelectSingleNode("e:invoice-date", mrNSM).InnerText)

            m_params(ParamIndexes.ShipVia).Values(0) = .SelectSingleNode("e:ship-via", mrNSM).InnerText

            m_params(ParamIndexes.TitanOrderNo).Values(0) = .SelectSingleNode("e:titan-order-number", mrNSM).InnerText

            m_params(ParamIndexes.Comment).Values(0) = .SelectSingleNode("e:comment", mrNSM).InnerText

            ' When load-date is absent, both the caption and the value switch to the request date.
            ' For example, an order with only request-date shows the RequestDate caption and that
            ' date in the LoadDate field.
            If .SelectSingleNode("e:load-date", mrNSM) Is Nothing Then
                m_params(ParamIndexes.lblLoadDate).Values(0) = I18nRptOrderStatus.RequestDate
                m_params(ParamIndexes.LoadDate).Values(0) = ConversionFunctions.DateFromIsoDateString(.SelectSingleNode("e:request-date", mrNSM).InnerText)
            Else
                m_params(ParamIndexes.lblLoadDate).Values(0) = I18nRptOrderStatus.LoadDate
                m_params(ParamIndexes.LoadDate).Values(0) = ConversionFunctions.DateFromIsoDateString(.SelectSingleNode("e:load-date", mrNSM).InnerText)
            End If

        End With

        ' The path is relative, so only orderLine children of this order are kept for FetchData.
        mrLines = mrEltOrder.SelectNodes("e:orderLine", mrNSM)

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("rptOrderStatus.ShowOrderDetails(isOrderNumber,iiInitialOrderLine)", New Object() {isOrderNumber, iiInitialOrderLine}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Private Sub ShowOrderStatus()
        On Error GoTo errHandler

        Dim bFirstTime As Boolean = False

        mrDocument = New Xml.XmlDocument
        ' Every XPath query in the class uses the prefix e, which this manager resolves to the
        ' order status response namespace.
        mrNSM = New Xml.XmlNamespaceManager(mrDocument.NameTable)
        mrNSM.AddNamespace("e", "http://schemas.eltavex.com/epcorderstatusresponse.xsd")
        mrNSM.AddNamespace("xsi", "http://www.w3.org/2001/XMLSchema-instance")

        ' LoadXml throws on malformed or empty msXML, which sends control to errHandler before any
        ' order parameter is filled.
        mrDocument.LoadXml(msXML)

        ' The status date is taken from anywhere in the document; reading InnerText fails if the
        ' element is missing.
        Dim lastQuickQuoteDatabaseUpdate As String = ConversionFunctions.DateFromIsoDateString(mrDocument.SelectSingleNode("//e:status-date", mrNSM).InnerText)

        Dim sb As New System.Text.StringBuilder
        sb.Append(I18nRptOrderStatus.OrderStatusForQuote)
        sb.Append(msOrderNumber)
        ' For example, the result is the OrderStatusForQuote text, then order 12345, then the AsOf
        ' text formatted with the converted date; the AsOf part is left out when that date comes
        ' back empty.
        If Not String.IsNullOrEmpty(lastQuickQuoteDatabaseUpdate) Then
            sb.AppendFormat(I18nRptOrderStatus.AsOf_0_, lastQuickQuoteDatabaseUpdate)
        End If

        m_report.DisplayName = sb.ToString
        sb = Nothing

        ' Index 0 is lblHeader, so the header caption becomes the full display name built above.
        m_params(0).Values(0) = m_report.DisplayName

        ' Runs only after the document and namespace manager are ready.
        ShowOrderDetails(msOrderNumber)

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("rptOrderStatus.ShowOrderStatus", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    Private Sub FetchData()
        On Error GoTo errHandler
        ' Rows are numbered from 1 in the document order of the orderLine nodes.
        Dim lineNo As Integer = 1
        Dim bookCode As String
        Dim tmpLineNode As Xml.XmlNode
        Dim drLine As DataRow
        Dim shipped As String

        ' An order with no orderLine nodes leaves the table empty.
        For Each tmpLineNode In mrLines
            ' Reset for each line so that a line without a usable bookcode never inherits the
            ' previous line's value.
            bookCode = "(no bookcode)"

            drLine = m_dataSet.Tables(DataSourceTableName).NewRow

            ' The placeholder stays unless XmlFunctions.IsNil reports the bookcode node as not
            ' nil.
            If Not XmlFunctions.IsNil(tmpLineNode.SelectSingleNode("e:bookcode", mrNSM)) Then
                bookCode = tmpLineNode.SelectSingleNode("e:bookcode", mrNSM).InnerText
            End If
            drLine("BookCode") = bookCode

            ' Shipped and loaded use the same conversion as the order flags, where empty text
            ' means No.
            shipped = tmpLineNode.SelectSingleNode("e:shipped", mrNSM).InnerText
            If Not String.IsNullOrEmpty(shipped) AndAlso shipped Then
                drLine("Shipped") = I18nRptOrderStatus.Yes
            Else
                drLine("Shipped") = I18nRptOrderStatus.No
            End If

            Dim sLoaded As String = tmpLineNode.SelectSingleNode("e:loaded", mrNSM).InnerText
            If Not String.IsNullOrEmpty(sLoaded) AndAlso sLoaded Then
                drLine("Loaded") = I18nRptOrderStatus.Yes
            Else
                drLine("Loaded") = I18nRptOrderStatus.No
            End If

            drLine("ShortDesc") = tmpLineNode.SelectSingleNode("e:short-description", mrNSM).InnerText
            ' Quantities are copied as the raw element text.
            drLine("QuantityOrdered") = tmpLineNode.SelectSingleNode("e:quantity-ordered", mrNSM).InnerText
            drLine("QuantityShipped") = tmpLineNode.SelectSingleNode("e:quantity-shipped", mrNSM).InnerText
            drLine("ShipDate") = ConversionFunctions.DateFromIsoDateString(tmpLineNode.SelectSingleNode("e:ship-date", mrNSM).InnerText)

            drLine("LineNo") = lineNo
            lineNo += 1
            m_dataSet.Tables(DataSourceTableName).Rows.Add(drLine)
        Next tmpLineNode

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("OrderStatusReportBuilder.FetchData()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' A4 selects the A4 layout; Letter and every other paper kind use the Letter layout.
    ''' </summary>
    Public Overrides Sub SetPaperSize(paperKind As Printing.PaperKind)
        If paperKind = Printing.PaperKind.A4 Then
            SetReportPath(ReportPathA4)
        Else
            SetReportPath(ReportPathLetter)
        End If
    End Sub

#Region "Parameters"

    ''' <summary>
    ''' Member order fixes each parameter's array slot, and the constructor's ReDim bound is lblOf,
    ''' so a member added after lblOf would fall outside the array.
    ''' </summary>
    Private Enum ParamIndexes
#Region "Label Params"
        lblHeader
        lblLastShipment
        lblComplete
        lblCustomerPoNo
        lblTitanOrderNo
        lblInvoiceDate
        lblScheduled
        lblScheduleBatch
        lblLoadDate
        lblShipVia
        LastShipment
        Complete
        CustomerPoNo
        TitanOrderNo
        InvoiceDate
        Scheduled
        ScheduleBatch
        LoadDate
        ShipVia
        lblComment
        Comment
        lblLineNo
        lblBookcode
        lblShipped
        lblShipDate
        lblLoaded
        lblQuantityOrdered
        lblQuantityShipped
        lblOf
#End Region
    End Enum
#End Region

    'XML
    Dim mrDocument As Xml.XmlDocument
    ''' <summary>
    ''' Shared by ShowOrderStatus, ShowOrderDetails and FetchData, and replaced on each
    ''' InitializeDataSource call.
    ''' </summary>
    Dim mrNSM As Xml.XmlNamespaceManager
    Dim mrEltOrder As Xml.XmlNode
    Dim mrLines As Xml.XmlNodeList


End Class
