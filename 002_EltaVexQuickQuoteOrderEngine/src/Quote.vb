' Holds one quote or order: its header fields, customers, project data, and child objects (lines,
' per-catalog settings, discounts, payments, additional charges, notes, service case). Most of the
' child objects are created on first access, and Save writes most of them only if they were
' created. The one-letter Status code decides the quote type. The Status setter derives mbIsOrder
' and the description from it, and IsQuote, IsReplacementOrder and IsServiceCase test the same
' code, so lazy getters, validation and discount loading all branch on it. Export readiness is a
' chain: IsExportable feeds IsComplete, which feeds IsTransferrable, and most stages run only
' while the code is still NoError; GetExportErrorText turns a code into a message. Copy and paste
' of lines goes through the shared gcolCopiedDetails list, which CopyDetails fills and
' PasteDetails reads after CanPasteDetails.
Imports System.Collections.Specialized
Imports System.Text
Imports EltaVex.QuickQuote.Enumerations
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.MeasurementDevice
Imports NLog

''' <summary>
''' The export interface is met by private ICEQuote_ members that read the same fields as IQuote.
''' Export therefore sees the same header values, except that its CustomColourCharge is the total
''' over all catalogs rather than one catalog's charge.
''' </summary>
Public Class Quote
  Implements IQuote
  Implements ICloneable

  Implements CustomExport.IQuote

  ''' <summary>
  ''' NLog logger for this class; in this file only CustomColourCheck writes to it, when an
  ''' exception passes through before being rethrown.
  ''' </summary>
  Private ReadOnly m_logger As Logger = LogManager.GetCurrentClassLogger()

  ''' <summary>
  ''' Taken from the shared container once in the constructor. Catalog lookups and licence checks go
  ''' through mrCatalogManager, and clones made by MemberwiseClone share the same instance.
  ''' </summary>
  Private mrCatalogManager As ICatalogManager
  ''' <summary>
  ''' Supplies the user name for a new quote and the customer number that IsTransferrable compares
  ''' with "SALES".
  ''' </summary>
  Private mrSettings As ISettings
  ''' <summary>
  ''' Written only by the Status setter, so StatusDescription returns Nothing until a status has
  ''' been assigned; the constructor assigns none.
  ''' </summary>
  Private msStatusDescription As String

  ''' <summary>
  ''' Derived, never set directly: the Status setter makes it True for any code not found in
  ''' "AQTISWYPFJX", for example "O", "R" or "D". Replacement and service statuses leave it False,
  ''' so IsOrder is False for a replacement order.
  ''' </summary>
  Private mbIsOrder As Boolean

  Private m_sQuoteNumber As String
  Private m_dQuoteDate As Date
  Private m_dModifiedDate As Date
  Private mdtAvailabilityDate As Date
  Private m_sProject As String
  Private m_sLotNo As String
  Private m_sPhase As String
  Private m_sModel As String
  Private m_sElevation As String
  Private m_sCustomerPO As String
  Private m_sNewCustomerPO As String
  Private m_sJobName As String
  Private m_sReference As String
  Private m_sComments As String

  ''' <summary>
  ''' m_cListTotal and m_cNetTotal are recomputed by UpdatePrice from stored line totals and
  ''' charges. m_Discount and m_TotalGross are recomputed by UpdateTotalDiscountandGross during
  ''' Save, so values put in through their setters last only until the next Save.
  ''' </summary>
  Private m_cListTotal As Double
  Private m_cNetTotal As Double
  Private m_cStoreDeposit As Double
  Private m_Discount As Double
  Private m_TotalGross As Double
  Private m_TotalUnitGross As Double

  Private m_sContractNo As String
  Private m_sStatus As String

  ''' <summary>
  ''' Set True by UpdatePrice and cleared at the end of Save; no other member of this class changes
  ''' it except the Dirty setter.
  ''' </summary>
  Private m_fDirty As Boolean
  Private m_fExport As Boolean
  Private m_fConvert As Boolean

  Private m_sSalesman As String
  Private m_sOrderCode As String
  Private m_sInUseBy As String
  ''' <summary>
  ''' Raised by PasteDetails when a pasted line carries a different quote number; this class only
  ''' sets it and exposes it through RepriceQuote.
  ''' </summary>
  Private m_repriceQuote As Boolean

  Private m_sStoreNumber As String
  Private m_sTitanOrderNumber As String
  Private m_SDACode As String
  Private m_sTHDOrderNumber As String

  ''' <summary>
  ''' Zero marks a quote with no stored row. Save calls InsertQuote in that case and UpdateQuote
  ''' otherwise, and Clone resets it to zero so a clone goes down the insert path.
  ''' </summary>
  Private m_nItemID As Integer
  Private m_oShipTo As Customer
  Private m_oSoldTo As Customer
  Private m_QuoteProject As QuoteProject

  ''' <summary>
  ''' The constructor starts every new quote at Standard. GetRequestedDate adds shipping days
  ''' according to it, and IsTransferrable rejects Undefined when any line has a status code.
  ''' </summary>
  Private m_iShippingMethod As EServiceOrderShippingMethod

  Private m_taxes As ITaxRateCollection
  Private mbAccrueTax2ToTax1 As Boolean

  Private mbUseEndCustDiscount As Boolean

  ''' <summary>
  ''' These start as Nothing and are built by their properties on first use. Save and Clone act on
  ''' each only if it has been built, except the line collection, which both reach through Details
  ''' and so always build.
  ''' </summary>
  Private m_details As Details
  Private m_quoteSettingsList As QuoteSettingsList
  Private m_discounts As IDiscountRepository
  Private m_serviceCase As ServiceCase
  Private m_payments As Payments
  Private m_additionalCharges As AdditionalChargeCollection

  ''' <summary>
  ''' Created on demand only for replacement orders, or eagerly by MakeReplacementOrder; Save writes
  ''' it only when present.
  ''' </summary>
  Private mrQuoteNotes As QuoteNotes

  ''' <summary>
  ''' Starts as none, and IsTransferrable refuses transfer while it stays none.
  ''' </summary>
  Private m_constructionType As ConstructionTypes = ConstructionTypes.none

  Private m_NumberOfFloors As Integer = 0

  Private m_weightedAvgShgc As Double
  Private m_weightedAvguFactor As Double

  ' Weighted averages for SHGC and UFactor for the state dependent calculation
  Public Property WeightedAvguFactor As Double Implements IQuote.WeightedAvguFactor
    Get
      Return m_weightedAvguFactor
    End Get
    Set
      m_weightedAvguFactor = Value
    End Set
  End Property

  Public Property WeightedAvgShgc As Double Implements IQuote.WeightedAvgShgc
    Get
      Return m_weightedAvgShgc
    End Get
    Set
      m_weightedAvgShgc = Value
    End Set
  End Property

  Public Property AccrueTax2ToTax1 As Boolean Implements IQuote.AccrueTax2ToTax1
    Get
      Return mbAccrueTax2ToTax1
    End Get
    Set(value As Boolean)
      mbAccrueTax2ToTax1 = value
    End Set
  End Property

  ''' <summary>
  ''' Built on first access with the ItemID current at that moment. MakeReplacementOrder replaces
  ''' it, and Clone gives the clone its own copy.
  ''' </summary>
  Public ReadOnly Property AdditionalCharges As AdditionalChargeCollection
    Get
      On Error GoTo ErrorHandler
      If m_additionalCharges Is Nothing Then
        m_additionalCharges = New AdditionalChargeCollection(ItemID)
      End If
      Return m_additionalCharges
' In this handler pattern, Resume re-executes the statement that raised the error when ErrMustStop
' returns True. Otherwise ErrorIn receives the member name and arguments. Most members of this
' class end the same way.
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.AdditionalCharges", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  ''' <summary>
  ''' Interface form of AdditionalCharges, returning the same lazily built collection typed as
  ''' IAdditionalChargeCollection.
  ''' </summary>
  Private ReadOnly Property IQuote_AdditionalCharges As IAdditionalChargeCollection Implements IQuote.AdditionalCharges
    Get
      On Error GoTo ErrorHandler
      Return AdditionalCharges
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.IQuote_AdditionalCharges", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Public Property AvailabilityDate() As Date Implements IQuote.AvailabilityDate
    Get
      Return mdtAvailabilityDate
    End Get
    Set(ByVal Value As Date)
      mdtAvailabilityDate = Value
    End Set
  End Property

  Public Property Comments() As String Implements IQuote.Comments
    Get
      Return m_sComments
    End Get
    Set(ByVal Value As String)
      m_sComments = Value
    End Set
  End Property

  Public Property ConstructionType As ConstructionTypes Implements IQuote.ConstructionType
    Get
      Return m_constructionType
    End Get
    Set(value As ConstructionTypes)
      m_constructionType = value
    End Set
  End Property

  Public Property ContractNo() As String Implements IQuote.ContractNo
    Get
      Return m_sContractNo
    End Get
    Set(ByVal Value As String)
      m_sContractNo = Value
    End Set
  End Property

  Public Property Convert() As Boolean Implements IQuote.Convert
    Get
      Return m_fConvert
    End Get
    Set(ByVal Value As Boolean)
      m_fConvert = Value
    End Set
  End Property

  Public Property TotalGross() As Double Implements IQuote.TotalGross
    Get
      Return m_TotalGross
    End Get
    Set(value As Double)
      m_TotalGross = value
    End Set
  End Property
  Public Property TotalUnitGross() As Double Implements IQuote.TotalUnitGross
    Get
      Return m_TotalUnitGross
    End Get
    Set(value As Double)
      m_TotalUnitGross = value
    End Set
  End Property

  Public Property TotalDiscount() As Double Implements IQuote.TotalDiscount
    Get
      Return m_Discount
    End Get
    Set(value As Double)
      m_Discount = value
    End Set
  End Property

  ''' <summary>
  ''' Each catalog keeps its own custom colour charge on its entry in QuoteSettings. Reading or
  ''' writing here goes through that property, which creates the settings list first if needed, and
  ''' the indexer selects the entry for igCatalogID.
  ''' </summary>
  Public Property CustomColourCharge(igCatalogID As Guid) As Double Implements IQuote.CustomColourCharge
    Get
      On Error GoTo ErrorHandler
      Return QuoteSettings(igCatalogID).CustomColourCharge
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.CustomColourCharge", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
    Set(ByVal value As Double)
      On Error GoTo ErrorHandler
      QuoteSettings(igCatalogID).CustomColourCharge = value
      Exit Property
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.CustomColourCharge(value)", value, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Set
  End Property

  Public ReadOnly Property CustomColourChargeTotal() As Double Implements IQuote.CustomColourChargeTotal
    Get
      Dim dtotal As Double = 0
      On Error GoTo ErrorHandler
      ' Adds the charge of every settings entry, so an empty settings list totals 0.
      ' ICEQuote_CustomColourCharge and UpdatePrice both use this total.
      For Each qs As IQuoteSettings In QuoteSettings
        dtotal += qs.CustomColourCharge
      Next
      Return dtotal
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.CustomColourChargeTotal", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Public Property CustomerPO() As String Implements IQuote.CustomerPO
    Get
      Return m_sCustomerPO
    End Get
    Set(ByVal Value As String)
      m_sCustomerPO = Value
    End Set
  End Property

  Public Property JobName() As String Implements IQuote.JobName
    Get
      Return m_sJobName
    End Get
    Set(ByVal Value As String)
      m_sJobName = Value
    End Set
  End Property

  ''' <summary>
  ''' Loads the line collection once, on first access, and keeps it until Clone gives a copy its own
  ''' collection. IsMultiCatalogQuote, the export catalog lookups and PasteDetail read m_details
  ''' directly, so they see lines only after this getter has filled the field.
  ''' </summary>
  Public ReadOnly Property Details() As Details
    Get
      On Error GoTo ErrorHandler
      If m_details Is Nothing Then
        m_details = New Details(Me, False)
        m_details.Load()
      End If
      Return m_details
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.Details", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Private ReadOnly Property IQuote_Details As IDetailCollection Implements IQuote.Details
    Get
      On Error GoTo ErrorHandler
      Return Details
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.IQuote_Details", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Public Property Dirty() As Boolean Implements IQuote.Dirty
    Get
      Return m_fDirty
    End Get
    Set(ByVal Value As Boolean)
      m_fDirty = Value
    End Set
  End Property

  Public Property Elevation() As String Implements IQuote.Elevation
    Get
      Return m_sElevation
    End Get
    Set(ByVal Value As String)
      m_sElevation = Value
    End Set
  End Property

  Public Property Export() As Boolean Implements IQuote.Export
    Get
      Return m_fExport
    End Get
    Set(ByVal Value As Boolean)
      m_fExport = Value
    End Set
  End Property

  Public Property InUseBy() As String Implements IQuote.InUseBy
    Get
      Return m_sInUseBy
    End Get
    Set(ByVal Value As String)
      m_sInUseBy = Value
    End Set
  End Property

  ''' <summary>
  ''' True only for statuses outside "AQTISWYPFJX"; the Status setter computes it.
  ''' </summary>
  Public ReadOnly Property IsOrder() As Boolean Implements IQuote.IsOrder, CustomExport.IQuote.IsOrder
    Get
      Return mbIsOrder
    End Get
  End Property

  Public ReadOnly Property IsQuote() As Boolean Implements IQuote.IsQuote
    Get
      ' Comparison binds tighter than And, so this reads (mbIsOrder = False) And
      ' (IsReplacementOrder = False), with both sides evaluated. The service statuses S, W and Y
      ' satisfy both, so a service case also reports IsQuote True. LoadDiscountsFromQuoteDB and
      ' SaveDiscounts branch on that result.
      Return mbIsOrder = False And IsReplacementOrder = False
    End Get
  End Property

  Public ReadOnly Property IsReplacementOrder() As Boolean Implements IQuote.IsReplacementOrder, CustomExport.IQuote.IsReplacementOrder
    Get
      ' InStr looks for the status inside "PFJ", ignoring case. Status "F" is found at position 2
      ' and gives True, while "O" returns 0 and gives False. IsServiceCase uses the same test with
      ' "SWY".
      Return 0 <> InStr(1, "PFJ", m_sStatus, vbTextCompare)
    End Get
  End Property

  ''' <summary>
  ''' True only for a commercial building type with a non-empty ProjectId; other building types fall
  ''' out of the Select and return False. IsTransferrable reaches this through IsCommercialProject
  ''' to apply the approval status.
  ''' </summary>
  Private Function IsCommercial() As Boolean
    Select Case QuoteProject.BuildingType
      Case BuildingTypes.CommercialBuilding
        If QuoteProject.ProjectId <> String.Empty Then Return True

    End Select
    Return False
  End Function

  Public ReadOnly Property IsServiceCase() As Boolean Implements IQuote.IsServiceCase, CustomExport.IQuote.IsServiceCase
    Get
      Return 0 <> InStr(1, "SWY", m_sStatus, vbTextCompare)
    End Get
  End Property

  Public ReadOnly Property IsCommercialProject() As Boolean Implements IQuote.IsCommercialProject
    Get
      Return IsCommercial()
    End Get
  End Property

  ''' <summary>
  ''' Read-only interface view of the same ID. The Friend setter below is called in this class only
  ''' by Clone.
  ''' </summary>
  Private ReadOnly Property IQuote_ItemID() As Integer Implements IQuote.ItemID
    Get
      Return m_nItemID
    End Get
  End Property

  Friend Property ItemID() As Integer
    Get
      Return m_nItemID
    End Get
    Set(value As Integer)
      m_nItemID = value
    End Set
  End Property

  Public Property ListTotal() As Double Implements IQuote.ListTotal
    Get
      Return m_cListTotal
    End Get
    Set(ByVal Value As Double)
      m_cListTotal = Value
    End Set
  End Property

  Public Property LotNo() As String Implements IQuote.LotNo
    Get
      Return m_sLotNo
    End Get
    Set(ByVal Value As String)
      m_sLotNo = Value
    End Set
  End Property

  Public Property Model() As String Implements IQuote.Model
    Get
      Return m_sModel
    End Get
    Set(ByVal Value As String)
      m_sModel = Value
    End Set
  End Property

  Public Property ModifiedDate() As Date Implements IQuote.ModifiedDate
    Get
      Return m_dModifiedDate
    End Get
    Set(ByVal Value As Date)
      m_dModifiedDate = Value
    End Set
  End Property

  ''' <summary>
  ''' Same per-catalog lookup as CustomColourCharge, but for the net charge, which UpdatePrice adds
  ''' into the net total.
  ''' </summary>
  Public Property NetCustomColourCharge(igCatalogID As Guid) As Double Implements IQuote.NetCustomColourCharge
    Get
      On Error GoTo ErrorHandler
      Return QuoteSettings(igCatalogID).NetCustomColourCharge
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.NetCustomColourCharge", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
    Set(ByVal value As Double)
      On Error GoTo ErrorHandler
      QuoteSettings(igCatalogID).NetCustomColourCharge = value
      Exit Property
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.NetCustomColourCharge(value)", value, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Set
  End Property

  Public ReadOnly Property NetCustomColourChargeTotal() As Double Implements IQuote.NetCustomColourChargeTotal
    Get
      Dim dtotal As Double = 0
      On Error GoTo ErrorHandler
      ' Added up like CustomColourChargeTotal; an empty settings list gives 0.
      For Each qs As IQuoteSettings In QuoteSettings
        dtotal += qs.NetCustomColourCharge
      Next
      Return dtotal
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.NetCustomColourChargeTotal", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Public Property NetTotal() As Double Implements IQuote.NetTotal
    Get
      Return m_cNetTotal
    End Get
    Set(ByVal Value As Double)
      m_cNetTotal = Value
    End Set
  End Property

  Public Property NewPO() As String Implements IQuote.NewPO
    Get
      Return m_sNewCustomerPO
    End Get
    Set(ByVal Value As String)
      m_sNewCustomerPO = Value
    End Set
  End Property

  Public Property OrderCode() As String Implements IQuote.OrderCode
    Get
      Return m_sOrderCode
    End Get
    Set(ByVal Value As String)
      m_sOrderCode = Value
    End Set
  End Property

  Public Property Phase() As String Implements IQuote.Phase
    Get
      Return m_sPhase
    End Get
    Set(ByVal Value As String)
      m_sPhase = Value
    End Set
  End Property

  Public Property Project() As String Implements IQuote.Project
    Get
      Return m_sProject
    End Get
    Set(ByVal Value As String)
      m_sProject = Value
    End Set
  End Property

  Public Property QuoteDate() As Date Implements IQuote.QuoteDate
    Get
      Return m_dQuoteDate
    End Get
    Set(ByVal Value As Date)
      m_dQuoteDate = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns Nothing unless the quote is a replacement order. Once created, the notes stay cached
  ''' even if Status later changes.
  ''' </summary>
  Public ReadOnly Property QuoteNotes() As QuoteNotes
    Get
      On Error GoTo ErrorHandler
      If mrQuoteNotes Is Nothing AndAlso IsReplacementOrder Then
        mrQuoteNotes = New QuoteNotes(Me)
      End If
      Return mrQuoteNotes
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.QuoteNotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Private ReadOnly Property IQuote_QuoteNotes As IQuoteNotes Implements IQuote.QuoteNotes
    Get
      On Error GoTo ErrorHandler
      Return QuoteNotes
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.IQuote_QuoteNotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Public Property QuoteNumber() As String Implements IQuote.QuoteNumber
    Get
      Return m_sQuoteNumber
    End Get
    Set(ByVal Value As String)
      m_sQuoteNumber = Value
    End Set
  End Property

  ''' <summary>
  ''' Created once per instance with this quote as owner. CanPasteDetails goes through this
  ''' property, and that call fills m_quoteSettingsList before PasteDetails indexes the field
  ''' directly.
  ''' </summary>
  Public ReadOnly Property QuoteSettings() As IQuoteSettingsCollection Implements IQuote.QuoteSettings
    Get
      On Error GoTo ErrorHandler
      If m_quoteSettingsList Is Nothing Then
        m_quoteSettingsList = New QuoteSettingsList(Me)
      End If
      Return m_quoteSettingsList
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.QuoteSettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Public Property Reference() As String Implements IQuote.Reference
    Get
      Return m_sReference
    End Get
    Set(ByVal Value As String)
      m_sReference = Value
    End Set
  End Property

  Public Property RepriceQuote() As Boolean Implements IQuote.RepriceQuote
    Get
      Return m_repriceQuote
    End Get
    Set(ByVal value As Boolean)
      m_repriceQuote = value
    End Set
  End Property

  Public Property SalesmanName() As String Implements IQuote.SalesmanName
    Get
      Return m_sSalesman
    End Get
    Set(ByVal Value As String)
      m_sSalesman = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns Nothing unless the status is S, W or Y; MakeServiceCase creates the object eagerly
  ''' instead. GetOrderCode reads the field, not this property.
  ''' </summary>
  Friend ReadOnly Property ServiceCase() As ServiceCase
    Get
      On Error GoTo ErrorHandler
      If m_serviceCase Is Nothing AndAlso IsServiceCase Then
        m_serviceCase = New ServiceCase(Me)
      End If
      Return m_serviceCase
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.ServiceCase", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Private ReadOnly Property IQuote_ServiceCase As IServiceCase Implements IQuote.ServiceCase
    Get
      On Error GoTo ErrorHandler
      Return ServiceCase
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.IQuote_ServiceCase", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Public Property ShippingMethod() As EServiceOrderShippingMethod Implements IQuote.ShippingMethod
    Get
      Return m_iShippingMethod
    End Get
    Set(value As EServiceOrderShippingMethod)
      m_iShippingMethod = value
    End Set
  End Property

  Friend Property ShipTo() As Customer
    Get
      Return m_oShipTo
    End Get
    Set(value As Customer)
      m_oShipTo = value
    End Set
  End Property

  ''' <summary>
  ''' The interface setter stores an ICustomer into the Customer-typed field, so the conversion
  ''' succeeds only when the value is a Customer instance.
  ''' </summary>
  Private Property IQuote_ShipTo() As ICustomer Implements IQuote.ShipTo
    Get
      Return m_oShipTo
    End Get
    Set(value As ICustomer)
      m_oShipTo = value
    End Set
  End Property

  Friend Property SoldTo() As Customer
    Get
      Return m_oSoldTo
    End Get
    Set(value As Customer)
      m_oSoldTo = value
    End Set
  End Property

  Private Property IQuote_SoldTo() As ICustomer Implements IQuote.SoldTo
    Get
      Return m_oSoldTo
    End Get
    Set(value As ICustomer)
      m_oSoldTo = value
    End Set
  End Property

  ''' <summary>
  ''' Stores the code in upper case, then derives mbIsOrder and the description from it. Example:
  ''' assigning "o" stores "O", which is absent from "AQTISWYPFJX", so IsOrder becomes True and the
  ''' description is the Order resource. "A" and "Q" share the Quote description, and "X" is in the
  ''' non-order list but has no case, so it gets "???".
  ''' </summary>
  Public Property Status() As String Implements IQuote.Status
    Get
      Return m_sStatus
    End Get
    Set(ByVal Value As String)
      m_sStatus = UCase$(Value)
      ' Same InStr containment test as IsReplacementOrder, against the full list of non-order
      ' codes.
      mbIsOrder = 0 = InStr(1, "AQTISWYPFJX", m_sStatus, vbTextCompare)
      Select Case m_sStatus
        Case "A"
          msStatusDescription = My.Resources.I18nQuote.Quote
        Case "Q"
          msStatusDescription = My.Resources.I18nQuote.Quote
        Case "O"
          msStatusDescription = My.Resources.I18nQuote.Order
        Case "T"
          msStatusDescription = My.Resources.I18nQuote.ExportedQuote
        Case "I"
          msStatusDescription = My.Resources.I18nQuote.ImportedQuote
        Case "R"
          msStatusDescription = My.Resources.I18nQuote.ExportedOrder
        Case "D"
          msStatusDescription = My.Resources.I18nQuote.ImportedOrder
        Case "S"
          msStatusDescription = My.Resources.I18nQuote.ServiceOrder
        Case "Y"
          msStatusDescription = My.Resources.I18nQuote.ExportedServiceOrder
        Case "W"
          msStatusDescription = My.Resources.I18nQuote.ImportedServiceOrder
        Case "P"
          msStatusDescription = My.Resources.I18nQuote.ReplacementOrder
        Case "F"
          msStatusDescription = My.Resources.I18nQuote.ExportedReplacementOrder
        Case "J"
          msStatusDescription = My.Resources.I18nQuote.ImportedReplacementOrder
        Case Else
          msStatusDescription = "???"
      End Select
    End Set
  End Property

  Public ReadOnly Property StatusDescription() As String Implements IQuote.StatusDescription
    Get
      Return msStatusDescription
    End Get
  End Property

  ''' <summary>
  ''' Created in the constructor and never replaced in this class; Clone hands the clone the same
  ''' instance.
  ''' </summary>
  Public ReadOnly Property Taxes As ITaxRateCollection Implements IQuote.Taxes
    Get
      Return m_taxes
    End Get
  End Property

  ''' <summary>
  ''' Uses only the catalog of the first line and returns its company database ID. It returns an
  ''' empty string when there are no lines or the catalog lookup yields Nothing. The two members
  ''' below follow the same pattern for the company EPC ID and the quote prefix.
  ''' </summary>
  Private ReadOnly Property ICEQuote_CatalogCompanyName As String Implements CustomExport.IQuote.CatalogCompanyName
    Get
      On Error GoTo ErrorHandler
      Dim catalog As ICatalog = Nothing
      ICEQuote_CatalogCompanyName = String.Empty

      If m_details.Count > 0 Then
        catalog = mrCatalogManager.Catalogs(m_details(0).CatalogID)
      End If

      If catalog IsNot Nothing Then
        ICEQuote_CatalogCompanyName = catalog.CatalogConfig.CompanyDatabaseID
      End If

      Exit Property
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.ICEQuote_CatalogCompanyName", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Private ReadOnly Property ICEQuote_CatalogEPCID As String Implements CustomExport.IQuote.CatalogMidevioID
    Get
      On Error GoTo ErrorHandler
      Dim catalog As ICatalog = Nothing
      ICEQuote_CatalogEPCID = String.Empty

      If m_details.Count > 0 Then
        catalog = mrCatalogManager.Catalogs(m_details(0).CatalogID)
      End If

      If catalog IsNot Nothing Then
        ICEQuote_CatalogEPCID = catalog.CatalogConfig.CompanyEPCID
      End If

      Exit Property
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.ICEQuote_CatalogEPCID", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Private ReadOnly Property ICEQuote_CatalogQuotePrefix As String Implements CustomExport.IQuote.CatalogQuotePrefix
    Get
      On Error GoTo ErrorHandler
      Dim catalog As ICatalog = Nothing
      ICEQuote_CatalogQuotePrefix = String.Empty

      If m_details.Count > 0 Then
        catalog = mrCatalogManager.Catalogs(m_details(0).CatalogID)
      End If

      If catalog IsNot Nothing Then
        ICEQuote_CatalogQuotePrefix = catalog.CatalogConfig.QuotePrefix
      End If

      Exit Property
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.ICEQuote_CatalogQuotePrefix", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Private ReadOnly Property ICEQuote_Comments As String Implements CustomExport.IQuote.Comments
    Get
      Return m_sComments
    End Get
  End Property

  Private ReadOnly Property ICEQuote_ConstructionType As ConstructionTypes Implements CustomExport.IQuote.ConstructionType
    Get
      Return m_constructionType
    End Get
  End Property

  ''' <summary>
  ''' The export interface calls the quote date Created and the modified date Modified.
  ''' </summary>
  Private ReadOnly Property ICEQuote_Created As Date Implements CustomExport.IQuote.Created
    Get
      Return m_dQuoteDate
    End Get
  End Property

  Private ReadOnly Property ICEQuote_CustomColourCharge As Double Implements CustomExport.IQuote.CustomColourCharge
    Get
      On Error GoTo ErrorHandler
      Return CustomColourChargeTotal
ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.ICEQuote_CustomColourCharge", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  Private ReadOnly Property ICEQuote_CustomerPO As String Implements CustomExport.IQuote.CustomerPO
    Get
      Return m_sCustomerPO
    End Get
  End Property

  Private ReadOnly Property ICEQuote_Modified As Date Implements CustomExport.IQuote.Modified
    Get
      Return m_dModifiedDate
    End Get
  End Property

  Private ReadOnly Property ICEQuote_NetTotal As Double Implements CustomExport.IQuote.NetTotal
    Get
      Return m_cNetTotal
    End Get
  End Property

  Private ReadOnly Property ICEQuote_Project As String Implements CustomExport.IQuote.Project
    Get
      Return m_sProject
    End Get
  End Property

  Private ReadOnly Property ICEQuote_QuoteNumber As String Implements CustomExport.IQuote.QuoteNumber
    Get
      Return m_sQuoteNumber
    End Get
  End Property

  Private ReadOnly Property ICEQuote_Reference As String Implements CustomExport.IQuote.Reference
    Get
      Return m_sReference
    End Get
  End Property

  Private ReadOnly Property ICEQuote_SalesmanName As String Implements CustomExport.IQuote.SalesmanName
    Get
      Return m_sSalesman
    End Get
  End Property

  ''' <summary>
  ''' The stored Customer is returned as the export interface's CustomExport.ICustomer type.
  ''' </summary>
  Private ReadOnly Property ICEQuote_ShipTo As CustomExport.ICustomer Implements CustomExport.IQuote.ShipTo
    Get
      Return m_oShipTo
    End Get
  End Property

  Private ReadOnly Property ICEQuote_SoldTo As CustomExport.ICustomer Implements CustomExport.IQuote.SoldTo
    Get
      Return m_oSoldTo
    End Get
  End Property

  ''' <summary>
  ''' Decides from the shared clipboard gcolCopiedDetails whether a paste can happen. The result is
  ''' NoDetailsOnClipboard when the list is Nothing or empty; otherwise it is CanPasteDetails or
  ''' CannotPasteDetails, depending on price versions.
  ''' </summary>
  Public Function CanPasteDetails() As EPasteInfo Implements IQuote.CanPasteDetails
    On Error GoTo ErrorHandler
    Dim rResult As EPasteInfo = EPasteInfo.NoDetailsOnClipboard

    If gcolCopiedDetails IsNot Nothing Then
      If gcolCopiedDetails.Count > 0 Then
        ' Only the first copied line is checked, against this quote's settings for that line's
        ' catalog; later copied lines, including ones from other catalogs, are not compared.
        Dim copiedDetail As CopiedDetailInfo = gcolCopiedDetails(0)
        Dim detail As Detail = copiedDetail.CopiedDetail
        Dim settings As IQuoteSettings = QuoteSettings(detail.CatalogID)
        ' The comparison is ordinal and ignores case, so "V1" and "v1" match.
        If String.Equals(detail.PriceVersion, settings.PriceVersion, StringComparison.OrdinalIgnoreCase) Then
          rResult = EPasteInfo.CanPasteDetails

        Else
          rResult = EPasteInfo.CannotPasteDetails
        End If
      End If
    End If
    Return rResult
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.CanPasteDetails()", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Copies one line. For a mull parent it recurses into that parent's sublines in this quote, so
  ''' the returned tree mirrors mulls nested at any depth.
  ''' </summary>
  Private Function CopyDetail(oldDetail As Detail) As CopiedDetailInfo
    On Error GoTo ErrorHandler
    Dim copiedDetail As Detail = Nothing
    Dim copiedDetailInfo As CopiedDetailInfo = Nothing


    copiedDetail = oldDetail.Copy
    copiedDetailInfo = New CopiedDetailInfo(copiedDetail)


    If copiedDetail.IsMull Then
      Dim mullSubLines As List(Of Detail)
      Dim subLine As Detail
      Dim copiedDetailInfoForSubLine As CopiedDetailInfo

      ' Sublines are looked up by the original line; the copy has not been added to Details and
      ' has no sublines there.
      mullSubLines = Me.Details.GetMullSubLinesByMullParent(oldDetail)

      For Each subLine In mullSubLines
        copiedDetailInfoForSubLine = CopyDetail(subLine)

        ' A Nothing result is skipped rather than added to the parent's sublines.
        If copiedDetailInfoForSubLine IsNot Nothing Then copiedDetailInfo.CopiedDetailSubLines.Add(copiedDetailInfoForSubLine)
      Next
    End If

    Return copiedDetailInfo
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.CopyDetail(oldDetail)", oldDetail, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Replaces the clipboard with copies of the lines named by keys, in key order; keys not found in
  ''' Details are skipped without error.
  ''' </summary>
  Public Sub CopyDetails(keys As List(Of String)) Implements IQuote.CopyDetails
    On Error GoTo ErrorHandler
    ' Cleared first, so a call whose keys match nothing leaves the clipboard empty, and
    ' CanPasteDetails then reports NoDetailsOnClipboard.
    gcolCopiedDetails.Clear()

    Dim copiedDetailInfo As CopiedDetailInfo

    For Each key As String In keys
      If Details.Contains(key) Then
        copiedDetailInfo = CopyDetail(Details.Item(key))
        If copiedDetailInfo IsNot Nothing Then gcolCopiedDetails.Add(copiedDetailInfo)
      End If
    Next

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.CopyDetails(keys)", keys, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Asks each line's catalog whether its special rules flag a custom colour for this quote, and
  ''' one True is enough. The query yields one catalog per line, so a catalog used on several lines
  ''' is asked several times, and the loop keeps going after a True.
  ''' </summary>
  Public Function CustomColourCheck() As Boolean Implements IQuote.CustomColourCheck
    Dim rResult As Boolean = False

    Try

      Dim rCatalogs = From i As IDetail In Details
                      Select i.Catalog

      For Each rCatalog As ICatalog In rCatalogs
        If rCatalog.SpecialRules.CustomColourCheck(Me) Then
          rResult = True
        End If
      Next
    Catch ex As Exception
      ' Logged with an empty message and rethrown unchanged, so the caller still receives the
      ' exception.
      m_logger.ErrorException(String.Empty, ex)
      Throw
    End Try

    Return rResult
  End Function

  ''' <summary>
  ''' Gets or sets the discounts of one catalog in the quote.
  ''' The getter returns a new repository holding a copy of the customer and
  ''' manufacturer discounts of the catalog.
  ''' </summary>
  ''' <param name="catalogID">The catalog whose discounts are returned.</param>
  Friend Property Discounts(catalogID As Guid) As IDiscountRepository Implements IQuote.Discounts
    Get
      On Error GoTo ErrorHandler
      ' On first use the repository is loaded from the catalogs and the quote database.
      If m_discounts Is Nothing Then LoadDiscountsFromQuoteDB()

      Dim originalDiscounts As IDiscountRepository = m_discounts
      ' A new repository holding only this catalog's customer and manufacturer entries taken from
      ' the quote's repository; other catalogs are not included. PasteDetail and PasteSubDetails
      ' call CopyRepository on this result for each pasted line.
      Dim copiedRepository As DiscountRepository = New DiscountRepository()
      copiedRepository.AddCustomerDiscounts(catalogID, originalDiscounts.GetCustomerDiscounts(catalogID))
      copiedRepository.AddManufacturerDiscount(catalogID, originalDiscounts.GetManufacturerDiscount(catalogID))
      Return copiedRepository

ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.Discounts", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get

    <Obsolete("To set all the discounts on a Quote object, use the QuoteDiscountRepository property instead.")>
    Set(value As IDiscountRepository)
      ' Does not use catalogID: it replaces the whole repository for every catalog, exactly as the
      ' QuoteDiscountRepository setter does.
      m_discounts = value
    End Set
  End Property

  ''' <summary>
  ''' Unlike Discounts, the getter returns the quote's own repository object, so changes made
  ''' through it are what SaveDiscounts later writes.
  ''' </summary>
  Friend Property QuoteDiscountRepository As IDiscountRepository Implements IQuote.QuoteDiscountRepository
    Get
      If m_discounts Is Nothing Then LoadDiscountsFromQuoteDB()

      Return m_discounts
    End Get
    Set(value As IDiscountRepository)
      m_discounts = value
    End Set
  End Property

  ''' <summary>
  ''' Turns an export code into a user message. Most codes map straight to a string that GetUIString
  ''' picks for the quote type. The line-listing codes rescan the current lines so the message names
  ''' the lines that fail now.
  ''' </summary>
  Public Function GetExportErrorText(ieExportCode As EExportError) As String Implements IQuote.GetExportErrorText
    On Error GoTo ErrorHandler
    Dim sLineNumber As String = String.Empty

    Dim qsType As QuoteSelectionTypes
    Dim sError As String = String.Empty

    ' Orders are tested first. Replacement and service statuses leave mbIsOrder False, so they
    ' reach the inner branch, where service is tested before replacement and anything else counts
    ' as a plain quote.
    If mbIsOrder Then
      qsType = QuoteSelectionTypes.Order
    Else
      If IsServiceCase Then
        qsType = QuoteSelectionTypes.ServiceOrder
      ElseIf IsReplacementOrder Then
        qsType = QuoteSelectionTypes.Replacement
      Else
        qsType = QuoteSelectionTypes.Quote
      End If
    End If

    Dim sSymbols As String
    Dim item As IDetail
    Dim sMDIMessage As String
    Dim replacementOrderSlabSizeData As String

    Select Case ieExportCode
      Case EExportError.CannotExportOrderCode
        ' Reports only the first line whose catalog's company EPC ID fails the licence transfer
        ' check; with no such line the message stays empty. The catalog is looked up once per
        ' line, so a catalog used on many lines is checked many times.
        For Each item In Details

          Dim catalogConfig = mrCatalogManager.Catalogs(item.CatalogID).CatalogConfig

          If Not mrCatalogManager.License.CanTransferToEltaVex(catalogConfig.CompanyEPCID) Then
            sError = String.Format(GetUIString(QuoteMessages.CannotExportCatalogToEltaVex, qsType), catalogConfig.CatalogName)
            Exit For
          End If
        Next
      Case EExportError.NotMarkedExportable
        sError = GetUIString(QuoteMessages.NotMarkedExportable, qsType)
      Case EExportError.IncompleteShipTo
        sError = My.Resources.I18nQuote.TheShipToCustomerAddressIsIncomplete
      Case EExportError.CannotImportToCompanyDatabase
        For Each item In Details
          Dim catalogConfig = mrCatalogManager.Catalogs(item.CatalogID).CatalogConfig

          If Not mrCatalogManager.License.CanTransferToEltaVex(catalogConfig.CompanyEPCID) Then
            sError = String.Format(GetUIString(QuoteMessages.CannotImportCatalogToEltaVexsCompanyDatabase, qsType), catalogConfig.CatalogName)
            Exit For
          End If
        Next
      Case EExportError.NoConstructionType
        sError = GetUIString(QuoteMessages.NoConstructionType, qsType)
      Case EExportError.NoBuildingType
        sError = GetUIString(QuoteMessages.NoBuildingType, qsType)
      Case EExportError.NoProjectId
        sError = GetUIString(QuoteMessages.NoProjectId, qsType)
      Case EExportError.NoNumberOfFloors
        sError = GetUIString(QuoteMessages.NoNumberOfFloors, qsType)
      Case EExportError.EndCustomerIDRequired
        sError = GetUIString(QuoteMessages.EndCustomerIDRequired, qsType)
      Case EExportError.NoError
        sError = My.Resources.I18nQuote.ItemIsReadyToBeExportedOrTransferred
      Case EExportError.DrawingNumberUsedButNotProvided
        Dim counter As Integer = 0
        sLineNumber = String.Empty

        sSymbols = String.Empty

        For Each item In Details
          If item.DrawingRequired AndAlso String.IsNullOrEmpty(item.DrawingNumber) Then
            If item.MullLineNumber > 0 Then
              sLineNumber = String.Format("{0}.{1}", item.LineNumber, item.MullLineNumber)
            Else
              sLineNumber = item.LineNumber
            End If
            If counter > 0 Then
              sSymbols = String.Format(My.Resources.I18nQuote.LineItem_2_, sSymbols, vbCrLf, sLineNumber)
            Else
              sSymbols = String.Format(My.Resources.I18nQuote.LineItem_0_, sLineNumber)
            End If

            counter += 1
          End If
        Next

        ' With no matching lines counter stays 0, neither branch runs, and the message is empty.
        If counter = 1 Then
          sError = String.Format(GetUIString(QuoteMessages.DrawingNumberUsedButNotProvided, qsType), sLineNumber)

        ElseIf counter > 1 Then
          sError = String.Format(GetUIString(QuoteMessages.DrawingNumbersUsedButNotProvided, qsType), vbCrLf, sSymbols)
        End If

      Case EExportError.NoListPricesFound
        sError = GetUIString(QuoteMessages.NoListPricesFound, qsType)
      Case EExportError.NoDetails
        sError = GetUIString(QuoteMessages.NoDetails, qsType)
      Case EExportError.PriceVersionIsRunExpired
        sError = GetUIString(QuoteMessages.PriceVersionIsRunExpired, qsType)
      Case EExportError.NoShippingMethod
        sError = GetUIString(QuoteMessages.NoShippingMethod, qsType)
      Case EExportError.NoManufacturingLotNumber
        sError = GetUIString(QuoteMessages.NoManufacturingLotNumber, qsType)
      Case EExportError.AvailabilityDateInFuture
        sError = GetUIString(QuoteMessages.AvailabilityDateInFuture, qsType)
      Case EExportError.CannotExportQuoteType
        sError = GetUIString(QuoteMessages.CannotExportQuoteType, qsType)
      Case EExportError.PromoExpired
        sError = GetUIString(QuoteMessages.PromoExpired, qsType)
      Case EExportError.InvalidPayment
        sError = GetUIString(QuoteMessages.InvalidPayment, qsType)
      Case EExportError.NoSymbolEntered
        sError = GetUIString(QuoteMessages.NoSymbolEntered, qsType)
      Case EExportError.NoShipTo
        sError = GetUIString(QuoteMessages.NoShipto, qsType)
      Case EExportError.ProductCanNotBeExportedToMeasuringDevice
        sError = GetUIString(QuoteMessages.ProductCanNotBeExportedToMeasuringDevice, qsType)
      Case EExportError.DuplicateSymbolNotAllowed
        sError = GetUIString(QuoteMessages.DuplicateSymbolNotAllowed, qsType)
      Case EExportError.PerfectFitDataRequired
        sError = GetUIString(QuoteMessages.PerfectFitDataRequired, qsType)
      Case EExportError.StoreNumberAndOrderCodeRequired
        sError = GetUIString(QuoteMessages.StoreNumberAndOrderCodeRequired, qsType)
      Case EExportError.LineItemMDIDataInvalid
        ' Any line with a symbol and a non-empty MDI-Message value in its response string is
        ' listed, one entry per line with line breaks between entries. For a single match the
        ' singular message takes just the line number.
        Dim counter As Integer = 0
        sLineNumber = String.Empty

        sSymbols = String.Empty

        Dim sb As New StringBuilder

        For Each item In Details

          If Not String.IsNullOrEmpty(item.Symbol) Then
            sMDIMessage = ResponseStringFunctions.GetResponseStringValue(item.ResponseString, "MDI-Message")

            If Not String.IsNullOrEmpty(sMDIMessage) Then
              sLineNumber = item.LineNumber

              If counter > 0 Then sb.AppendLine()

              sb.AppendFormat(My.Resources.I18nQuote.LineItem_0_, sLineNumber)

              counter += 1
            End If
          End If

        Next

        sSymbols = sb.ToString()
        sb = Nothing

        If counter = 1 Then
          sError = String.Format(GetUIString(QuoteMessages.LineItemMDIDataInvalid, qsType), sLineNumber)
        ElseIf counter > 1 Then
          sError = String.Format(GetUIString(QuoteMessages.LineItemsMDIDataInvalid, qsType), vbCrLf, sSymbols)

        End If

      Case EExportError.LineItemMeasurementDataRequiredForExport
        ' Lists non-accessory lines that have a symbol whose door type needs measurement data but
        ' whose response string has no SlabSize value. Formatting follows the MDI case: one line
        ' gives the singular message, more give a broken-up list.
        Dim counter As Integer = 0
        sLineNumber = String.Empty

        sSymbols = String.Empty

        Dim sb As New StringBuilder

        For Each item In Details

          If Not item.IsAccessory Then

            If Not String.IsNullOrEmpty(item.Symbol) Then

              If DoorCodeFunctions.DoorTypeRequiresMeasurementDataForExport(item.Symbol) Then
                replacementOrderSlabSizeData = ResponseStringFunctions.GetResponseStringValue(item.ResponseString, "SlabSize")

                If String.IsNullOrEmpty(replacementOrderSlabSizeData) Then
                  sLineNumber = item.LineNumber

                  If counter > 0 Then sb.AppendLine()

                  sb.AppendFormat(My.Resources.I18nQuote.LineItem_0_, sLineNumber)

                  counter += 1
                End If
              End If
            End If
          End If

        Next

        sSymbols = sb.ToString()
        sb = Nothing

        If counter = 1 Then
          sError = String.Format(GetUIString(QuoteMessages.LineItemMeasurementDataRequiredForExport, qsType), sLineNumber)
        ElseIf counter > 1 Then
          sError = String.Format(GetUIString(QuoteMessages.LineItemsMeasurementDataRequiredForExport, qsType), vbCrLf, sSymbols)

        End If

      Case EExportError.CustomerPONeeded
        sError = GetUIString(QuoteMessages.NeedsCustomerPO, qsType)
      Case EExportError.InvalidSymbol
        sError = GetUIString(QuoteMessages.InvalidSymbol, qsType)
      Case EExportError.ZQuoteCantSaveToJWDB
        sError = GetUIString(QuoteMessages.ZQuoteCantSaveToJWDB, qsType)
      ' The three commercial approval codes produce an empty message. Any code without a case
      ' here, such as IncompleteSoldTo, also returns the empty string that sError started with.
      Case EExportError.CannotExportCommercial_NotApproved,
           EExportError.CannotExportCommercial_PendingApproval,
           EExportError.CannotExportCommercial_Approved
        sError = ""
    End Select

    Return sError
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.GetExportErrorText(ieExportCode)", ieExportCode, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Service cases get "CSP" when the service is charged and "SPO" otherwise; every other quote
  ''' type gets "NORM".
  ''' </summary>
  Public Function GetOrderCode() As String Implements IQuote.GetOrderCode
    On Error GoTo ErrorHandler
    Select Case True
      Case IsServiceCase

        ' Reads m_serviceCase, not the lazy ServiceCase property, so the service case must already
        ' exist, as it does after MakeServiceCase or a read of ServiceCase.
        If m_serviceCase.IsChargedService Then
          Return "CSP"
        Else
          Return "SPO"
        End If
      Case Else
        Return "NORM"
    End Select

ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.GetOrderCode", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  '******************************************************************************
  'Procedure: IsComplete
  '
  'This function checks to make sure the quote or order is ready for export
  'or printing.  The detail export errors are checked first.
  '******************************************************************************
  Public Function IsComplete() As EExportError Implements IQuote.IsComplete
    On Error GoTo ErrorHandler
    Dim ieExportCode As EExportError

    ' Stages run in order, and each later stage runs only while the code is still NoError, so the
    ' first failing stage decides the result. The order is: catalog exportability, presence of
    ' lines, prices, per-line drawing, symbol and paint checks, and finally project data.
    ieExportCode = IsExportable()
    Dim replacementOrder As Boolean = IsReplacementOrder

    ' neither exportable option returned that the export is not allowed, so check the details
    If ieExportCode = EExportError.NoError Then
      ' A quote or order with no lines fails with NoDetails, but service cases and replacement
      ' orders may have no lines.
      If Details.Count = 0 AndAlso Not (IsServiceCase OrElse replacementOrder) Then
        ieExportCode = EExportError.NoDetails
      End If
    End If

    If ieExportCode = EExportError.NoError Then
      Dim detail As IDetail

      For Each detail In Me.Details
        ' check price
        If Not detail.UsesCustomPricing AndAlso Not detail.PriceValid Then
          ' The loop does not stop, so the result is the same whether one line or many have
          ' invalid prices; lines on custom pricing are exempt.
          ieExportCode = EExportError.NoListPricesFound
        End If
      Next

    End If

    ' check detail for symbol only export issues
    If ieExportCode = EExportError.NoError Then
      ' Holds the symbols seen so far for the replacement-order duplicate test. Mull sublines are
      ' neither tested for duplicates nor recorded, but they still need a symbol.
      Dim symbols As New StringCollection
      For Each detail As IDetail In Me.Details

        ' A missing drawing stops the scan at once; for such a line the symbol and paint checks
        ' below are not reached.
        If detail.DrawingRequired AndAlso String.IsNullOrEmpty(detail.DrawingNumber) Then
          ' Drawing required but not supplied
          ieExportCode = EExportError.DrawingNumberUsedButNotProvided
          Exit For
        ElseIf replacementOrder AndAlso Not detail.IsAccessory Then
          If String.IsNullOrEmpty(detail.Symbol) Then
            ' No symbol provided
            ieExportCode = EExportError.NoSymbolEntered
            Exit For
          ElseIf symbols.Contains(detail.Symbol) AndAlso Not detail.IsMullSubline Then
            ' Duplicate Symbol Entered
            ieExportCode = EExportError.DuplicateSymbolNotAllowed
            Exit For
          Else
            If Not detail.IsMullSubline Then symbols.Add(detail.Symbol)
          End If
        End If
        ' The paint code check applies to every line not marked non-EltaVex, for every quote
        ' type, accessories included.
        If Not detail.IsNonEltaVexItem AndAlso
            Not detail.Catalog.SpecialRules.IsValidPaintCode(detail) Then
          ieExportCode = EExportError.InvalidSymbol
          Exit For
        End If
      Next
    End If

    ' check the project information
    If ieExportCode = EExportError.NoError AndAlso Not MyQuickQuoteContainerProperty.QQContainer.Settings.nonUSA Then
      ' Skipped when the container settings mark the installation nonUSA. Later assignments win
      ' here: a commercial project with an empty ProjectId and zero floors ends with
      ' NoNumberOfFloors, not NoProjectId.
      If QuoteProject.BuildingType = BuildingTypes.none Then
        ieExportCode = EExportError.NoBuildingType
      End If
      If QuoteProject.BuildingType = BuildingTypes.CommercialBuilding Then
        If QuoteProject.ProjectId = String.Empty Then
          ieExportCode = EExportError.NoProjectId
        End If
        If QuoteProject.NumberOfFloors = 0 Then
          ieExportCode = EExportError.NoNumberOfFloors
        End If
      End If
    End If
    Return ieExportCode

ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.IQuote_IsComplete", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  '******************************************************************************
  'Procedure: IsExportable
  '
  'This function checks to see if the quote contains all products that
  'are exportable to EltaVex.
  '******************************************************************************
  Public Function IsExportable() As EExportError Implements IQuote.IsExportable
    ' Checks only that every line's catalog can be found. The first line whose lookup returns
    ' Nothing yields NotMarkedExportable and stops the loop, and a quote with no lines passes.
    ' IsComplete and IsExportableToMeasuringDevice both start from this result.
    On Error GoTo ErrorHandler
    Dim eStatus As EExportError
    Dim oItem As IDetail
    Dim oTmpCatalog As ICatalog

    eStatus = EExportError.NoError

    For Each oItem In Me.Details
      oTmpCatalog = mrCatalogManager.Catalogs(oItem.CatalogID)
      Select Case True
        Case oTmpCatalog Is Nothing
          eStatus = EExportError.NotMarkedExportable
      End Select
      If eStatus <> EExportError.NoError Then Exit For
    Next
    Return eStatus

ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.IQuote_IsExportable", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  '******************************************************************************
  'Procedure: IsExportableToMeasuringDevice
  '
  'This function checks to see if the quote contains all products that
  'are exportable to a Measuring Device.
  '******************************************************************************
  Public Function IsExportableToMeasuringDevice() As EExportError Implements IQuote.IsExportableToMeasuringDevice
    On Error GoTo ErrorHandler
    Dim eStatus As EExportError
    Dim symbols As StringCollection
    Dim replacementOrder As Boolean
    Dim oItem As IDetail
    Dim mdt As MeasurementDeviceTypes

    ' Checks run in sequence, each only while still NoError: catalogs found, replacement-order
    ' status, a ship-to name, then the per-line symbol rules.
    eStatus = Me.IsExportable()
    replacementOrder = Me.IsReplacementOrder

    If eStatus = EExportError.NoError Then

      ' only a replacement order can be exported to a measuring device
      If Not replacementOrder Then eStatus = EExportError.ProductCanNotBeExportedToMeasuringDevice

    End If

    If eStatus = EExportError.NoError Then

      ' ship to name required for export
      If String.IsNullOrEmpty(m_oShipTo.Name) Then
        ' The ship-to name must be non-empty; this reads m_oShipTo directly, which the constructor
        ' creates.
        eStatus = EExportError.NoShipTo
      End If
    End If

    If eStatus = EExportError.NoError Then

      ' every item needs to contain a symbol
      symbols = New StringCollection
      ' Accessories are skipped, and every other line needs a symbol. A symbol already seen is
      ' rejected only for lines without a mull parent, so sublines may repeat another line's
      ' symbol. Symbols of all passing non-accessory lines are recorded, sublines included.
      For Each oItem In Me.Details
        If Not oItem.IsAccessory Then
          If String.IsNullOrEmpty(oItem.Symbol) Then
            ' no symbol provided
            eStatus = EExportError.NoSymbolEntered
            Exit For
          ElseIf oItem.MullParent Is Nothing AndAlso symbols.Contains(oItem.Symbol) Then
            ' no duplicate symbols allowed
            eStatus = EExportError.DuplicateSymbolNotAllowed
            Exit For
          Else
            ' A symbol whose door code maps to the device type excluded here stops the check with
            ' ProductCanNotBeExportedToMeasuringDevice.
            mdt = DoorCodeFunctions.GetDeviceType(oItem.Symbol)
            If mdt = MeasurementDeviceTypes.ITCThermolog Then
              eStatus = EExportError.ProductCanNotBeExportedToMeasuringDevice
              Exit For
            End If
            symbols.Add(oItem.Symbol)
          End If
        End If
      Next
    End If

    IsExportableToMeasuringDevice = eStatus
    Exit Function
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.IQuote_IsExportableToMeasuringDevice", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Public Function IsMultiCatalogQuote() As Boolean Implements IQuote.IsMultiCatalogQuote
    On Error GoTo ErrorHandler
    Dim rValue As Boolean = False


    ' Finds the first line whose ItemType is not "Z" and compares its catalog with each later
    ' non-Z line, returning True at the first difference; Z lines never count. Example: lines (Z
    ' in A, B, Z in C, B) anchor on index 1 and compare only index 3, so the result is False. With
    ' fewer than two lines the result is False without a scan.
    If Me.m_details.Count > 1 Then
      For i As Integer = 0 To Me.m_details.Count - 1
        If Not String.Equals(Me.m_details(i).ItemType, "Z", StringComparison.OrdinalIgnoreCase) Then

          Dim beginingCatalog As Guid = Me.m_details(i).CatalogID

          For j As Integer = i + 1 To Me.m_details.Count - 1
            Dim item = Me.m_details(j)

            If Not String.Equals(item.ItemType, "Z", StringComparison.OrdinalIgnoreCase) Then
              If item.CatalogID <> beginingCatalog Then
                rValue = True
                Exit For
              End If
            End If
          Next

          ' The outer loop ends after the first anchor: if every later line matches the anchor,
          ' every later line also matches every other.
          Exit For
        End If
      Next

    End If

    Return rValue
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.IsMultiCatalogQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  '******************************************************************************
  'Procedure: IsTransferrable
  '
  'This function checks to make sure the quote or order is ready for export
  'or printing.
  '******************************************************************************
  Public Function IsTransferrable() As EExportError Implements IQuote.IsTransferrable
    On Error GoTo ErrorHandler
    Dim ieExportCode As EExportError

    ' Starts from IsComplete and adds the checks only transfer needs. Each block runs only while
    ' the code is still NoError, except the commercial approval block at the end.
    ieExportCode = IsComplete()

    ' neither exportable option returned that the export is not allowed, so check for completeness

    If ieExportCode = EExportError.NoError AndAlso IsServiceCase() Then
      ' ServiceCase here is the lazy property, which exists for the S, W and Y statuses.
      ieExportCode = ServiceCase.IsComplete()
    End If

    ' When the container setting RequirePoForExportToJw is on, an empty CustomerPO fails with
    ' CustomerPONeeded.
    If ieExportCode = EExportError.NoError AndAlso
        MyQuickQuoteContainerProperty.QQContainer.Settings.RequirePoForExportToJw Then
      If String.IsNullOrEmpty(CustomerPO) Then
        ' if quick quote requires a PO for export, and no PO has been entered, then return an error
        ieExportCode = EExportError.CustomerPONeeded
      End If
    End If

    If ieExportCode = EExportError.NoError Then

      ' When the settings' customer number is "SALES" in any case, the sold-to customer needs an
      ' EndCustomerID that is not blank after Trim.
      If String.Equals("SALES", mrSettings.CustNum, StringComparison.OrdinalIgnoreCase) Then
        If String.IsNullOrEmpty(Trim(m_oSoldTo.EndCustomerID)) Then
          ieExportCode = EExportError.EndCustomerIDRequired
        End If
      End If
    End If

    If ieExportCode = EExportError.NoError Then
      ' Within this stage later assignments win: a quote with no construction type on a commercial
      ' project that lacks floors ends with NoNumberOfFloors. Outside nonUSA installations, the
      ' building-type rules repeat those of IsComplete.
      If ConstructionType = ConstructionTypes.none Then
        ieExportCode = EExportError.NoConstructionType
      End If

      If Not MyQuickQuoteContainerProperty.QQContainer.Settings.nonUSA Then

        If QuoteProject.BuildingType = BuildingTypes.none Then
          ieExportCode = EExportError.NoBuildingType
        End If
        If QuoteProject.BuildingType = BuildingTypes.CommercialBuilding Then
          If QuoteProject.ProjectId = String.Empty Then
            ieExportCode = EExportError.NoProjectId
          End If
          If QuoteProject.NumberOfFloors = 0 Then
            ieExportCode = EExportError.NoNumberOfFloors
          End If
        End If
      End If
    End If
    If ieExportCode = EExportError.NoError Then
      ' The ship-to rules branch on whether a name exists after trimming. With a name,
      ' IsCustomerComplete returning True for PopulatedBadly marks the address incomplete. Without
      ' a name, a True SoldTo test, or a state of exactly "--", does the same.
      If Not String.IsNullOrEmpty(Trim(m_oShipTo.Name)) Then


        If SupportMethods.IsCustomerComplete(m_oShipTo, CustomerPropertyFlags.PopulatedBadly, False) Then
          ' return false if any part of the shipto Address is populated

          ieExportCode = EExportError.IncompleteShipTo
        End If

      Else
        ' if there is no Company Name
        ' return false if anything is populated because that means something is missing
        If SupportMethods.IsCustomerComplete(m_oShipTo, CustomerPropertyFlags.SoldTo, True) Then
          ' if customer is sold-to only information then error.  According to
          ' Business rules if nothing is populated, we are incomplete, and if we are
          ' populated and we do not have a company name, we are incomplete.
          ieExportCode = EExportError.IncompleteShipTo
        ElseIf Not String.IsNullOrEmpty(Trim(m_oShipTo.State)) Then


          If String.Equals("--", Trim(m_oShipTo.State), StringComparison.Ordinal) Then
            ' if nothing is populated and the state is the dflt, then we are incomplete


            ieExportCode = EExportError.IncompleteShipTo
          End If
        End If

      End If

      ' Service cases adjust the ship-to result. Shipping to the original customer clears
      ' IncompleteShipTo, while shipping to the service address repeats the PopulatedBadly test
      ' even when the earlier rules passed.
      If IsServiceCase() Then
        If ieExportCode = EExportError.IncompleteShipTo Then
          If ServiceCase.ShipTo = EServiceOrderShipTo.OriginalCustomerShipTo Then
            ieExportCode = EExportError.NoError

          End If
        ElseIf ieExportCode = EExportError.NoError Then

          If ServiceCase.ShipTo = EServiceOrderShipTo.ServiceAddress Then
            If SupportMethods.IsCustomerComplete(m_oShipTo, CustomerPropertyFlags.PopulatedBadly, False) Then
              ' return false if any part of the shipto Address is populated

              ieExportCode = EExportError.IncompleteShipTo
            End If
          End If
        End If
      End If
    End If

    If ieExportCode = EExportError.NoError Then
      ' Replacement orders apply the same name-based rules to the sold-to customer, giving
      ' IncompleteSoldTo. The HasSoldTo ship-to test after that runs either way and can replace
      ' IncompleteSoldTo with IncompleteShipTo.
      If IsReplacementOrder() Then
        If Not String.IsNullOrEmpty(Trim(m_oSoldTo.Name)) Then
          If SupportMethods.IsCustomerComplete(m_oSoldTo, CustomerPropertyFlags.PopulatedBadly, False) Then
            ' return false if any part of the soldto Address is populated

            ieExportCode = EExportError.IncompleteSoldTo
          End If
        Else
          ' if there is no Company Name then 
          ' return false if anything is populated because that means something is missing
          If SupportMethods.IsCustomerComplete(m_oSoldTo, CustomerPropertyFlags.SoldTo, True) Then
            ' if customer is sold-to only information then error.  According to
            ' Business rules if nothing is populated, we are incomplete, and if we are
            ' populated and we do not have a company name, we are incomplete.
            ieExportCode = EExportError.IncompleteSoldTo
          ElseIf Not String.IsNullOrEmpty(Trim(m_oSoldTo.State)) Then
            If String.Equals("--", Trim(m_oSoldTo.State), StringComparison.Ordinal) Then
              ' if nothing is populated and the state is the dflt, then we are incomplete
              ieExportCode = EExportError.IncompleteSoldTo
            End If
          End If
        End If

        If SupportMethods.IsCustomerComplete(m_oShipTo, CustomerPropertyFlags.HasSoldTo, False) Then
          ' return false if any part of the shipto Address is populated

          ieExportCode = EExportError.IncompleteShipTo
        End If
      End If
    End If

    If ieExportCode = EExportError.NoError Then
      If IsReplacementOrder() Then
        ' Replacement orders need a store number; a Nothing or empty value fails.
        If String.IsNullOrEmpty(StoreNumber) Then
          ieExportCode = EExportError.StoreNumberAndOrderCodeRequired
        End If
      End If
    End If

    ' Payments exists for replacement and order statuses, but the validation below runs only when
    ' IsOrder is True, so replacement orders skip it. Without a positive deposit, nothing is
    ' validated.
    If ieExportCode = EExportError.NoError AndAlso Not Payments Is Nothing Then
      If IsOrder() Then
        If Payments.DepositAmount > 0 Then
          Select Case Payments.PaymentType
            ' Card payments need the card last digits, a security code, a billing address, a zip
            ' code and an expiry date. Digits or expiry equal to Nothing count as missing, and so
            ' do strings that are blank after Trim.
            Case PaymentTypes.CreditCard, PaymentTypes.CheckAndCreditCard
              If Not Payments.CardLastDigits = Nothing Then

                If Not String.IsNullOrEmpty(Trim(Payments.CardSecurityCode)) AndAlso
                    Not String.IsNullOrEmpty(Trim(Payments.CardBillingAddress)) AndAlso
                    Not String.IsNullOrEmpty(Trim(Payments.CardBillingZipcode)) AndAlso
                    Not Payments.CardExpiryDate = Nothing Then
                  ' OK
                Else
                  ieExportCode = EExportError.InvalidPayment
                End If
              Else
                ieExportCode = EExportError.InvalidPayment
              End If

          End Select
          ' A second Select rather than a Case of the first, so CheckAndCreditCard must also pass
          ' the check rules: a check number plus authorization number and bank information.
          Select Case Payments.PaymentType
            Case PaymentTypes.Check, PaymentTypes.CheckAndCreditCard
              If Not Payments.CheckNumber = Nothing Then

                If Not String.IsNullOrEmpty(Trim(Payments.AuthorizationNumber)) AndAlso
                    Not String.IsNullOrEmpty(Trim(Payments.CustomerBankInfo)) Then
                  ' OK
                Else
                  ieExportCode = EExportError.InvalidPayment
                End If
              Else
                ieExportCode = EExportError.InvalidPayment
              End If

            Case Else
          End Select
        End If
      End If
    End If

    ' check to make sure catalog levels are in line with exporting requirements
    ' also, check price versions
    If ieExportCode = EExportError.NoError Then
      ' Each non-Z line is checked in turn. Its catalog must exist and be enabled, its company
      ' must pass the licence transfer test, export of this quote type must be allowed, and its
      ' price version must be found and current. The first failure stops the loop.
      Dim licence As ILicense = mrCatalogManager.License
      Dim itemCounter As Integer = 0
      For Each detail As IDetail In Details
        ' Z lines are only counted; they skip every catalog and price check.
        If String.Equals("Z", detail.ItemType, StringComparison.OrdinalIgnoreCase) Then
          itemCounter += 1
        Else
          Dim catalog As ICatalog = mrCatalogManager.Catalogs(detail.CatalogID)

          If catalog Is Nothing OrElse Not catalog.Enabled Then
            ieExportCode = EExportError.NotMarkedExportable
            Exit For
          End If

          If Not licence.CanTransferToEltaVex(catalog.CatalogConfig.CompanyEPCID) Then
            ieExportCode = EExportError.CannotImportToCompanyDatabase
            Exit For
          End If

          ' Orders, service cases and replacement orders need the catalog's order-export setting.
          ' Plain quotes need its quote-export setting: without it, the code is
          ' CannotExportQuoteType when order export is on and CannotExportOrderCode otherwise.
          If mbIsOrder OrElse IsServiceCase() OrElse
              IsReplacementOrder Then
            If Not catalog.CatalogSettings.AllowEltaVexOrderExport Then
              ieExportCode = EExportError.CannotExportOrderCode
              Exit For
            End If
          Else
            If Not catalog.CatalogSettings.AllowEltaVexQuoteExport Then
              If catalog.CatalogSettings.AllowEltaVexOrderExport Then
                ieExportCode = EExportError.CannotExportQuoteType
              Else
                ieExportCode = EExportError.CannotExportOrderCode
              End If
              Exit For
            End If
          End If

          If ieExportCode = EExportError.NoError Then
            Dim priceVersion As IPriceVersion = Nothing

            ' The lookup uses the line's stored price version and entity, with the customer number
            ' from GetPriceVersionCustomerNumber; a version that is not found fails at once.
            priceVersion = catalog.FindPriceVersion(detail.PriceVersion,
                                           GetPriceVersionCustomerNumber(Me),
                                           detail.Entity, False)

            If priceVersion Is Nothing Then
              ' if the price version for the item can't be found, then the default secondary version will be used
              ieExportCode = EExportError.PriceVersionIsRunExpired
              Exit For
            Else
              'In order center, we use the customer number associated with the sold to
              'customer. If the order has not been marked sold, the price version is set
              'to master. We do not want this behaviour for an order center order.
              Dim catalogCustomerNumber = priceVersion.CustomerNumber
              ' A version whose customer number is MASTER in any case, or whose date range
              ' excludes today, is treated as stale. For example, a version that ended yesterday
              ' has EndDate before Today and enters this branch.
              If catalogCustomerNumber.Equals("MASTER", StringComparison.OrdinalIgnoreCase) OrElse
                  priceVersion.StartDate > Today OrElse priceVersion.EndDate < Today Then

                ' if the price version is expired, inform the price version will be changed and exit
                If licence.OrderCenterMode AndAlso
                    Not String.IsNullOrEmpty(SoldTo.EndCustomerID) AndAlso
                    Not String.Equals("*", SoldTo.EndCustomerID, StringComparison.Ordinal) Then
                  ' In order center mode with a real EndCustomerID (neither empty nor "*"), the
                  ' licence's price version data for this company is refreshed before the decision
                  ' below.
                  licence.UpdateOrderCenterPriceVersionInfo(catalog.CatalogConfig.CompanyEPCID,
                                                            SoldTo.EndCustomerID)
                End If

                ' The line fails only when the licence reports that it did not set this company's
                ' price version.
                If Not licence.PriceVersionWasSetByLicense(catalog.CatalogConfig.CompanyEPCID) Then
                  ' if the price version has not already been set by the license, inform the user
                  ' and fail the export
                  ieExportCode = EExportError.PriceVersionIsRunExpired

                  Exit For
                End If
              End If
            End If
          End If
        End If
      Next

      ' Fires only when every line is a Z line. An empty quote leaves itemCounter at 0 and skips
      ' it.
      If itemCounter > 0 Then
        If Me.Details.Count = itemCounter Then
          'All item is Z item
          ieExportCode = EExportError.ZQuoteCantSaveToJWDB
        End If
      End If


    End If

    ' An undefined shipping method matters only when some line has a non-empty StatusCode.
    If ieExportCode = EExportError.NoError AndAlso ShippingMethod = EServiceOrderShippingMethod.Undefined Then
      Dim detail As IDetail

      For Each detail In Me.Details
        If Not String.IsNullOrEmpty(detail.StatusCode) Then
          ieExportCode = EExportError.NoShippingMethod
          Exit For
        End If
      Next
    End If

    If ieExportCode = EExportError.NoError Then
      ' Fails while Now is earlier than AvailabilityDate; a date equal to Now passes.
      If Not Now >= AvailabilityDate Then
        ieExportCode = EExportError.AvailabilityDateInFuture
      End If

    End If

    If ieExportCode = EExportError.NoError Then
      For Each detail As IDetail In Me.Details
        ' Only mull parents and plain lines (MullLineNumber 0) are checked, so sublines on custom
        ' pricing may carry a zero list price.
        If detail.IsMull OrElse detail.MullLineNumber = 0 Then
          If detail.UsesCustomPricing AndAlso detail.BaseListPrice = 0 Then
            ieExportCode = EExportError.NoListPricesFound
          End If
        End If
      Next
    End If

    If ieExportCode = EExportError.NoError Then
      For Each detail As IDetail In Me.Details
        ' There is no Exit For, so any custom-priced line whose expiry is before Now gives
        ' PromoExpired.
        If detail.UsesCustomPricing AndAlso detail.CustomPriceExpirationDate < Now Then
          ieExportCode = EExportError.PromoExpired
        End If
      Next
    End If


    If ieExportCode = EExportError.NoError Then
      For Each detail As IDetail In Me.Details
        ' A negative list price fails only on lines that are not custom priced, not Z and not mull
        ' sublines; a zero price passes this test.
        If detail.BaseListPrice < 0 AndAlso
            Not detail.UsesCustomPricing AndAlso
            Not String.Equals("Z", detail.ItemType, StringComparison.OrdinalIgnoreCase) AndAlso
            Not detail.IsMullSubline Then
          ieExportCode = EExportError.NoListPricesFound
        End If
      Next
    End If

    If ieExportCode = EExportError.NoError Then
      If IsReplacementOrder() Then
        Dim detSymbol As String

        For Each detail As IDetail In Me.Details
          ' In the three replacement-order checks that follow, mull parents and frame-generic
          ' sublines are skipped, and so are accessories and lines without a symbol. Only symbols
          ' whose door type needs measurement data are tested.
          If detail.IsMull OrElse
             (detail.IsMullSubline AndAlso detail.Catalog.SpecialRules.IsFrameGeneric(detail.GenericCode)) Then
            Continue For

          ElseIf Not detail.IsAccessory Then
            If Not String.IsNullOrEmpty(detail.Symbol) Then
              If DoorCodeFunctions.DoorTypeRequiresMeasurementDataForExport(detail.Symbol) Then
                detSymbol = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "MIDEVIOPerfectFit")
                ' The line fails unless MIDEVIOPerfectFit is YES, ignoring case, and perfect fit
                ' data is also present.
                If Not String.Equals(detSymbol, "YES", StringComparison.OrdinalIgnoreCase) OrElse (String.Equals(detSymbol, "YES", StringComparison.OrdinalIgnoreCase) AndAlso String.IsNullOrEmpty(detail.PerfectFitData)) Then
                  ieExportCode = EExportError.PerfectFitDataRequired
                End If
              End If

            End If
          End If
        Next
      End If
    End If

    If ieExportCode = EExportError.NoError Then
      If IsReplacementOrder() Then
        Dim mdiMsg As String

        For Each detail As IDetail In Me.Details

          If detail.IsMull OrElse
             (detail.IsMullSubline AndAlso detail.Catalog.SpecialRules.IsFrameGeneric(detail.GenericCode)) Then
            Continue For

          ElseIf Not detail.IsAccessory Then
            If Not String.IsNullOrEmpty(detail.Symbol) Then
              If DoorCodeFunctions.DoorTypeRequiresMeasurementDataForExport(detail.Symbol) Then
                ' A non-empty MDI-Message in the response string fails the line;
                ' GetExportErrorText lists such lines for the user.
                mdiMsg = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "MDI-Message")
                If (Not String.IsNullOrEmpty(mdiMsg)) Then
                  ieExportCode = EExportError.LineItemMDIDataInvalid
                End If
              End If
            End If
          End If

        Next
      End If
    End If

    If ieExportCode = EExportError.NoError AndAlso IsReplacementOrder Then

      Dim slabSizeCode As String


      For Each detail As IDetail In Me.Details

        If detail.IsAccessory Then Continue For

        If detail.IsMull OrElse (detail.IsMullSubline AndAlso detail.Catalog.SpecialRules.IsFrameGeneric(detail.GenericCode)) Then Continue For


        If Not String.IsNullOrEmpty(detail.Symbol) Then


          If DoorCodeFunctions.DoorTypeRequiresMeasurementDataForExport(detail.Symbol) Then
            ' A measurement line with no SlabSize value in its response string gives
            ' LineItemMeasurementDataRequiredForExport.
            slabSizeCode = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "SlabSize")
            If String.IsNullOrEmpty(slabSizeCode) Then

              ieExportCode = EExportError.LineItemMeasurementDataRequiredForExport
            End If

          End If

        End If


      Next

    End If

    ' This block is not gated on NoError. For a commercial project whose approval status is
    ' NotApproved, PendingReview or Approved, the result becomes the matching
    ' CannotExportCommercial code, replacing any earlier code. GetExportErrorText returns an empty
    ' message for all three.
    If IsCommercialProject Then
      If QuoteProject.ApprovalStatus <> ApprovalStatusTypes.NotApplicable Then
        Select Case QuoteProject.ApprovalStatus
          Case ApprovalStatusTypes.NotApproved
            ieExportCode = EExportError.CannotExportCommercial_NotApproved
          Case ApprovalStatusTypes.PendingReview
            ieExportCode = EExportError.CannotExportCommercial_PendingApproval
          Case ApprovalStatusTypes.Approved
            ieExportCode = EExportError.CannotExportCommercial_Approved
        End Select
      End If
    End If
    IsTransferrable = ieExportCode

    Exit Function
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.IsTransferrable", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Pastes every top-level copied line from the shared clipboard into this quote and returns those
  ''' top-level lines. Mull sublines are added through PasteDetail but are not in the returned list.
  ''' </summary>
  Public Function PasteDetails() As List(Of IDetail) Implements IQuote.PasteDetails
    On Error GoTo ErrorHandler
    Dim rPastedDetails As New List(Of IDetail)
    Dim rCopiedInfo As CopiedDetailInfo
    Dim hasReprice As Boolean = False
    ' When the clipboard has entries, CanPasteDetails also fills m_quoteSettingsList through
    ' QuoteSettings, and the direct indexing of that field below depends on that.
    If CanPasteDetails() <> EPasteInfo.NoDetailsOnClipboard Then

      For Each rCopiedInfo In gcolCopiedDetails

        If hasReprice = False Then
          ' The comparison is ordinal and case-sensitive. The first copied line from a different
          ' quote number sets RepriceQuote, and hasReprice then stops further comparisons.
          If Not String.Equals(rCopiedInfo.CopiedDetail.QuoteNumber, m_sQuoteNumber) Then
            m_repriceQuote = True
            hasReprice = True
          End If
        End If

        ' needed for mulines
        If rCopiedInfo.CopiedDetail.MullLineNumber = 0 Then
          ' Only entries with MullLineNumber 0 are pasted directly. An entry copied from a subline
          ' on its own is skipped, while sublines copied with their parent arrive through
          ' PasteDetail.
          Dim pasteDetail = Me.PasteDetail(rCopiedInfo)

          If Not pasteDetail.IsNonEltaVexItem Then
            Dim quoteSetting As IQuoteSettings = Me.m_quoteSettingsList(pasteDetail.CatalogID)
            Dim entity = quoteSetting.Entity

            ' The pasted line takes this quote's entity for its catalog, in both the property and
            ' the response string. It also loses any MIDEVIOIsQuote value it carried.
            pasteDetail.Entity = entity

            pasteDetail.ResponseString = ResponseStringFunctions.SetResponseStringValue(pasteDetail.ResponseString, "Entity", entity)
            pasteDetail.ResponseString = ResponseStringFunctions.SetResponseStringValue(pasteDetail.ResponseString, "MIDEVIOIsQuote", "")

            If IsReplacementOrder() Then
              ' On a replacement order, a pasted line with a response string but no perfect-fit
              ' data has its response string cleaned by the catalog's rules and is saved at once.
              If String.IsNullOrEmpty(pasteDetail.PerfectFitData) AndAlso
               Not String.IsNullOrEmpty(pasteDetail.ResponseString) AndAlso pasteDetail.Catalog IsNot Nothing Then
                pasteDetail.Catalog.SpecialRules.CleanClonedItemResponseString(pasteDetail, Nothing)
                pasteDetail.Save()
              End If
            End If
          End If

          rPastedDetails.Add(pasteDetail)
        End If

      Next
    End If

    Return rPastedDetails

ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.PasteDetails", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  'This will only be set when the Quote is an order and the quote is suppose to
  'have a deposit payed.
  Friend ReadOnly Property Payments As Payments
    Get
      On Error GoTo ErrorHandler
      ' Built only for replacement or order statuses, and Or evaluates both sides. For any other
      ' status the property returns Nothing, which IsTransferrable tests before validating
      ' payments.
      If m_payments Is Nothing AndAlso
          (IsReplacementOrder Or IsOrder) Then
        m_payments = New Payments(ItemID)
      End If
      Return m_payments

ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.Payments", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property

  ''' <summary>
  ''' Both views read and write the same m_QuoteProject. The constructor creates it, and Save and
  ''' the validation checks use it without testing for Nothing.
  ''' </summary>
  Private Property IQuote_QuoteProject As IQuoteProject Implements IQuote.QuoteProject
    Get
      Return m_QuoteProject
    End Get
    Set(value As IQuoteProject)
      m_QuoteProject = value
    End Set
  End Property

  Public Property QuoteProject As QuoteProject
    Get
      Return m_QuoteProject
    End Get
    Set(value As QuoteProject)
      m_QuoteProject = value
    End Set
  End Property

  Private ReadOnly Property IQuote_Payments As IPayments Implements IQuote.Payments
    Get
      On Error GoTo ErrorHandler
      Return Payments

ErrorHandler:
      If ErrMustStop() Then Resume
      ErrorIn("Quote.Payments", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Get
  End Property


  ''' <summary>
  ''' Estimates a delivery date from now: the longest line lead time plus days for the shipping
  ''' method, counted as weekdays. The time of day from Now is kept in the result.
  ''' </summary>
  Public Function GetRequestedDate() As Date Implements IQuote.GetRequestedDate
    On Error GoTo ErrorHandler
    Dim rDate As Date = Now
    Dim detail As IDetail
    Dim leadTime As Integer = 0

    For Each detail In Details
      If detail.LeadTime > leadTime Then leadTime = detail.LeadTime
    Next

    ' Standard adds 10 days, Rush 3 and Undefined 1; any other method adds nothing.
    Select Case ShippingMethod
      Case EServiceOrderShippingMethod.Standard
        leadTime += 10
      Case EServiceOrderShippingMethod.Undefined
        leadTime += 1
      Case EServiceOrderShippingMethod.Rush
        leadTime += 3
    End Select

    For counter As Integer = 1 To leadTime
      ' Loop through the days advancing rDate one day at a time
      rDate = DateAdd(DateInterval.Day, 1.0#, rDate)

      ' Weekday with its default week start returns 1 for Sunday and 7 for Saturday, matching
      ' FirstDayOfWeek.Sunday and Saturday, so a step that lands on a weekend moves on to Monday.
      ' Example: from a Thursday with lead time 3, the steps give Friday, then Saturday moved to
      ' Monday, then Tuesday.
      Select Case Weekday(rDate)
        Case FirstDayOfWeek.Sunday
          rDate = DateAdd(DateInterval.Day, 1.0#, rDate)
        Case FirstDayOfWeek.Saturday
          rDate = DateAdd(DateInterval.Day, 2.0#, rDate)
      End Select
    Next
    Return rDate

ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.GetRequestedDate", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Public Function GetEnergyStarZipCode() As String Implements IQuote.GetEnergyStarZipCode
    On Error GoTo ErrorHandler
    Dim sReturnZip As String = Nothing

    ' Returns the trimmed ship-to zip code, or Nothing when there is no ship-to or its zip is
    ' empty.
    If m_oShipTo IsNot Nothing AndAlso Not String.IsNullOrEmpty(m_oShipTo.Zip) Then
      sReturnZip = Trim$(m_oShipTo.Zip)
    End If

    Return sReturnZip
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.GetEnergyStarZipCode", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Recomputes TotalGross and TotalDiscount from the lines. Gross adds list price times quantity
  ''' for lines with MullLineNumber 0. Discount averages each line's (list - net) / net percentage,
  ''' rounded to two places, over the number of lines.
  ''' </summary>
  Private Sub UpdateTotalDiscountandGross()
    Dim tmpdsc As Double = 0
    Me.TotalGross = 0
    Me.TotalDiscount = 0
    For Each detail As IDetail In Me.Details
      If detail.MullLineNumber = 0 Then
        Me.TotalGross += detail.BaseListPrice * detail.Quantity
      End If
      If detail.BaseNetPrice > 0 Then
        ' Example: lines (list 120, net 100), (list 50, net 50) and one with net 0 add 20 and 0
        ' and skip the third, then divide by all three lines, so TotalDiscount is 6.666... Lines
        ' with net 0 or less add nothing but still count in the divisor.
        tmpdsc += Math.Round((detail.BaseListPrice - detail.BaseNetPrice) / detail.BaseNetPrice * 100, 2)
      End If
    Next
    ' When the sum is not positive, TotalDiscount stays at the 0 set above.
    If tmpdsc > 0 AndAlso Me.Details.Count > 0 Then
      Me.TotalDiscount = tmpdsc / Me.Details.Count
    End If
  End Sub

  ''' <summary>
  ''' Writes the quote row, then its discounts and whichever child objects exist, then flushes the
  ''' lines, and finally clears Dirty.
  ''' </summary>
  Public Sub Save() Implements IQuote.Save
    On Error GoTo ErrorHandler
    If String.IsNullOrEmpty(Trim(m_sStatus)) Then
      ' quote just retrieved from Quotes.mdb does not contain a status - it's a quote
      Status = "A"
    End If

    ' ModifiedDate and the totals are set before InsertQuote or UpdateQuote receives this object.
    m_dModifiedDate = Now
    Me.UpdateTotalDiscountandGross()
    ' ItemID 0 means the quote has no row yet, as for a new or cloned quote.
    If m_nItemID = Nothing Then
      g_rDBDriver.InsertQuote(Me)
    Else
      g_rDBDriver.UpdateQuote(Me)
    End If
    ' Discounts and child collections are saved after the quote row, using whatever m_nItemID this
    ' object holds at that point.
    Me.SaveDiscounts()

    If m_quoteSettingsList IsNot Nothing Then m_quoteSettingsList.Save()
    If m_serviceCase IsNot Nothing Then m_serviceCase.Save()
    If m_payments IsNot Nothing Then m_payments.Save()

    If m_additionalCharges IsNot Nothing Then m_additionalCharges.Save()

    ' The project takes this quote's number when it has none, and is saved only when IsValid.
    If m_QuoteProject.QuoteNumber = String.Empty Then m_QuoteProject.QuoteNumber = QuoteNumber

    If m_QuoteProject.IsValid Then
      m_QuoteProject.Save()
    End If

    If mrQuoteNotes IsNot Nothing Then mrQuoteNotes.Save()

    ' done here to make sure the IDs are all filled in before save.
    Details.Flush()

    ' Reached only when every step above completes without going to the handler.
    m_fDirty = False

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.Save", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  Public Property StoreDeposit() As Double Implements IQuote.StoreDeposit
    Get
      Return m_cStoreDeposit
    End Get
    Set(value As Double)
      m_cStoreDeposit = value
    End Set
  End Property

  Public Property StoreNumber() As String Implements IQuote.StoreNumber
    Get
      Return m_sStoreNumber
    End Get
    Set(value As String)
      m_sStoreNumber = value
    End Set
  End Property

  Public Property TitanOrderNumber() As String Implements IQuote.TitanOrderNumber
    Get
      Return m_sTitanOrderNumber
    End Get
    Set(value As String)
      m_sTitanOrderNumber = value
    End Set
  End Property

  Public Property SDACode() As String Implements IQuote.SDACode
    Get
      Return m_SDACode
    End Get
    Set(value As String)
      m_SDACode = value
    End Set
  End Property

  Public Property THDOrderNumber() As String Implements IQuote.THDOrderNumber
    Get
      Return m_sTHDOrderNumber
    End Get
    Set(value As String)
      m_sTHDOrderNumber = value
    End Set
  End Property

  Public Property UseEndCustDiscount() As Boolean Implements IQuote.UseEndCustDiscount
    Get
      Return mbUseEndCustDiscount
    End Get
    Set(value As Boolean)
      mbUseEndCustDiscount = value
    End Set
  End Property

  '******************************************************************************
  'Procedure: SupportsLeadTime
  '
  'This function checks all catalogs in the quote to see if they have
  'lead time information.  If one does not, then this function will return false.
  '******************************************************************************
  Public Function SupportsLeadTime() As Boolean Implements IQuote.SupportsLeadTime
    On Error GoTo ErrorHandler
    Dim rCatalog As ICatalog
    Dim bReturn As Boolean = True

    For Each rDetail As IDetail In Me.Details
      rCatalog = mrCatalogManager.Catalogs(rDetail.CatalogID)
      ' Catalogs that cannot be found are skipped and do not make the result False; a quote with
      ' no lines returns True.
      If rCatalog IsNot Nothing Then
        If Not rCatalog.SupportsLeadTime Then
          ' if any catalog in the Detail collection does not support
          ' Lead Times, then this entire object does not support lead time
          ' and return false to the caller
          bReturn = False
          Exit For
        End If
      End If
    Next

    SupportsLeadTime = bReturn

    Exit Function
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.SupportsLeadTime", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Public Sub UpdateEPCDBVersion(isEPCDBVersion As String,
                                       Optional ibSaveQuoteAfterUpdate As Boolean = True) Implements IQuote.UpdateEPCDBVersion
    On Error GoTo ErrorHandler
    'EPCDBVersions are always in the format major.minor, e.g. 11.36.
    'Displayed EPCDBVersions are always in the format 11.3.6.
    Dim epcdbversion As Single = MUpdateEPCDBVersion.EPCDBVersionFromVersionString(isEPCDBVersion)

    ' Nothing for Single is 0, so a version string that converts to 0 leaves the quote unchanged.
    If Not epcdbversion = Nothing Then
      MUpdateEPCDBVersion.UpdateEPCDBVersion(Me, epcdbversion, ibSaveQuoteAfterUpdate)
    End If

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.UpdateEPCDBVersion(isEPCDBVersion,ibSaveQuoteAfterUpdate)", New Object() {isEPCDBVersion, ibSaveQuoteAfterUpdate}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub


  ''' <summary>
  ''' Rebuilds the totals from the database sums rather than from the loaded lines, then marks the
  ''' quote dirty.
  ''' </summary>
  Friend Sub UpdatePrice() Implements IQuote.UpdatePrice
    Dim ChargeAmount As Double
    On Error GoTo ErrorHandler
    Dim netTotal As Double = 0
    Dim listTotal As Double = 0

    ' get the quantity price sums of the line items
    Using reader As IDataReader = g_rDBDriver.GetLineItemTotal(m_nItemID)
      ' A Nothing reader, or one with no row, leaves the line sums at 0; the charges reader below
      ' is handled the same way.
      If reader IsNot Nothing Then
        If reader.Read = True Then
          netTotal = GetValueFromDataReader(reader, "QtyNetPrice", 0.0#)
          listTotal = GetValueFromDataReader(reader, "QtyListPrice", 0.0#)
        End If
        reader.Close()
      End If
    End Using

    Using reader As IDataReader = g_rDBDriver.GetAdditionalChargesTotal(m_nItemID)
      If reader IsNot Nothing Then
        If reader.Read = True Then
          ChargeAmount = GetValueFromDataReader(reader, 0, 0.0#)
        End If
        reader.Close()
      End If
    End Using

    ' Example: line sums of net 900 and list 1000, custom colour charges of net 40 and list 50,
    ' and additional charges of 25 give a net total of 965 and a list total of 1050. Additional
    ' charges enter only the net total.
    m_cNetTotal = netTotal + NetCustomColourChargeTotal + ChargeAmount
    m_cListTotal = listTotal + CustomColourChargeTotal

    m_fDirty = True

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.UpdatePrice", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

#Region " Discount Functions "
  ''' <summary>
  ''' Loads the discounts of all enabled catalogs, overwritten by the discounts
  ''' saved with the quote.
  ''' </summary>
  Private Sub LoadDiscountsFromQuoteDB()
    On Error GoTo ErrorHandler

    ' Starts a fresh repository in which only enabled catalogs get entries, first from the catalog
    ' defaults and then overwritten from the quote's saved rows.
    m_discounts = New DiscountRepository

    Dim catalogID As Guid

    For Each catalog As ICatalog In mrCatalogManager.Catalogs
      If catalog.Enabled Then
        catalogID = catalog.CatalogConfig.CatalogID

        'populate default FROM main catalog customer discounts
        m_discounts.CopyCustomerDiscounts(catalogID, catalog.CatalogSettings.Discounts.GetCustomerDiscounts(catalogID))
        m_discounts.CopyManufacturerDiscounts(catalogID, catalog.CatalogSettings.Discounts.GetManufacturerDiscount(catalogID))

        'then OVERWRITE with any discounts already in the table
        If Me.IsQuote Then

          ' Quotes, service cases included, reload each product line's customer discounts; every
          ' other type reloads only the manufacturer discount. This matches what SaveDiscounts
          ' writes for each type.
          For Each productLine As IProductLine In catalog.ProductLines
            Dim discountList As IDiscount = m_discounts.GetCustomerDiscounts(catalogID)(productLine.ProductLineID)
            Me.LoadProductLineDiscountsFromQuoteDB(discountList, catalogID, productLine.ProductLineID, productLine.Description)
          Next
        Else
          Dim discountList As IDiscount = m_discounts.GetManufacturerDiscount(catalogID)
          Me.LoadProductLineDiscountsFromQuoteDB(discountList, catalogID, discountList.ProductLineID, discountList.ProductDescription)
        End If
      End If

    Next

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.LoadDiscountsFromQuoteDB", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub


  ''' <summary>
  ''' Resets every entry of discountList to 0, then copies in the values loaded for this quote and
  ''' product line. Example: entries A=5 and B=3 become 0. If the loaded discount has A=7 and C=2, A
  ''' becomes 7, B stays 0, and C is ignored because discountList has no C.
  ''' </summary>
  Private Sub LoadProductLineDiscountsFromQuoteDB(discountList As IDiscount, catalogID As Guid, productLineID As String, productLineDescription As String)
    On Error GoTo ErrorHandler

    Dim dis As Core.Discount
    Dim discountTypes As String()
    Dim counter As Integer

    Dim discounts As Dictionary(Of String, Double) = discountList.DiscountDictionary

    ' The keys in the collection are actually the discount names (no numbers)
    ' so create an array of the size of the DiscountDictionary and copy the
    ' keys to the array
    ReDim discountTypes(0 To discounts.Keys.Count - 1)
    ' The keys are copied to an array first, so the loop writes the dictionary while iterating the
    ' array instead of its own key collection. An empty dictionary gives a zero-length array, and
    ' the loop does not run.
    discounts.Keys.CopyTo(discountTypes, 0)

    ' clear all values in collection before loading new values
    For counter = 0 To UBound(discountTypes)
      discounts(discountTypes(counter)) = 0.0#
    Next
    discounts = Nothing

    'Now create the new discount object, which will automatically load
    'itself with the default values.
    dis = New Core.Discount(productLineID, catalogID)

    'Try to load different discount values from the DB.
    DiscountFunctions.TryLoadDiscounts(CDBDriver.DiscountTableTypes.QuoteDiscounts, m_nItemID,
                                catalogID, productLineID, productLineDescription, dis)

    'For every pair of [key, value] in the loaded discounts, set the same
    '  [key,value] pair in the discount collection.  The [key,value] pair is actually
    '  a [DiscountType,value] pair, where the value is the amount of discount.
    For Each varDiscount As KeyValuePair(Of String, Double) In dis.DiscountDictionary
      'If the discount isn't supposed to be there, ignore it.
      If discountList.Contains(varDiscount.Key) Then discountList.DiscountDictionary(varDiscount.Key) = varDiscount.Value
    Next

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.LoadProductLineDiscountsFromQuoteDB(discountList,catalogID,productLineID,productLineDescription)", New Object() {discountList, catalogID, productLineID, productLineDescription}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Saves all the discounts of the quote to the quote database.  A quote saves
  ''' the customer discounts, any other type saves the manufacturer discounts.
  ''' </summary>
  Friend Sub SaveDiscounts()
    ' Does nothing when the repository was never loaded or set. Each entry is cast with DirectCast
    ' to Core.Discount, so entries must be of that concrete type.
    On Error GoTo ErrorHandler
    If m_discounts IsNot Nothing Then

      If Me.IsQuote Then

        ' Quotes, service cases included, write every customer discount under each catalog key;
        ' other types write one manufacturer discount per catalog.
        For Each catalog In m_discounts.GetCustomerCatalogKeys
          For Each discount In m_discounts.GetCustomerDiscounts(catalog)
            DiscountFunctions.TrySaveDiscounts(CDBDriver.DiscountTableTypes.QuoteDiscounts, m_nItemID,
                                              DirectCast(discount.Value, Core.Discount))
          Next
        Next
      Else

        For Each catalog In m_discounts.GetManufacturerCatalogKeys
          DiscountFunctions.TrySaveDiscounts(CDBDriver.DiscountTableTypes.QuoteDiscounts, m_nItemID,
                                                  DirectCast(m_discounts.GetManufacturerDiscount(catalog), Core.Discount))
        Next
      End If
    End If

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.SaveDiscounts", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Uses the licence's discounts for the catalog's company when it has any, returned as a new
  ''' Core.Discount built from them. Otherwise the catalog's own manufacturer discount is returned.
  ''' </summary>
  Private Function GetManufDiscounts(igCatalogID As Guid) As IDiscount Implements IQuote.GetManufDiscounts
    On Error GoTo ErrorHandler

    Dim rCatalog As ICatalog = mrCatalogManager.Catalogs.Item(igCatalogID)
    Dim rCompanyEPCID As String = rCatalog.CatalogConfig.CompanyEPCID
    Dim rDiscount As IDiscount

    rDiscount = mrCatalogManager.License.GetDiscounts(rCompanyEPCID)
    If rDiscount.ContainsDiscounts Then
      Return New Core.Discount(DirectCast(rDiscount, Core.Discount))
    Else
      Return rCatalog.CatalogSettings.Discounts.GetManufacturerDiscount(rCatalog.CatalogConfig.CatalogID)
    End If

ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.GetManufDiscounts(igCatalogID)", igCatalogID, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Copies the discounts of all visible catalogs into the quote.
  ''' </summary>
  Friend Sub InitializeDiscountsFromCatalogs()
    On Error GoTo ErrorHandler

    m_discounts = New DiscountRepository

    For Each cat As ICatalog In mrCatalogManager.Catalogs
      ' Takes visible catalogs, whereas LoadDiscountsFromQuoteDB takes enabled ones, and reads no
      ' saved quote values.
      If cat.Visible Then
        m_discounts.CopyCustomerDiscounts(cat.CatalogConfig.CatalogID, cat.CatalogSettings.Discounts.GetCustomerDiscounts(cat.CatalogConfig.CatalogID))
        m_discounts.CopyManufacturerDiscounts(cat.CatalogConfig.CatalogID, cat.CatalogSettings.Discounts.GetManufacturerDiscount(cat.CatalogConfig.CatalogID))
      End If
    Next

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.InitializeDiscountsFromCatalogs", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

#End Region

  ''' <summary>
  ''' Copies the clipboard entry again, so the entry itself stays untouched and can be pasted more
  ''' than once.
  ''' </summary>
  Private Function PasteDetail(detailToPaste As CopiedDetailInfo) As Detail
    On Error GoTo ErrorHandler

    ' clone the original detail in case we still need to perform copy & paste
    Dim clonedDetail = detailToPaste.CopiedDetail.Copy()
    ' New lines go after the highest line number. This call also fills m_details through Details
    ' before m_details.Add runs.
    clonedDetail.LineNumber = Details.LastLineNumber() + 1
    clonedDetail.MullLineNumber = 0

    ' Each pasted line gets CopyRepository of the per-catalog repository that Discounts builds for
    ' its catalog.
    clonedDetail.Discounts = Discounts(clonedDetail.CatalogID).CopyRepository
    m_details.Add(clonedDetail)

    If clonedDetail.IsMull Then PasteSubDetails(clonedDetail, detailToPaste.CopiedDetailSubLines)

    Return clonedDetail

ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.PasteDetail(detailToPaste)", detailToPaste, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Sublines take the parent's line number as both LineNumber and ParentLineNumber and keep their
  ''' own MullLineNumber. MullParentID is the parent's ItemID as it stands after the parent was
  ''' added, and nested mulls recurse.
  ''' </summary>
  Private Sub PasteSubDetails(mainLineDetail As Detail, subLinesToPaste As List(Of CopiedDetailInfo))
    On Error GoTo ErrorHandler

    Dim clonedDetail As Detail
    Dim copiedDetailInfo As CopiedDetailInfo

    For Each copiedDetailInfo In subLinesToPaste

      clonedDetail = copiedDetailInfo.CopiedDetail.Copy()
      clonedDetail.LineNumber = mainLineDetail.LineNumber
      clonedDetail.ParentLineNumber = mainLineDetail.LineNumber

      clonedDetail.Discounts = Discounts(clonedDetail.CatalogID).CopyRepository
      clonedDetail.MullParentID = mainLineDetail.ItemID
      m_details.Add(clonedDetail)

      If clonedDetail.IsMull Then PasteSubDetails(clonedDetail, copiedDetailInfo.CopiedDetailSubLines)
    Next

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.PasteSubDetails(mainLineDetail,subLinesToPaste)", New Object() {mainLineDetail, subLinesToPaste}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Status goes through the property, so mbIsOrder becomes False and the description updates.
  ''' Payments, notes and additional charges are replaced with new objects built for the current
  ''' ItemID.
  ''' </summary>
  Friend Sub MakeReplacementOrder()
    On Error GoTo ErrorHandler

    Me.OrderCode = "JWPF"
    Me.Status = "P"
    m_payments = New Payments(Me.ItemID)
    mrQuoteNotes = New QuoteNotes(Me)

    m_additionalCharges = New AdditionalChargeCollection(Me.ItemID)

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.MakeReplacementOrder", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Writes the order code field directly, sets status S through the property, and replaces any
  ''' existing service case with a new one.
  ''' </summary>
  Friend Sub MakeServiceCase()
    On Error GoTo ErrorHandler
    m_sOrderCode = "SPO"
    Me.Status = "S"
    m_serviceCase = New ServiceCase(Me)

    Exit Sub
ErrorHandler:
    If ErrMustStop() Then Resume
    ErrorIn("Quote.MakeServiceCase", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Every new quote starts with new ship-to and sold-to customers, a new project and tax
  ''' collection, both dates at Now, the current user as salesman, and Standard shipping. Status
  ''' stays unset until it is assigned or Save defaults it to "A".
  ''' </summary>
  Friend Sub New()
    MyBase.New

    mrCatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    mrSettings = MyQuickQuoteContainerProperty.QQContainer.Settings

    m_oShipTo = New Customer
    m_oSoldTo = New Customer
    m_QuoteProject = New QuoteProject

    m_taxes = New Taxes

    m_dQuoteDate = Now
    m_dModifiedDate = m_dQuoteDate
    m_sSalesman = mrSettings.UserName

    m_iShippingMethod = EServiceOrderShippingMethod.Standard

    ' set the availability date to date with a smaller value than modified date, so in the first QO it will display always available
    mdtAvailabilityDate = #1/1/2000#
  End Sub

  ''' <summary>
  ''' MemberwiseClone copies every field, so each reference is shared until it is replaced below.
  ''' Details, customers, service case, settings, discounts, payments and additional charges are
  ''' replaced with copies; taxes, project and notes stay shared with the original.
  ''' </summary>
  Public Function Clone() As IQuote Implements IQuote.Clone

    Dim clonedQuote As Quote = Nothing

    clonedQuote = DirectCast(MemberwiseClone(), Quote)
    ' With ItemID 0, the clone's next Save takes the InsertQuote branch.
    clonedQuote.ItemID = 0

    ' We need to clone the detail collection !!!
    clonedQuote.m_details = Me.Details.Clone()

    ' The tax collection is handed over by reference, the same instance MemberwiseClone already
    ' copied.
    clonedQuote.m_taxes = Me.m_taxes

    clonedQuote.ShipTo = Me.ShipTo.Clone()
    clonedQuote.SoldTo = Me.SoldTo.Clone()

    ' Clone service case info
    If clonedQuote.m_serviceCase IsNot Nothing Then
      ' The test reads the clone's field, which still equals the original's after MemberwiseClone,
      ' so only children the original has already built are copied; the same holds for the blocks
      ' below.
      clonedQuote.m_serviceCase = Me.ServiceCase.Clone
    End If

    If clonedQuote.m_quoteSettingsList IsNot Nothing Then
      clonedQuote.m_quoteSettingsList = m_quoteSettingsList.Clone()
    End If

    'clone discounts
    If clonedQuote.m_discounts IsNot Nothing Then
      clonedQuote.m_discounts = Me.QuoteDiscountRepository.CopyRepository
    End If

    ' clone payments
    If clonedQuote.m_payments IsNot Nothing Then
      clonedQuote.m_payments = Me.Payments.Clone()
    End If

    If clonedQuote.m_additionalCharges IsNot Nothing Then
      clonedQuote.m_additionalCharges = Me.AdditionalCharges.Clone()
    End If

    Return clonedQuote
  End Function

  ''' <summary>
  ''' Non-generic ICloneable form that returns the same copy as Clone.
  ''' </summary>
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

End Class
