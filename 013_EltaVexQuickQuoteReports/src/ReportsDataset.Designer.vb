Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("ReportsDataset"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class ReportsDataset
    Inherits Global.System.Data.DataSet
    
    Private tabletblSummaryCost As tblSummaryCostDataTable
    
    Private tabletblQuoteErrorsSubReport As tblQuoteErrorsSubReportDataTable
    
    Private tabletblOperationLog As tblOperationLogDataTable
    
    Private tabletblWarranty As tblWarrantyDataTable
    
    Private tabletblLineItems As tblLineItemsDataTable
    
    Private tabletblServiceCase As tblServiceCaseDataTable
    
    Private tabletblOverallErrorsSubReport As tblOverallErrorsSubReportDataTable
    
    Private tabletblImport As tblImportDataTable
    
    Private tabletblItemPrice As tblItemPriceDataTable
    
    Private tabletblMassChange As tblMassChangeDataTable
    
    Private tabletblQuoteSummary As tblQuoteSummaryDataTable
    
    Private tabletblPdfPrintSummary As tblPdfPrintSummaryDataTable
    
    Private tabletblConvertToOrder As tblConvertToOrderDataTable
    
    Private tabletblOrderStatus As tblOrderStatusDataTable
    
    Private tabletblProtection As tblProtectionDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("tblSummaryCost")) Is Nothing) Then
                MyBase.Tables.Add(New tblSummaryCostDataTable(ds.Tables("tblSummaryCost")))
            End If
            If (Not (ds.Tables("tblQuoteErrorsSubReport")) Is Nothing) Then
                MyBase.Tables.Add(New tblQuoteErrorsSubReportDataTable(ds.Tables("tblQuoteErrorsSubReport")))
            End If
            If (Not (ds.Tables("tblOperationLog")) Is Nothing) Then
                MyBase.Tables.Add(New tblOperationLogDataTable(ds.Tables("tblOperationLog")))
            End If
            If (Not (ds.Tables("tblWarranty")) Is Nothing) Then
                MyBase.Tables.Add(New tblWarrantyDataTable(ds.Tables("tblWarranty")))
            End If
            If (Not (ds.Tables("tblLineItems")) Is Nothing) Then
                MyBase.Tables.Add(New tblLineItemsDataTable(ds.Tables("tblLineItems")))
            End If
            If (Not (ds.Tables("tblServiceCase")) Is Nothing) Then
                MyBase.Tables.Add(New tblServiceCaseDataTable(ds.Tables("tblServiceCase")))
            End If
            If (Not (ds.Tables("tblOverallErrorsSubReport")) Is Nothing) Then
                MyBase.Tables.Add(New tblOverallErrorsSubReportDataTable(ds.Tables("tblOverallErrorsSubReport")))
            End If
            If (Not (ds.Tables("tblImport")) Is Nothing) Then
                MyBase.Tables.Add(New tblImportDataTable(ds.Tables("tblImport")))
            End If
            If (Not (ds.Tables("tblItemPrice")) Is Nothing) Then
                MyBase.Tables.Add(New tblItemPriceDataTable(ds.Tables("tblItemPrice")))
            End If
            If (Not (ds.Tables("tblMassChange")) Is Nothing) Then
                MyBase.Tables.Add(New tblMassChangeDataTable(ds.Tables("tblMassChange")))
            End If
            If (Not (ds.Tables("tblQuoteSummary")) Is Nothing) Then
                MyBase.Tables.Add(New tblQuoteSummaryDataTable(ds.Tables("tblQuoteSummary")))
            End If
            If (Not (ds.Tables("tblPdfPrintSummary")) Is Nothing) Then
                MyBase.Tables.Add(New tblPdfPrintSummaryDataTable(ds.Tables("tblPdfPrintSummary")))
            End If
            If (Not (ds.Tables("tblConvertToOrder")) Is Nothing) Then
                MyBase.Tables.Add(New tblConvertToOrderDataTable(ds.Tables("tblConvertToOrder")))
            End If
            If (Not (ds.Tables("tblOrderStatus")) Is Nothing) Then
                MyBase.Tables.Add(New tblOrderStatusDataTable(ds.Tables("tblOrderStatus")))
            End If
            If (Not (ds.Tables("tblProtection")) Is Nothing) Then
                MyBase.Tables.Add(New tblProtectionDataTable(ds.Tables("tblProtection")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblSummaryCost() As tblSummaryCostDataTable
        Get
            Return Me.tabletblSummaryCost
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblQuoteErrorsSubReport() As tblQuoteErrorsSubReportDataTable
        Get
            Return Me.tabletblQuoteErrorsSubReport
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblOperationLog() As tblOperationLogDataTable
        Get
            Return Me.tabletblOperationLog
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblWarranty() As tblWarrantyDataTable
        Get
            Return Me.tabletblWarranty
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblLineItems() As tblLineItemsDataTable
        Get
            Return Me.tabletblLineItems
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblServiceCase() As tblServiceCaseDataTable
        Get
            Return Me.tabletblServiceCase
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblOverallErrorsSubReport() As tblOverallErrorsSubReportDataTable
        Get
            Return Me.tabletblOverallErrorsSubReport
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblImport() As tblImportDataTable
        Get
            Return Me.tabletblImport
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblItemPrice() As tblItemPriceDataTable
        Get
            Return Me.tabletblItemPrice
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblMassChange() As tblMassChangeDataTable
        Get
            Return Me.tabletblMassChange
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblQuoteSummary() As tblQuoteSummaryDataTable
        Get
            Return Me.tabletblQuoteSummary
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblPdfPrintSummary() As tblPdfPrintSummaryDataTable
        Get
            Return Me.tabletblPdfPrintSummary
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblConvertToOrder() As tblConvertToOrderDataTable
        Get
            Return Me.tabletblConvertToOrder
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblOrderStatus() As tblOrderStatusDataTable
        Get
            Return Me.tabletblOrderStatus
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tblProtection() As tblProtectionDataTable
        Get
            Return Me.tabletblProtection
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As ReportsDataset = CType(MyBase.Clone,ReportsDataset)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("tblSummaryCost")) Is Nothing) Then
                MyBase.Tables.Add(New tblSummaryCostDataTable(ds.Tables("tblSummaryCost")))
            End If
            If (Not (ds.Tables("tblQuoteErrorsSubReport")) Is Nothing) Then
                MyBase.Tables.Add(New tblQuoteErrorsSubReportDataTable(ds.Tables("tblQuoteErrorsSubReport")))
            End If
            If (Not (ds.Tables("tblOperationLog")) Is Nothing) Then
                MyBase.Tables.Add(New tblOperationLogDataTable(ds.Tables("tblOperationLog")))
            End If
            If (Not (ds.Tables("tblWarranty")) Is Nothing) Then
                MyBase.Tables.Add(New tblWarrantyDataTable(ds.Tables("tblWarranty")))
            End If
            If (Not (ds.Tables("tblLineItems")) Is Nothing) Then
                MyBase.Tables.Add(New tblLineItemsDataTable(ds.Tables("tblLineItems")))
            End If
            If (Not (ds.Tables("tblServiceCase")) Is Nothing) Then
                MyBase.Tables.Add(New tblServiceCaseDataTable(ds.Tables("tblServiceCase")))
            End If
            If (Not (ds.Tables("tblOverallErrorsSubReport")) Is Nothing) Then
                MyBase.Tables.Add(New tblOverallErrorsSubReportDataTable(ds.Tables("tblOverallErrorsSubReport")))
            End If
            If (Not (ds.Tables("tblImport")) Is Nothing) Then
                MyBase.Tables.Add(New tblImportDataTable(ds.Tables("tblImport")))
            End If
            If (Not (ds.Tables("tblItemPrice")) Is Nothing) Then
                MyBase.Tables.Add(New tblItemPriceDataTable(ds.Tables("tblItemPrice")))
            End If
            If (Not (ds.Tables("tblMassChange")) Is Nothing) Then
                MyBase.Tables.Add(New tblMassChangeDataTable(ds.Tables("tblMassChange")))
            End If
            If (Not (ds.Tables("tblQuoteSummary")) Is Nothing) Then
                MyBase.Tables.Add(New tblQuoteSummaryDataTable(ds.Tables("tblQuoteSummary")))
            End If
            If (Not (ds.Tables("tblPdfPrintSummary")) Is Nothing) Then
                MyBase.Tables.Add(New tblPdfPrintSummaryDataTable(ds.Tables("tblPdfPrintSummary")))
            End If
            If (Not (ds.Tables("tblConvertToOrder")) Is Nothing) Then
                MyBase.Tables.Add(New tblConvertToOrderDataTable(ds.Tables("tblConvertToOrder")))
            End If
            If (Not (ds.Tables("tblOrderStatus")) Is Nothing) Then
                MyBase.Tables.Add(New tblOrderStatusDataTable(ds.Tables("tblOrderStatus")))
            End If
            If (Not (ds.Tables("tblProtection")) Is Nothing) Then
                MyBase.Tables.Add(New tblProtectionDataTable(ds.Tables("tblProtection")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tabletblSummaryCost = CType(MyBase.Tables("tblSummaryCost"),tblSummaryCostDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblSummaryCost) Is Nothing) Then
                Me.tabletblSummaryCost.InitVars
            End If
        End If
        Me.tabletblQuoteErrorsSubReport = CType(MyBase.Tables("tblQuoteErrorsSubReport"),tblQuoteErrorsSubReportDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblQuoteErrorsSubReport) Is Nothing) Then
                Me.tabletblQuoteErrorsSubReport.InitVars
            End If
        End If
        Me.tabletblOperationLog = CType(MyBase.Tables("tblOperationLog"),tblOperationLogDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblOperationLog) Is Nothing) Then
                Me.tabletblOperationLog.InitVars
            End If
        End If
        Me.tabletblWarranty = CType(MyBase.Tables("tblWarranty"),tblWarrantyDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblWarranty) Is Nothing) Then
                Me.tabletblWarranty.InitVars
            End If
        End If
        Me.tabletblLineItems = CType(MyBase.Tables("tblLineItems"),tblLineItemsDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblLineItems) Is Nothing) Then
                Me.tabletblLineItems.InitVars
            End If
        End If
        Me.tabletblServiceCase = CType(MyBase.Tables("tblServiceCase"),tblServiceCaseDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblServiceCase) Is Nothing) Then
                Me.tabletblServiceCase.InitVars
            End If
        End If
        Me.tabletblOverallErrorsSubReport = CType(MyBase.Tables("tblOverallErrorsSubReport"),tblOverallErrorsSubReportDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblOverallErrorsSubReport) Is Nothing) Then
                Me.tabletblOverallErrorsSubReport.InitVars
            End If
        End If
        Me.tabletblImport = CType(MyBase.Tables("tblImport"),tblImportDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblImport) Is Nothing) Then
                Me.tabletblImport.InitVars
            End If
        End If
        Me.tabletblItemPrice = CType(MyBase.Tables("tblItemPrice"),tblItemPriceDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblItemPrice) Is Nothing) Then
                Me.tabletblItemPrice.InitVars
            End If
        End If
        Me.tabletblMassChange = CType(MyBase.Tables("tblMassChange"),tblMassChangeDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblMassChange) Is Nothing) Then
                Me.tabletblMassChange.InitVars
            End If
        End If
        Me.tabletblQuoteSummary = CType(MyBase.Tables("tblQuoteSummary"),tblQuoteSummaryDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblQuoteSummary) Is Nothing) Then
                Me.tabletblQuoteSummary.InitVars
            End If
        End If
        Me.tabletblPdfPrintSummary = CType(MyBase.Tables("tblPdfPrintSummary"),tblPdfPrintSummaryDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblPdfPrintSummary) Is Nothing) Then
                Me.tabletblPdfPrintSummary.InitVars
            End If
        End If
        Me.tabletblConvertToOrder = CType(MyBase.Tables("tblConvertToOrder"),tblConvertToOrderDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblConvertToOrder) Is Nothing) Then
                Me.tabletblConvertToOrder.InitVars
            End If
        End If
        Me.tabletblOrderStatus = CType(MyBase.Tables("tblOrderStatus"),tblOrderStatusDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblOrderStatus) Is Nothing) Then
                Me.tabletblOrderStatus.InitVars
            End If
        End If
        Me.tabletblProtection = CType(MyBase.Tables("tblProtection"),tblProtectionDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletblProtection) Is Nothing) Then
                Me.tabletblProtection.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "ReportsDataset"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ReportsDataset.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tabletblSummaryCost = New tblSummaryCostDataTable()
        MyBase.Tables.Add(Me.tabletblSummaryCost)
        Me.tabletblQuoteErrorsSubReport = New tblQuoteErrorsSubReportDataTable()
        MyBase.Tables.Add(Me.tabletblQuoteErrorsSubReport)
        Me.tabletblOperationLog = New tblOperationLogDataTable()
        MyBase.Tables.Add(Me.tabletblOperationLog)
        Me.tabletblWarranty = New tblWarrantyDataTable()
        MyBase.Tables.Add(Me.tabletblWarranty)
        Me.tabletblLineItems = New tblLineItemsDataTable()
        MyBase.Tables.Add(Me.tabletblLineItems)
        Me.tabletblServiceCase = New tblServiceCaseDataTable()
        MyBase.Tables.Add(Me.tabletblServiceCase)
        Me.tabletblOverallErrorsSubReport = New tblOverallErrorsSubReportDataTable()
        MyBase.Tables.Add(Me.tabletblOverallErrorsSubReport)
        Me.tabletblImport = New tblImportDataTable()
        MyBase.Tables.Add(Me.tabletblImport)
        Me.tabletblItemPrice = New tblItemPriceDataTable()
        MyBase.Tables.Add(Me.tabletblItemPrice)
        Me.tabletblMassChange = New tblMassChangeDataTable()
        MyBase.Tables.Add(Me.tabletblMassChange)
        Me.tabletblQuoteSummary = New tblQuoteSummaryDataTable()
        MyBase.Tables.Add(Me.tabletblQuoteSummary)
        Me.tabletblPdfPrintSummary = New tblPdfPrintSummaryDataTable()
        MyBase.Tables.Add(Me.tabletblPdfPrintSummary)
        Me.tabletblConvertToOrder = New tblConvertToOrderDataTable()
        MyBase.Tables.Add(Me.tabletblConvertToOrder)
        Me.tabletblOrderStatus = New tblOrderStatusDataTable()
        MyBase.Tables.Add(Me.tabletblOrderStatus)
        Me.tabletblProtection = New tblProtectionDataTable()
        MyBase.Tables.Add(Me.tabletblProtection)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetblSummaryCost() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetblQuoteErrorsSubReport() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetblOperationLog() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetblWarranty() As Boolean
        Return false
    End Function
    
End Class
