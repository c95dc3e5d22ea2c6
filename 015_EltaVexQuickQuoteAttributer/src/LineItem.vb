' Models one configurable quote or order line. A LineItem owns its attribute collection, its
' book-code data, its pricing engine and, for mull products, a collection of sub-line LineItems
' that point back to it through ParentLineItem. An item is built by one of the LoadBy* methods,
' which choose the generic and product group, create the pricing engine and seed the attributes.
' CheckAllAttributes then runs the rule sweep, and PriceIt or RunPricing prices the item and its
' sub-lines and rolls their totals into this line. Attribute changes go through the SetAttribute
' overloads and AddDirtyAttribute, which invalidate the price and the cached measurements until
' the next sweep. Copy and Clone duplicate the whole tree, giving each copy its own attributes and
' its own pricing engine.
Imports System.Text
Imports NLog
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Core

''' <summary>
''' ILineItem is implemented partly through private members such as Dimensional1, EntityID1, Copy1
''' and SetAttribute1 to SetAttribute21, which forward to the public or Friend members. A caller
''' holding the interface therefore reaches the same logic as a caller holding the class.
''' </summary>
Friend Class LineItem
    Implements ILineItem

    ''' <summary>
    ''' Raised only from GetDrawingName, and only when a previously non-empty drawing name is
    ''' replaced by a different one. The sender is this item and the arguments are an empty
    ''' EventArgs.
    ''' </summary>
    Public Event DrawingNameChanged As ILineItem.DrawingNameChangedEventHandler Implements ILineItem.DrawingNameChanged

#Region "Member Variables"

    Private m_catalog As Interfaces.CatalogManager.ICatalog = Nothing
    Private m_generic As Interfaces.CatalogManager.IGeneric = Nothing
    Private m_entity As Interfaces.CatalogManager.IEntity = Nothing
    Private m_productGroup As IProductGroup = Nothing
    Private m_priceVersion As Interfaces.CatalogManager.IPriceVersion = Nothing
    Private m_dotpEngine As IDotP = Nothing
    Private m_pricingEngine As IPricingEngine = Nothing
    ''' <summary>
    ''' The owned attribute collection. The constructor creates it, Copy and Clone build a fresh one
    ''' for the new item, and Dispose disposes it and sets it to Nothing. Almost every method here
    ''' iterates it, so an item must not be used after Dispose.
    ''' </summary>
    Private m_attributes As MIDEVIOAttributes = Nothing
    ''' <summary>
    ''' Component list handed to the pricing engine's PriceItem. RunPricing clears it just before
    ''' each pricing call, so it only ever holds the components of the latest attempt.
    ''' </summary>
    Private m_components As LineItemComponentCollection = Nothing
    ''' <summary>
    ''' Parent mull line for a sub-line, otherwise Nothing. RunAttributeSweep, RunSysRules and
    ''' PopulateAttributesFromResponseString read it when the item is a sub-line, so a sub-line
    ''' needs its parent assigned before those run.
    ''' </summary>
    Private m_parent As LineItem = Nothing
    ''' <summary>
    ''' Sub-line collection. The MullSubLines property creates it lazily, and only when IsMull is
    ''' true. Several loops, such as the one in RunEndPrograms, test it for Nothing first because a
    ''' non-mull item never gets one.
    ''' </summary>
    Private m_sublines As MullSubLines = Nothing
    ''' <summary>
    ''' The price-driver, promo-code and LSQ lists are emptied at the start of every RunPricing
    ''' call, so they describe only the most recent pricing attempt.
    ''' </summary>
    Private m_priceInfoList As New PriceDriverInfoList
    Private m_promoCodeList As New PriceDriverInfoList
    Private m_lsqLineList As New LsqLineInfoList

    Private m_lineitemId As String = String.Empty
    Private m_entityId As String = String.Empty
    Private m_bookCodeId As String = String.Empty
    Private m_itemNumber As String = String.Empty
    ''' <summary>
    ''' Defaults to one so that a new line can be priced. RunPricing refuses any value at or below
    ''' zero, and IsReadyToBePriced refuses any value below one.
    ''' </summary>
    Private m_quantity As Integer = 1
    Private m_listUnitPrice As Double = 0.0
    Private m_netUnitPrice As Double = 0.0
    Private m_listExtPrice As Double = 0.0
    Private m_netExtPrice As Double = 0.0
    Private m_discountFactor As Double = 0.0
    Private m_markupAmount As Double = 0.0
    Private m_drawingRequired As Boolean = False
    Private m_bookCodeIdUsedInPricing As String = String.Empty
    Private m_dimensional As String = String.Empty
    Private m_pricingErrors As String = String.Empty
    Private m_itemAttributeString As String = String.Empty
    Private m_unitOfMeasure As String = String.Empty
    Private m_itemDescription1 As String = String.Empty
    Private m_itemDescription2 As String = String.Empty
    Private m_massChangeResult As String = String.Empty
    Private m_midevioDescription As String = String.Empty
    Private m_midevioGenericItemId As String = String.Empty
    Private m_midevioGraphic As String = String.Empty
    Private m_midevioResStr As String = String.Empty
    Private m_leadTime As String = String.Empty
    Private m_statusCode As String = String.Empty
    ''' <summary>
    ''' Cleared by AddDirtyAttribute and by every failing path in RunPricing. It is set to True only
    ''' when RunPricing finishes with both the item and its sub-lines priced.
    ''' </summary>
    Private m_priceIsValid As Boolean = False
    Private m_longDescriptionAddendum As String = String.Empty
    Private m_priceReport As String = String.Empty
    Private m_pricingData As String = String.Empty

    Private m_isMullSublineItem As Boolean = False
    Private m_mullPosition As String = String.Empty
    ''' <summary>
    ''' -1 marks a position that has not been assigned. Copy without preserveLineitemInfo resets
    ''' both coordinates to this value, while Clone keeps the original coordinates.
    ''' </summary>
    Private m_positionX As Single = -1.0
    Private m_positionY As Single = -1.0

    Private m_cFormulaStr As String = String.Empty
    Private m_cInfoStr As String = String.Empty

    Private m_bookCodeData As BookCodeData = Nothing
    Private m_responseStringItems As ResponseStringItemCollection = Nothing

    Private m_orderType As String = String.Empty

    Private m_drawingNameAttributesFound As Boolean = False
    ''' <summary>
    ''' Last name stored by GetDrawingName. The next call compares its result against this value,
    ''' case-insensitively, to decide whether DrawingNameChanged fires.
    ''' </summary>
    Private m_drawingName As String = String.Empty

    ''' <summary>
    ''' Lazy-cache flag for the catalog's drawing-required mask type and mask. Each LoadBy* method
    ''' resets it, so a new generic causes a fresh lookup on the next CheckForDrawingRequired call.
    ''' </summary>
    Private m_drawingRequiredLookedUp As Boolean = False
    Private m_drawingRequiredMaskType As String = String.Empty
    Private m_drawingRequiredMask As String = String.Empty

    ''' <summary>
    ''' The cached IsDrawingOptional answer, together with its looked-up flag. Unlike the
    ''' drawing-required cache, no load method resets this flag.
    ''' </summary>
    Private m_drawingOptional As Boolean = False
    Private m_drawingOptionalLookedUp As Boolean = False

    Private m_isDrawingMsgReqd As Boolean = False
    ''' <summary>
    ''' Attributes touched since the last sweep, without duplicates. A non-empty list forces
    ''' CheckAllAttributes to sweep, makes IsSweepRequired true and limits which attributes
    ''' RefreshAttributeStates refreshes. CheckAllAttributes empties it on every call, and
    ''' RunPricing empties it once pricing succeeds.
    ''' </summary>
    Private m_attributesDirtySinceLastSweep As New List(Of AttributeBase)


    ''' <summary>
    ''' Lazy cache for the custom-pricing mask type and mask read by CustomPricingRequired. The flag
    ''' is reset by each LoadBy* method.
    ''' </summary>
    Private m_customPricingLookedUp As Boolean = False
    Private m_customPricingMaskType As String = String.Empty
    Private m_customPricingMask As String = String.Empty
    Private m_customerId As String = String.Empty

    Private m_isMull As Boolean = False
    Private m_isAccessory As Boolean = False
    Private m_isDefaultGeneric As Boolean = False

    ''' <summary>
    ''' Explicit price level for this line. When it is above zero, SetDiscountFactorFromPriceLevel
    ''' uses it instead of the license price level.
    ''' </summary>
    Private m_priceLevel As Integer = 0

    Private m_stockNumber As String = String.Empty
    Private m_warningMessage As String = String.Empty
    Private m_warningCaption As String = String.Empty
    Private m_attributeRequiredMessage As String = String.Empty
    ''' <summary>
    ''' Rule codes consumed by RunSysRules. The constructor's zero-length array sends RunSysRules to
    ''' the parent's default response string instead of the rule-code path.
    ''' </summary>
    Private m_jSysDrvRuleCodes As String()
    Private m_runSecondAttributeSweep As Boolean = False
    Private m_chargeCustNo As String = String.Empty
    Private m_energyStarZipCode As String = String.Empty

    ''' <summary>
    ''' Match and size attribute names are copied lazily from the generic. Nothing means "not built
    ''' yet", and ChangeBookCodeID1 sets both back to Nothing so they are rebuilt on next use.
    ''' </summary>
    Private m_matchAttributeList As List(Of String)
    Private m_sizeAttributeList As List(Of String)

    ''' <summary>
    ''' Attribute names and values loaded for the customer by
    ''' SetCustomerResponseStringAttributeValues. ClearAttributeValues never resets an attribute
    ''' whose name is a key in this dictionary.
    ''' </summary>
    Private m_customerGroupAttributes As Dictionary(Of String, String)

    ''' <summary>
    ''' m_isNewItem decides whether LoadByResponseString runs workbook inheritance or
    ''' VersionCodeResstrUpdates. m_isLoading starts True, and while it is True, RunAttributeSweep
    ''' skips pruning book-code values that are invalid for the product line.
    ''' </summary>
    Private m_isNewItem As Boolean = True
    Private m_isLoading As Boolean = True

    ''' <summary>
    ''' The ManufacturerDiscounts and CustomerDiscounts setters cast incoming values to
    ''' Core.Discount. Any other IDiscount implementation therefore fails the CType conversion.
    ''' </summary>
    Private m_manufacturerDiscounts As Core.Discount = Nothing
    Private m_customerDiscounts As Core.Discount = Nothing
    Private m_usePricDiscOnly As Boolean = False
    Private m_isQuote As Boolean = True


    Private m_logger As Logger = LogManager.GetCurrentClassLogger
    Private m_drawingInfo As IDrawingInfo = New DrawingInfo

    Private m_userId As String = String.Empty

    <Obsolete("Use the DotpMessages property instead. -AlexK, 2014-09-02, BugzID:261141")>
    Private m_dotpGeneratedMessages As New List(Of String)
    Private m_dotpMessages As New DotpMessageList
    Private m_endDotpErrorMessages As New DotpMessageList

    ''' <summary>
    ''' These two fields are filled ByRef by the DotP engine's RunEndFormula inside RunEndPrograms,
    ''' and are exposed read-only through EndFormulaFullDescription and EndFormulaTagDescription.
    ''' </summary>
    Private m_endFormulaFullDescription As String = String.Empty
    Private m_endFormulaTagDescription As String = String.Empty

    ''' <summary>
    ''' The constructor sets this to the current time only in the QuickQuote and QuickQuoteCostOnly
    ''' modes. In other modes it keeps the default DateTime value unless OrderDate is assigned.
    ''' </summary>
    Private m_orderDate As DateTime = Nothing

    Private m_settings As IAttributerSettings = Nothing

    Private m_warehouseCode As String = String.Empty
    Private m_warehousePrice As String = String.Empty
    Private m_orderDiscount As String = String.Empty
    Private m_customerDiscount As String = String.Empty

    Private m_skipPriceVerFromDate As Boolean = False
    Private m_skipPriceVerToDate As Boolean = False
    Private m_skipPriceVerCustNo As Boolean = False
    ''' <summary>
    ''' Free-form key/value bag exposed through Properties. Keys are compared ordinally and
    ''' case-insensitively, so "Width" and "WIDTH" name the same entry.
    ''' </summary>
    Private m_properties As New Dictionary(Of String, String)(System.StringComparer.OrdinalIgnoreCase)

#End Region


    ' 2016-11-16 - allow consuming services to dispose of the resources
    ' 2016-11-30 - IDispose Was Growing In Mem
    Private disposedValue As Boolean

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Disposes the attribute collection, the sub-lines and the pricing engine, and sets each
        ' to Nothing. Setting disposedValue afterwards makes a second call do nothing. The
        ' catalog, entity, generic and price-version references are shared objects and are left
        ' alone.
        If Not Me.disposedValue Then
            If disposing Then
                If Not Me.m_attributes Is Nothing Then
                    Me.m_attributes.Dispose()
                    Me.m_attributes = Nothing
                End If

                If Not m_sublines Is Nothing Then
                    m_sublines.Dispose()
                    m_sublines = Nothing
                End If

                If Not m_pricingEngine Is Nothing Then
                    m_pricingEngine.Dispose()
                    m_pricingEngine = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#Region "Constructors"

    ''' <summary>
    ''' Parameterless constructor used only by Copy and Clone, which assign every field themselves.
    ''' It leaves the catalog, the settings and the attribute collection at Nothing, so an item made
    ''' this way cannot be used until it is populated.
    ''' </summary>
    Protected Sub New()

    End Sub

    ''' <summary>
    ''' Builds an empty line bound to a catalog, entity and price version. No generic or attributes
    ''' exist until one of the LoadBy* methods runs. The order of the steps below matters because
    ''' the customer-number setters already write attributes.
    ''' </summary>
    Public Sub New(catalog As Interfaces.CatalogManager.ICatalog, entity As Interfaces.CatalogManager.IEntity, priceVersion As Interfaces.CatalogManager.IPriceVersion, energyStarZipCode As String, isQuote As Boolean,
                   customerNumber As String, chargeCustomerNumber As String, lineitemId As String, settings As IAttributerSettings)
        MyBase.New()

        ' The settings must be stored before CustomerID and ChargeCustNumber are assigned, because
        ' the CustomerID setter reads m_settings.OperatingMode.
        m_settings = settings

        m_catalog = catalog
        m_entity = entity
        m_entityId = m_entity.EntityID
        m_priceVersion = priceVersion
        m_energyStarZipCode = energyStarZipCode
        m_isQuote = isQuote

        m_lineitemId = lineitemId
        m_parent = Nothing
        m_isMullSublineItem = False


        ' The DotP engine is taken from the catalog here without testing catalog.Enabled.
        ' Assigning ProductCatalog later applies that test.
        m_dotpEngine = m_catalog.DotPEngine
        m_components = New LineItemComponentCollection

        ' The attribute collection and the book-code data are created before the customer-number
        ' setters run, because those setters call SetAttribute, which looks the name up in
        ' m_attributes.
        m_attributes = New MIDEVIOAttributes(Me, m_catalog)
        m_bookCodeData = New BookCodeData(m_catalog, Me)

        m_runSecondAttributeSweep = m_catalog.CatalogConfig.RunSecondAttributeSweep

        m_priceIsValid = False
        ' ReDim with an upper bound of -1 gives a zero-length array rather than Nothing.
        ' RunSysRules sees Length = 0 and takes its default-response-string branch.
        ReDim m_jSysDrvRuleCodes(-1)

        CustomerID = customerNumber
        ChargeCustNumber = chargeCustomerNumber

        If m_settings.OperatingMode = OperatingModes.QuickQuote OrElse m_settings.OperatingMode = OperatingModes.QuickQuoteCostOnly Then
            m_orderDate = Date.Now
        End If

        ' The order type is "Q" for quotes and "O" otherwise. SetDiscountFactorFromPriceLevel and
        ' the sub-line copy in RunPricing read it later.
        If isQuote Then
            m_orderType = "Q"
        Else
            m_orderType = "O"
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Besides storing the normalised number, the setter writes it into attributes. It can
    ''' therefore only run once m_attributes and m_settings exist, which the constructor guarantees.
    ''' </summary>
    Public Property CustomerID As String Implements ILineItem.CustomerID
        Get
            Return m_customerId
        End Get
        Set(Value As String)
            ' Null becomes empty. A numeric id shorter than six characters is left-padded with
            ' zeros: "123" becomes "000123". The value always goes to cust-no, and to
            ' MIDEVIOCustNo only in the QuickQuote modes.
            If String.IsNullOrEmpty(Value) Then
                Value = String.Empty
            ElseIf IsNumeric(Value) AndAlso Value.Length < 6 Then
                Value = Value.PadLeft(6, "0"c)
            End If

            m_customerId = Value

            If m_settings.OperatingMode = OperatingModes.QuickQuote OrElse m_settings.OperatingMode = OperatingModes.QuickQuoteCostOnly Then
                Me.SetAttribute("MIDEVIOCustNo", Value, String.Empty, True)
            End If

            Me.SetAttribute("cust-no", Value, String.Empty, True)
        End Set
    End Property

    ''' <summary>
    ''' WarehouseCode, WarehousePrice, OrderDiscount and CustomerDiscount each store the raw string
    ''' and mirror it into a single-value attribute (whs-code, whs-price, order-disc, cust-disc) so
    ''' that rules and formulas can read it.
    ''' </summary>
    Public Property WarehouseCode As String Implements ILineItem.WarehouseCode
        Get
            Return m_warehouseCode
        End Get
        Set(value As String)
            m_warehouseCode = value
            Me.SetAttribute("whs-code", value, String.Empty, True)
        End Set
    End Property

    Public Property WarehousePrice As String Implements ILineItem.WarehousePrice
        Get
            Return m_warehousePrice
        End Get
        Set(value As String)
            m_warehousePrice = value
            Me.SetAttribute("whs-price", value, String.Empty, True)
        End Set
    End Property

    Public Property OrderDiscount As String Implements ILineItem.OrderDiscount
        Get
            Return m_orderDiscount
        End Get
        Set(value As String)
            m_orderDiscount = value
            Me.SetAttribute("order-disc", value, String.Empty, True)
        End Set
    End Property

    Public Property CustomerDiscount As String Implements ILineItem.CustomerDiscount
        Get
            Return m_customerDiscount
        End Get
        Set(value As String)
            m_customerDiscount = value
            Me.SetAttribute("cust-disc", value, String.Empty, True)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the header values above, the order type is not mirrored into an attribute. RunPricing
    ''' copies it onto each sub-line, and SetDiscountFactorFromPriceLevel tests it.
    ''' </summary>
    Public Property OrderType As String Implements ILineItem.OrderType
        Get
            Return m_orderType
        End Get
        Set(Value As String)
            m_orderType = Value
        End Set
    End Property


    ''' <summary>
    ''' Dimensional and the interface member Dimensional1 read and write the same field, so both
    ''' views always agree.
    ''' </summary>
    Public Property Dimensional As String
        Get
            Return m_dimensional
        End Get
        Set(value As String)
            m_dimensional = value
        End Set
    End Property


    Public ReadOnly Property MidevioGraphic As String Implements ILineItem.MidevioGraphic
        Get
            Return m_midevioGraphic
        End Get
    End Property


#Region "Friend Only Property Methods"

    Friend ReadOnly Property MIDEVIOAttributes As MIDEVIOAttributes
        Get
            Return m_attributes
        End Get
    End Property

    Friend ReadOnly Property BookCodeData As BookCodeData
        Get
            Return m_bookCodeData
        End Get
    End Property

    Friend Property ResponseStringItems As QuickQuote.ResponseStringItemCollection
        Get
            Return m_responseStringItems
        End Get
        Set(ByVal Value As QuickQuote.ResponseStringItemCollection)
            m_responseStringItems = Value
        End Set
    End Property

#End Region

#Region "Fixed SubRepositories"

    ''' <summary>
    ''' Replaces the entity object when the new id differs, ignoring case, or when no entity is
    ''' loaded yet. Setting "abc" after "ABC" therefore keeps the current entity object.
    ''' </summary>
    Public Property EntityID() As String
        Get
            Return m_entityId
        End Get
        Set(value As String)
            If Not String.Equals(value, m_entityId, StringComparison.OrdinalIgnoreCase) OrElse
                m_entity Is Nothing Then

                m_entityId = value

                ' Get the new entity object.
                m_entity = m_catalog.Entities(m_entityId)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Re-resolves the entity from the catalog whenever the cached object's EntityID no longer
    ''' matches m_entityId, so the EntityID setter and the constructor can never leave the two out
    ''' of step for a reader.
    ''' </summary>
    ReadOnly Property Entity() As Interfaces.CatalogManager.IEntity Implements ILineItem.Entity
        Get
            Try
                If m_entity Is Nothing Then
                    m_entity = m_catalog.Entities(m_entityId)
                Else
                    If Not String.Equals(m_entity.EntityID, m_entityId, StringComparison.OrdinalIgnoreCase) Then
                        m_entity = m_catalog.Entities(m_entityId)
                    End If
                End If

                Return m_entity
            Catch ex As Exception
                m_logger.ErrorException("An unexpected error occurred while getting the entity.", ex)
                Throw
            End Try
        End Get
    End Property

    Public ReadOnly Property Generic() As Interfaces.CatalogManager.IGeneric
        Get
            Return m_generic
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string before a generic is loaded. Callers such as Find_the_ItemID and
    ''' CheckForDrawingRequired pass that value straight into catalog lookups.
    ''' </summary>
    ReadOnly Property GenericItemID() As String Implements ILineItem.GenericItemID
        Get
            If Not m_generic Is Nothing Then
                Return m_generic.GenericItemID
            Else
                Return String.Empty
            End If
        End Get
    End Property

#End Region

#Region "Non-Changing Attributes"

    Public Property BookCodeID() As String Implements ILineItem.BookCodeID
        Get
            Return m_bookCodeId
        End Get
        Set(ByVal Value As String)
            m_bookCodeId = Value
        End Set
    End Property

    ReadOnly Property StockNumber() As String Implements ILineItem.StockNumber
        Get
            Return m_stockNumber
        End Get
    End Property

    ''' <summary>
    ''' Builds the attribute key for item lookups. A line that already carries an item number
    ''' returns the stored item attribute string. Otherwise each attribute's AttributeStringValue is
    ''' appended in collection order with no separator, so "A1" and "B2" give "A1B2".
    ''' </summary>
    Public Function GetAttributeString() As String
        Dim attrStrData As String = String.Empty
        Dim attr As AttributeBase = Nothing
        Dim s As String
        Dim attrStrBuilder As StringBuilder

        If Not String.IsNullOrEmpty(Me.ItemNumber) Then
            attrStrData = Me.ItemAttributeString
        Else
            attrStrBuilder = New StringBuilder(1000)

            For Each attr In m_attributes
                s = attr.AttributeStringValue
                If Not String.IsNullOrEmpty(s) Then
                    attrStrBuilder.Append(s)
                End If
            Next

            attrStrData = attrStrBuilder.ToString()
        End If

        Return attrStrData

    End Function

    Friend ReadOnly Property ItemAttributeString() As String
        Get
            Return m_itemAttributeString
        End Get
    End Property

    ''' <summary>
    ''' Concatenates each non-numeric attribute's response-string fragment, then appends
    ''' "ValueSetBy=" followed by one letter per fragment. The letters are rebuilt from each
    ''' attribute's ValueSetBy so the string can be parsed back with its sources.
    ''' </summary>
    Public Function GetResponseString() As String Implements ILineItem.GetResponseString
        Dim builder As StringBuilder
        Dim valueSetByString As StringBuilder

        Try
            valueSetByString = New StringBuilder
            builder = New StringBuilder


            For Each attr As AttributeBase In m_attributes
                ' Attributes whose type is Numeric never contribute a fragment or a ValueSetBy
                ' letter.
                If attr.AttributeTypeValue <> AttributeTypeValues.Numeric Then

                    Dim frag As String = attr.GetResponseStringFragment()

                    If Not String.IsNullOrEmpty(frag) Then
                        builder.Append(frag)
                        ' The enum value is shifted into capital letters: a ValueSetBy of 0 gives
                        ' "A" and 2 gives "C".
                        valueSetByString.Append(Chr(CInt(attr.ValueSetBy) + 65))
                        ' InStr is 1-based and returns 0 when no comma is found. A comma that is
                        ' present and not the last character earns a second letter: "a,b" has its
                        ' comma at 2 of length 3, so it gets two letters, while "ab," gets one.
                        Dim i As Integer = InStr(1, frag, ",")
                        If i <> 0 AndAlso i <> frag.Length Then
                            valueSetByString.Append(Chr(CInt(attr.ValueSetBy) + 65))
                        End If
                    End If
                End If
            Next

            builder.AppendFormat("ValueSetBy={0}", valueSetByString.ToString())

            Return builder.ToString()

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while getting the entity.", ex)
            Throw
        End Try

    End Function


    Public Property ItemNumber() As String
        Get
            Return m_itemNumber
        End Get
        Set(ByVal Value As String)
            m_itemNumber = Value
        End Set
    End Property

#End Region

#Region "Changing Attributes"

    Public Property Quantity As Integer Implements ILineItem.Quantity
        Get
            Return m_quantity
        End Get
        Set(Value As Integer)
            m_quantity = Value
        End Set
    End Property

    Public Property ListUnitPrice() As Double Implements ILineItem.ListUnitPrice
        Get
            Return m_listUnitPrice
        End Get
        Set(ByVal Value As Double)
            m_listUnitPrice = Value
        End Set
    End Property

    Public Property NetUnitPrice() As Double Implements ILineItem.NetUnitPrice
        Get
            Return m_netUnitPrice
        End Get
        Set(ByVal Value As Double)
            m_netUnitPrice = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter derives the extended price from quantity and unit price rather than reading
    ''' m_listExtPrice. For example, 3 × 12.5 gives 37.5. NetExtPrice below works the same way with
    ''' the net unit price.
    ''' </summary>
    Public Property ListExtPrice() As Double Implements ILineItem.ListExtPrice
        Get
            Return m_quantity * m_listUnitPrice
        End Get
        Set(ByVal Value As Double)
            m_listExtPrice = Value
        End Set
    End Property

    Public Property NetExtPrice() As Double Implements ILineItem.NetExtPrice
        Get
            Return m_quantity * m_netUnitPrice
        End Get
        Set(ByVal Value As Double)
            m_netExtPrice = Value
        End Set
    End Property

    Public Property DiscountFactor() As Double Implements ILineItem.DiscountFactor
        Get
            Return m_discountFactor
        End Get
        Set(ByVal Value As Double)
            m_discountFactor = Value
        End Set
    End Property

    Public Property BookCodeIDUsedInPricing() As String Implements ILineItem.BookCodeIDUsedInPricing
        Get
            Return m_bookCodeIdUsedInPricing
        End Get
        Set(ByVal Value As String)
            m_bookCodeIdUsedInPricing = Value
        End Set
    End Property

    ''' <summary>
    ''' With an item number, returns description 1 and description 2 joined by one space, with the
    ''' space only when both are present. Otherwise it builds the text from the optional catalog
    ''' sort-name prefix and each attribute's short description, each followed by a space, so the
    ''' result ends with a trailing space.
    ''' </summary>
    Public Function GetShortDescription() As String Implements ILineItem.GetShortDescription
        Dim sDesc As String
        Dim attr As AttributeBase

        Dim builder As StringBuilder

        Try
            If Not String.IsNullOrEmpty(m_itemNumber) Then
                builder = New StringBuilder()
                builder.Append(m_itemDescription1)

                If Not String.IsNullOrEmpty(m_itemDescription1) AndAlso
                    Not String.IsNullOrEmpty(m_itemDescription2) Then
                    builder.Append(" "c)
                End If

                builder.Append(m_itemDescription2)

                Return builder.ToString()

            Else
                sDesc = String.Empty
                ' The builder's initial capacity of ten characters per attribute is only a sizing
                ' hint; the builder grows as needed.
                builder = New StringBuilder(10 * m_attributes.Count)

                ' The sort-name prefix comes from the catalog, keyed by the generic and the
                ' entity. It is added only when the entity's AddDescPrefix is set and the lookup
                ' returns text.
                If m_entity.AddDescPrefix Then
                    sDesc = m_catalog.GetItemSortName(GenericItemID, m_entityId)
                    If Not String.IsNullOrEmpty(sDesc) Then
                        builder.Append(sDesc).Append(" "c)
                    End If
                End If

                For Each attr In m_attributes
                    sDesc = attr.GetShortDescription()
                    If Not String.IsNullOrEmpty(sDesc) Then
                        builder.Append(sDesc).Append(" "c)
                    End If
                Next

                Return builder.ToString()
            End If
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while getting the short description.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' With an item number, returns the trimmed descriptions joined by a space. Otherwise, for each
    ''' attribute that is not excluded, it appends the trimmed front text, description and back
    ''' text, each followed by a space.
    ''' </summary>
    Public Function GetLongDescription() As String Implements ILineItem.GetLongDescription
        Dim attr As AttributeBase
        Dim frontDesc As String
        Dim attrDesc As String
        Dim backDesc As String

        Dim builder As StringBuilder

        Try
            If Not String.IsNullOrEmpty(ItemNumber) Then
                Return Trim(ItemDescription1) & " " & Trim(ItemDescription2)
            End If

            builder = New StringBuilder(20 * m_attributes.Count)

            For Each attr In m_attributes
                ' Excluded attributes contribute nothing, not even their front description.
                If Not attr.IsExcluded Then

                    frontDesc = Trim(attr.FrontDescription)
                    attrDesc = Trim(attr.GetLongDescription())
                    backDesc = Trim(attr.BackDescription)

                    If Not String.IsNullOrEmpty(attrDesc) Then
                        If Not String.IsNullOrEmpty(frontDesc) Then
                            builder.Append(frontDesc).Append(" "c)
                        End If

                        builder.Append(attrDesc).Append(" "c)

                        If Not String.IsNullOrEmpty(backDesc) Then
                            builder.Append(backDesc).Append(" "c)
                        End If
                    ElseIf Not String.IsNullOrEmpty(frontDesc) AndAlso m_catalog.SpecialRules.AlwaysShowFrontDescription Then
                        builder.Append(frontDesc).Append(" "c)
                    End If
                End If
            Next

            Return builder.ToString()
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while getting the long description.", ex)
            Throw
        End Try
    End Function

    Public Property LongDescriptionAddendum() As String Implements ILineItem.LongDescriptionAddendum
        Get
            Return m_longDescriptionAddendum
        End Get
        Set(ByVal Value As String)
            m_longDescriptionAddendum = Value
        End Set
    End Property

    ''' <summary>
    ''' The first read asks the catalog for drawing-required data with empty entity and generic ids,
    ''' and treats the drawing as optional when either the mask type or the mask comes back empty.
    ''' The answer is cached, and the setter overwrites the cache directly.
    ''' </summary>
    Public Property IsDrawingOptional() As Boolean
        Get
            If Not m_drawingOptionalLookedUp Then

                Dim DrawingRequiredMaskType As String = String.Empty
                Dim DrawingRequiredMask As String = String.Empty

                m_catalog.GetDrawingRequiredData(String.Empty, String.Empty, DrawingRequiredMaskType, DrawingRequiredMask)

                m_drawingOptional = String.IsNullOrEmpty(DrawingRequiredMaskType) Or String.IsNullOrEmpty(DrawingRequiredMask)
                m_drawingOptionalLookedUp = True

            End If

            Return m_drawingOptional
        End Get
        Set(Value As Boolean)
            m_drawingOptional = Value
        End Set
    End Property

    ''' <summary>
    ''' Every read recomputes the value through CheckForDrawingRequired and stores it, so reading
    ''' this property also refreshes IsDrawingMessageReqd. The setter's value lasts only until the
    ''' next read.
    ''' </summary>
    Public Property IsDrawingRequired() As Boolean
        Get
            m_drawingRequired = CheckForDrawingRequired()
            Return m_drawingRequired
        End Get
        Set(ByVal Value As Boolean)
            m_drawingRequired = Value
        End Set
    End Property

    ReadOnly Property GenericDescription As String Implements ILineItem.GenericDescription
        Get
            If m_generic IsNot Nothing Then
                Return m_generic.Description
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ReadOnly Property GenericGroupID As String Implements ILineItem.GenericGroupID
        Get
            If m_generic IsNot Nothing Then
                Return m_generic.ProductGroupID
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public Property IsMullSublineItem() As Boolean
        Get
            Return m_isMullSublineItem
        End Get
        Set(ByVal Value As Boolean)
            m_isMullSublineItem = Value
        End Set
    End Property

    ''' <summary>
    ''' The value is trimmed before it is stored and mirrored into the "Location" attribute, so "
    ''' L1 " is stored as "L1".
    ''' </summary>
    Public Property MullPosition() As String Implements ILineItem.MullPosition
        Get
            Return m_mullPosition
        End Get
        Set(Value As String)
            ' Remove any leading and trailing spaces from the value
            Value = Trim(Value)
            m_mullPosition = Value
            Me.SetAttribute("Location", Value, String.Empty, True)
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing for a non-mull item. For a mull item the first read creates the collection,
    ''' so callers that only need to test for sub-lines may create one.
    ''' </summary>
    Friend Property MullSubLines() As MullSubLines
        Get
            If m_sublines Is Nothing AndAlso Me.IsMull Then
                m_sublines = New MullSubLines(m_catalog, Me)
            End If

            Return m_sublines
        End Get
        Set(ByVal Value As MullSubLines)
            m_sublines = Value

        End Set
    End Property

    ''' <summary>
    ''' Resolves the drawing name in three steps. First the special rules' lookup runs. If that
    ''' yields nothing or "xxx", the catalog lookup is used. Any name ending in ".p"
    ''' (case-insensitive) is then replaced by the result of running it as a drawing formula.
    ''' </summary>
    Private Function GetDrawingName() As String Implements ILineItem.GetDrawingName
        Dim returnValue As String = String.Empty

        Try
            returnValue = m_catalog.SpecialRules.SpecialDrawingNameLookup(Me)

            If String.IsNullOrEmpty(returnValue) OrElse
                String.Equals(returnValue, "xxx", StringComparison.OrdinalIgnoreCase) Then

                returnValue = m_catalog.GetDrawingName(Me)
            End If

            If returnValue.EndsWith(".p", StringComparison.OrdinalIgnoreCase) Then
                returnValue = RunDrawingFormula(returnValue)
            End If

        Catch ex As Exception
            ' Errors are logged at trace level and not rethrown. The finally block still runs, and
            ' the value stored and returned is whatever returnValue held when the error occurred.
            m_logger.TraceException("An unexpected error occurred while getting the drawing name.", ex)

        Finally
            ' Raise the DrawingNameChanged event if necessary.
            If Not String.IsNullOrEmpty(m_drawingName) AndAlso
                Not String.Equals(m_drawingName, returnValue, StringComparison.OrdinalIgnoreCase) Then

                ' The event fires only when a name had been stored before and the new one differs
                ' ignoring case. "A.dwg" followed by "B.dwg" fires it; a first name after an empty
                ' one does not; "A.DWG" after "a.dwg" does not.
                RaiseEvent DrawingNameChanged(Me, New EventArgs)
            End If

            ' Save the latest drawing name after all of the validation and processing has been complete.
            ' Save it before the return statement to circumvent the normal operation.
            ' 20140130 - (fixes an issue in combination with
            '             the above RaiseEvent statement.)
            m_drawingName = returnValue
        End Try

        Return m_drawingName
    End Function

    Public ReadOnly Property DrawingInfo As IDrawingInfo Implements ILineItem.DrawingInfo
        Get
            Return m_drawingInfo
        End Get
    End Property


    ''' <summary>
    ''' Builds the drawing XML on demand from this item through DrawingXmlFunctions on every read.
    ''' Errors are logged and rethrown.
    ''' </summary>
    Public ReadOnly Property DrawingXML As String Implements ILineItem.DrawingXML
        Get
            Try
                Return DrawingXmlFunctions.GetXml(Me)
            Catch ex As Exception
                m_logger.ErrorException("An unexpected error occurred while getting the drawing XML.", ex)
                Throw
            End Try
        End Get
    End Property

    Public Property PricingErrors() As String Implements ILineItem.PricingErrors
        Get
            Return m_pricingErrors
        End Get
        Set(ByVal Value As String)
            m_pricingErrors = Value
        End Set
    End Property

    Public Property CFormulaStr() As String Implements ILineItem.CFormulaStr
        Get
            Return m_cFormulaStr
        End Get
        Set(value As String)
            m_cFormulaStr = value
        End Set
    End Property

    ''' <summary>
    ''' A numeric value shorter than six characters is left-padded with zeros, so "4567" becomes
    ''' "004567", while "AB12" is kept as it is. The value is always mirrored into the "charge-cust"
    ''' attribute.
    ''' </summary>
    Public Property ChargeCustNumber() As String Implements ILineItem.ChargeCustNumber
        Get
            Return m_chargeCustNo
        End Get
        Set(ByVal Value As String)
            If IsNumeric(Value) AndAlso Len(Value) < 6 Then
                Value = Value.PadLeft(6, "0"c)
            End If

            m_chargeCustNo = Value
            ' 20170105
            Me.SetAttribute("charge-cust", Value, String.Empty, True)
        End Set
    End Property


    Public Property CInfoStr() As String Implements ILineItem.CInfoStr
        Get
            Return m_cInfoStr
        End Get
        Set(ByVal Value As String)
            m_cInfoStr = Value
        End Set
    End Property

    ''' <summary>
    ''' The number is written into the MIDEVIOPositionX attribute (MIDEVIOPositionY for PositionY)
    ''' using ConversionFunctions.StandardCultureInfo, so the stored text does not depend on the
    ''' thread's culture.
    ''' </summary>
    Property PositionX As Single Implements ILineItem.PositionX
        Get
            Return m_positionX
        End Get
        Set(value As Single)
            m_positionX = value

            ' This is being handled in the old code as a user-defined variable.
            Me.SetAttribute("MIDEVIOPositionX", value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), String.Empty, True)
        End Set
    End Property

    Property PositionY As Single Implements ILineItem.PositionY
        Get
            Return m_positionY
        End Get
        Set(value As Single)
            m_positionY = value

            ' This is being handled in the old code as a user-defined variable.
            Me.SetAttribute("MIDEVIOPositionY", value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), String.Empty, True)
        End Set
    End Property

    ''' <summary>
    ''' Copy without preserveLineitemInfo clears this reference on the copy, and Clone replaces it
    ''' with the parent it is given.
    ''' </summary>
    Public Property ParentLineItem() As LineItem
        Get
            Return m_parent
        End Get
        Set(ByVal Value As LineItem)
            m_parent = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns False until a generic is loaded. When the generic requires book codes,
    ''' IsReadyToBePriced also demands a non-empty BookCodeID.
    ''' </summary>
    Public ReadOnly Property UseBookCodeValuesOnly() As Boolean Implements ILineItem.UseBookCodeValuesOnly
        Get
            If Not (m_generic Is Nothing) Then
                Return m_generic.UseBookCodeOnly
            Else
                Return False
            End If
        End Get
    End Property


    Public Property UnitOfMeasure() As String
        Get
            Return m_unitOfMeasure
        End Get
        Set(Value As String)
            m_unitOfMeasure = Value
            Me.SetAttribute("UnitOfMeasure", Value, String.Empty, True)
        End Set
    End Property

    ''' <summary>
    ''' Commas are replaced with spaces because descriptions travel inside comma-separated data. For
    ''' example, "Oak, white" becomes "Oak  white" with two spaces. The cleaned text is also
    ''' mirrored into the ItemDescription1 attribute, and ItemDescription2 works the same way.
    ''' </summary>
    Public Property ItemDescription1() As String
        Get
            Return m_itemDescription1
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                m_itemDescription1 = String.Empty
            Else
                m_itemDescription1 = Value.Replace(","c, " "c)
            End If

            Me.SetAttribute("ItemDescription1", m_itemDescription1, String.Empty, True)
        End Set
    End Property

    Public Property ItemDescription2() As String
        Get
            Return m_itemDescription2
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                m_itemDescription2 = String.Empty
            Else
                m_itemDescription2 = Value.Replace(","c, " "c)
            End If

            Me.SetAttribute("ItemDescription2", m_itemDescription2, String.Empty, True)
        End Set
    End Property

    Property MassChangeResult() As String Implements ILineItem.MassChangeResult
        Get
            Return m_massChangeResult
        End Get
        Set(ByVal Value As String)
            m_massChangeResult = Value
        End Set
    End Property

#End Region

#Region "Public Method (Pricing Related)"

    ''' <summary>
    ''' Records an attribute as changed since the last sweep, adding it only once. It also drops the
    ''' cached width and height and marks the price invalid, so any change forces both a new sweep
    ''' and a new pricing before PriceIsValid is true again.
    ''' </summary>
    Friend Sub AddDirtyAttribute(attr As AttributeBase)
        If Not m_attributesDirtySinceLastSweep.Contains(attr) Then
            m_attributesDirtySinceLastSweep.Add(attr)
        End If

        Me.ResetMeasurements()

        Me.m_priceIsValid = False
    End Sub


    ''' <summary>
    ''' Checks the quantity first, then attribute validity and sub-line readiness (only when no item
    ''' number is set), then the generic and book-code rules. Any failure also zeroes all four
    ''' stored prices, so asking whether an item can be priced wipes an old price.
    ''' </summary>
    Public Function IsReadyToBePriced() As Boolean Implements ILineItem.IsReadyToBePriced
        Dim ret As Boolean

        Try
            ret = True

            If ret AndAlso Me.Quantity < 1 Then
                ret = False
            End If


            ' 11/09/2006
            ' Make sure that the item is not priced if one of the required fields
            ' has no value at the time of pricing.

            ' No Item Number ... Check Attributes
            If ret AndAlso String.IsNullOrEmpty(Me.ItemNumber) Then

                ' The first invalid attribute stops the scan. Items with an item number skip this
                ' attribute check and the sub-line check entirely.
                For Each a As AttributeBase In m_attributes
                    If Not a.IsValid Then
                        ret = False
                        Exit For
                    End If
                Next

                ' Each sub-line is asked through its own IsReadyToBePriced. A failing sub-line
                ' therefore also zeroes its own prices before the parent reports False.
                If ret AndAlso Me.IsMull Then
                    For Each subLineItem As LineItem In Me.MullSubLines
                        If Not subLineItem.IsReadyToBePriced Then
                            ret = False
                            Exit For
                        End If
                    Next
                End If
            End If

            ' Added to fix a catalog issue.
            If ret Then
                ' A missing generic always blocks pricing. A generic marked UseBookCodeOnly
                ' additionally requires BookCodeID to be non-empty.
                If m_generic Is Nothing Then
                    ret = False
                ElseIf m_generic.UseBookCodeOnly Then
                    Dim bc As String = BookCodeID

                    If String.IsNullOrEmpty(bc) Then
                        ret = False
                    End If
                End If
            End If

            If Not ret Then
                m_listExtPrice = 0
                m_listUnitPrice = 0
                m_netExtPrice = 0
                m_netUnitPrice = 0
            End If

            Return ret

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while determining if the unit is ready to price.", ex)
            Throw
        End Try
    End Function

    Public Property PriceReport() As String Implements ILineItem.PriceReport
        Get
            Return m_priceReport
        End Get
        Set(ByVal Value As String)
            m_priceReport = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides storing the version, the setter writes its code, or an empty string for Nothing,
    ''' into "version-code", and pushes the same object down to every sub-line. Reading MullSubLines
    ''' here creates the sub-line collection for a mull that has none yet.
    ''' </summary>
    Public Property PriceVersionObject As Interfaces.CatalogManager.IPriceVersion Implements ILineItem.PriceVersionObject
        Get
            Return m_priceVersion
        End Get
        Set(value As Interfaces.CatalogManager.IPriceVersion)
            m_priceVersion = value

            If value IsNot Nothing Then
                SetAttribute("version-code", value.VersionCode, String.Empty, True)
            Else
                SetAttribute("version-code", String.Empty, String.Empty, True)
            End If

            ' Cascade the setting on to the mull sub-lines if this item is a mull.
            If Me.MullSubLines IsNot Nothing Then
                For Each subLineItem As ILineItem In Me.MullSubLines
                    subLineItem.PriceVersionObject = value
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' An empty or null value is ignored. Otherwise the catalog chooses the current price version
    ''' for this entity, the given code and the customer, and the result goes through
    ''' PriceVersionObject, so the attribute update and the sub-line cascade happen too.
    ''' </summary>
    Public Property PriceVersion() As String Implements ILineItem.PriceVersion
        Get
            If m_priceVersion Is Nothing Then
                Return String.Empty
            Else
                Return m_priceVersion.VersionCode
            End If
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then
                PriceVersionObject = m_catalog.GetCurrentPriceVersionByCustomerNumber(EntityID, value, CustomerID)
            End If
        End Set
    End Property


    ReadOnly Property CustPricingGrp() As String Implements ILineItem.CustPricingGrp
        Get
            If Not m_priceVersion Is Nothing Then
                Return m_priceVersion.CustPricingGrp
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Property PricingData() As String Implements ILineItem.PricingData
        Get
            Return m_pricingData
        End Get
        Set(ByVal Value As String)
            m_pricingData = Value
        End Set
    End Property

    ''' <summary>
    ''' Derived from the product group that a LoadBy* method resolved. Before loading, the item is
    ''' never a mull, and MullSubLines stays Nothing.
    ''' </summary>
    ReadOnly Property IsMull() As Boolean Implements ILineItem.IsMull
        Get
            If m_productGroup Is Nothing Then
                Return False
            Else
                Return m_productGroup.IsMull
            End If
        End Get
    End Property


    Property IsDrawingMessageReqd() As Boolean Implements ILineItem.IsDrawingMessageReqd
        Get
            Return m_isDrawingMsgReqd
        End Get
        Set(ByVal Value As Boolean)
            m_isDrawingMsgReqd = Value
        End Set
    End Property


    Property PriceLevel() As Integer Implements ILineItem.PriceLevel
        Get
            Return m_priceLevel
        End Get
        Set(value As Integer)
            m_priceLevel = value
        End Set
    End Property

    ReadOnly Property IsAccessory() As Boolean Implements ILineItem.IsAccessory
        Get
            If m_productGroup Is Nothing Then
                Return False
            Else
                Return m_productGroup.IsAccessory
            End If
        End Get
    End Property

    Public Function IsDrawingEnabled() As Boolean
        Return Me.m_catalog.SpecialRules.DrawingIsEnabled(Me)
    End Function


    ''' <summary>
    ''' True whenever AddDirtyAttribute has recorded a change that no sweep or successful pricing
    ''' has cleared yet.
    ''' </summary>
    ReadOnly Property IsSweepRequired() As Boolean Implements ILineItem.IsSweepRequired
        Get
            Return m_attributesDirtySinceLastSweep.Count > 0
        End Get
    End Property

    ReadOnly Property PricingGroup() As String Implements ILineItem.PricingGroup
        Get
            Try
                Return m_catalog.SpecialRules.GetPricingGroup(Me)
            Catch ex As Exception
                m_logger.ErrorException("An unexpected error occurred while getting the pricing group.", ex)
                Throw
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Replacing the catalog also replaces the DotP engine. The engine is kept only when the new
    ''' catalog is not Nothing and is Enabled; otherwise it becomes Nothing and the Run*Formula
    ''' wrappers below have no engine to call.
    ''' </summary>
    Public Property ProductCatalog As Interfaces.CatalogManager.ICatalog
        Get
            Return m_catalog
        End Get
        Set(value As Interfaces.CatalogManager.ICatalog)
            m_catalog = value

            If value Is Nothing Then
                m_dotpEngine = Nothing
            Else
                If value.Enabled Then
                    m_dotpEngine = value.DotPEngine
                Else
                    m_dotpEngine = Nothing
                End If
            End If
        End Set
    End Property

    ReadOnly Property Components() As ILineItemComponentCollection Implements ILineItem.Components
        Get
            Return m_components
        End Get
    End Property


    Public Property JSysDrvRuleCodes() As String()
        Get
            Return m_jSysDrvRuleCodes
        End Get
        Set(ByVal Value As String())
            m_jSysDrvRuleCodes = Value
        End Set
    End Property

    ReadOnly Property PriceIsValid() As Boolean Implements ILineItem.PriceIsValid
        Get
            Return m_priceIsValid
        End Get
    End Property

    ReadOnly Property EnergyStarZipCode As String Implements ILineItem.EnergyStarZipCode
        Get
            Return m_energyStarZipCode
        End Get
    End Property

#End Region

#Region "Interface Specific Methods"

    Private Property Dimensional1 As String Implements ILineItem.Dimensional
        Get
            Return m_dimensional
        End Get
        Set(value As String)
            m_dimensional = value
        End Set
    End Property

    ''' <summary>
    ''' Reads through the Entity property, so a stale cached entity is refreshed first.
    ''' </summary>
    Private ReadOnly Property EntityWhsCode As String Implements ILineItem.EntityWhsCode
        Get
            Return Me.Entity.WhsCode
        End Get
    End Property

    ''' <summary>
    ''' Resolves the product group lazily from the generic when it is missing. An item with neither
    ''' a group nor a generic returns an empty string instead of failing.
    ''' </summary>
    Private ReadOnly Property ProductLineID As String Implements ILineItem.ProductLineID
        Get
            Try
                Dim returnValue As String = String.Empty

                ' Attempt to lookup the product group if it is not present.
                If Me.m_productGroup Is Nothing Then
                    If Not Me.m_generic Is Nothing Then
                        ' The product group can only be null at this point if the generic is not mapped to one.
                        m_productGroup = m_catalog.FindProductGroup(Me.m_generic.ProductGroupID, Nothing)
                    End If
                End If

                If Not Me.m_productGroup Is Nothing Then
                    returnValue = Me.m_productGroup.ProductLineID
                End If

                Return returnValue
            Catch ex As Exception
                m_logger.ErrorException("An unexpected error occurred while getting the product line id.", ex)
                Throw
            End Try
        End Get
    End Property

    Private ReadOnly Property UnitOfMeasure1 As String Implements ILineItem.UnitOfMeasure
        Get
            Return m_unitOfMeasure
        End Get
    End Property

    Private Function GetAttributeString1() As String Implements ILineItem.GetAttributeString
        Try
            Return Me.GetAttributeString()
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while getting the attribute string.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks the name up in the response-string items kept from the last parsed response string. It
    ''' returns an empty string when no string was parsed or the name is absent.
    ''' </summary>
    Private Function GetResponseStringValue(ByVal attributeName As String) As String Implements ILineItem.GetResponseStringValue
        Dim returnValue As String = String.Empty
        Dim item As ResponseStringItem = Nothing

        If Not m_responseStringItems Is Nothing AndAlso
            m_responseStringItems.TryGetValue(attributeName, item) Then

            returnValue = item.Value
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Relies on m_pricingEngine, which the LoadBy* methods leave unset for a default generic.
    ''' </summary>
    Private Function GetIsDimensional() As Boolean Implements ILineItem.GetIsDimensional
        Try
            Return Me.m_pricingEngine.IsDimensional()
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while determining if the item is dimensional.", ex)
            Throw
        End Try
    End Function

    Property WarningMessage() As String Implements ILineItem.WarningMessage
        Get
            Return m_warningMessage
        End Get
        Set(value As String)
            m_warningMessage = value
        End Set
    End Property

    Property WarningMessageCaption() As String Implements ILineItem.WarningMessageCaption
        Get
            Return m_warningCaption
        End Get
        Set(value As String)
            m_warningCaption = value
        End Set
    End Property

    ''' <summary>
    ''' The setter casts to Core.Discount, so only that implementation can be assigned;
    ''' CustomerDiscounts below follows the same rule.
    ''' </summary>
    Property ManufacturerDiscounts As Interfaces.IDiscount Implements ILineItem.ManufacturerDiscounts
        Get
            Return m_manufacturerDiscounts
        End Get
        Set(value As Interfaces.IDiscount)
            m_manufacturerDiscounts = CType(value, Core.Discount)
        End Set
    End Property

    Property CustomerDiscounts As Interfaces.IDiscount Implements ILineItem.CustomerDiscounts
        Get
            Return m_customerDiscounts
        End Get
        Set(value As Interfaces.IDiscount)
            m_customerDiscounts = CType(value, Core.Discount)
        End Set
    End Property

    Property UsePricDiscOnly As Boolean Implements ILineItem.UsePricDiscOnly
        Get
            Return m_usePricDiscOnly
        End Get
        Set(value As Boolean)
            m_usePricDiscOnly = value
        End Set
    End Property

    Property SkipPriceVerFromDate As Boolean Implements ILineItem.SkipPriceVerFromDate
        Get
            Return m_skipPriceVerFromDate
        End Get
        Set(value As Boolean)
            m_skipPriceVerFromDate = value
        End Set
    End Property

    Property SkipPriceVerCustNo As Boolean Implements ILineItem.SkipPriceVerCustNo
        Get
            Return m_skipPriceVerCustNo
        End Get
        Set(value As Boolean)
            m_skipPriceVerCustNo = value
        End Set
    End Property

    Property SkipPriceVerToDate As Boolean Implements ILineItem.SkipPriceVerToDate
        Get
            Return m_skipPriceVerToDate
        End Get
        Set(value As Boolean)
            m_skipPriceVerToDate = value
        End Set
    End Property

    ''' <summary>
    ''' Switches the item to another book code in a fixed order. It drops every value the old book
    ''' code set, clears the book-code data and the matching values on sub-lines, loads the new book
    ''' code (throwing if it is unknown), applies its response-string values, forces a sweep, and
    ''' zeroes the prices. An empty id is ignored.
    ''' </summary>
    Private Sub ChangeBookCodeID1(bookCodeId As String) Implements ILineItem.ChangeBookCodeID
        Dim attr As AttributeBase


        If String.IsNullOrEmpty(bookCodeId) Then Return

        Try
            ' Remove all of the attribute values that were set
            ' by the bookcode.
            For Each attribute As AttributeBase In m_attributes
                ' Only values with the UserSetBookCodeOnly precedence are removed, so values from
                ' other sources survive the switch.
                attribute.PossibleValues.RemoveAll(PrecedenceTypes.UserSetBookCodeOnly)
            Next

            ' Reload the bookcode data.
            m_bookCodeData.Clear()

            ' clear the bookcode values on the sublines - 4/9/2012
            If IsMull Then
                ' Runs before the new book code loads, so that sub-line values from the old book
                ' code are already gone when the new values arrive.
                ChangeBookcodeValuesOnSublines()
            End If

            ' 20130307
            ' Attempt to load the new bookcode.
            If Not m_bookCodeData.LoadBookCode(bookCodeId, PriceVersion) Then
                ' At this point the old book-code values are already removed and m_bookCodeData is
                ' cleared, so a failed load leaves the item with no book code applied.
                Throw New ApplicationException(String.Format("BookCode '{0}' not found.  The bookcode cannot be changed.",
                                                             bookCodeId))
            End If

            ' Store the new bookcode.
            m_bookCodeId = bookCodeId
            Me.SetAttribute("BookCode", bookCodeId, "ChangeBookCodeID", True)

            ' Update the attributes based on the new bookcode.
            If Not m_bookCodeData.ResponseStringItems Is Nothing Then
                For Each item As ResponseStringItem In m_bookCodeData.ResponseStringItems.Values
                    ' GetAttribute may return an attribute owned by another line. The ValueSetBy
                    ' then records ChangeBookCode instead of BookCode, so the two cases can be
                    ' told apart later.
                    attr = CType(DotPFunctions.GetAttribute(Me, item.Name, True), AttributeBase)

                    Dim vSetBy As MIDEVIOValueSetBy

                    If attr.ParentLineItem Is Me Then
                        vSetBy = MIDEVIOValueSetBy.BookCode
                    Else
                        vSetBy = MIDEVIOValueSetBy.ChangeBookCode
                    End If

                    ' The generic's defaults are removed before the book-code value is set, so the
                    ' book-code value is not competing with a default.
                    attr.PossibleValues.RemoveAll(PrecedenceTypes.DefaultGeneric)

                    Dim oType As OperatorTypes = item.Operand

                    ' An Or operand from the book code is stored as Equals, which pins the
                    ' attribute to that single value. The same conversion appears in
                    ' ChangeBookcodeValuesOnSublines and RunAttributeSweep.
                    If oType = OperatorTypes.Or Then
                        oType = OperatorTypes.Equals
                    End If

                    attr.SetValue(item.Value, oType, vSetBy, PrecedenceTypes.UserSetBookCodeOnly, "ChangeBookCodeID")
                Next
            End If

            ' Sweep the attributes again.
            Me.CheckAllAttributes(True, False)

            ' Passing True forces the sweep, and False stops the sweep from asking the pricing
            ' engine for a book code that would overwrite the one just chosen. The prices are then
            ' zeroed because they belonged to the old book code.
            m_listUnitPrice = 0.0R
            m_netUnitPrice = 0.0R
            m_listExtPrice = 0.0R
            m_netExtPrice = 0.0R

            ' The cached match and size lists are set to Nothing so that GetMatchAttributeList and
            ' GetSizeAttributeList rebuild them from the generic on next use.
            m_matchAttributeList = Nothing
            m_sizeAttributeList = Nothing

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while changing the bookcode.", ex)
            Throw
        End Try
    End Sub

    ' 4/9/2012 - clearing the bookcode values set by bookcode attr value sets on the sublines
    Private Sub ChangeBookcodeValuesOnSublines()
        ' For each sub-line attribute holding a BookCodeOnly value, removes all such values. If no
        ' DefaultGeneric value remains, the first removed value is re-added as a UserSet value
        ' with DefaultGeneric precedence, so the sub-line keeps the setting but no longer as
        ' book-code data.
        For Each subitem As LineItem In m_sublines
            For Each attr As AttributeBase In subitem.MIDEVIOAttributes
                Dim av As AttributeValue = attr.PossibleValues.FindFirst(PrecedenceTypes.BookCodeOnly)

                If av IsNot Nothing Then
                    attr.PossibleValues.RemoveAll(PrecedenceTypes.BookCodeOnly)

                    If attr.PossibleValues.FindAll(PrecedenceTypes.DefaultGeneric).Count = 0 Then
                        Dim oType As OperatorTypes = av.OperatorType

                        If oType = OperatorTypes.Or Then
                            oType = OperatorTypes.Equals
                        End If

                        attr.PossibleValues.SetValue(av.Value, oType, MIDEVIOValueSetBy.UserSet, PrecedenceTypes.DefaultGeneric, av.SourceDescription)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the item from a stock number. It strips an optional "SKU-" prefix, keeps the
    ''' inheritance sources that are LineItem instances, clears all attributes, and reloads through
    ''' LoadByStockNumber with the item's current new-item flag.
    ''' </summary>
    Private Sub ChangeStockNumber(stockNumber As String, itemsToInheritFrom As List(Of ILineItem)) Implements ILineItem.ChangeStockNumber
        If String.IsNullOrEmpty(stockNumber) Then
            Throw New ArgumentException("A stock number is required.", "stockNumber")
        End If

        Try
            ' 20180529 - Handle the presence of 'SKU-' in the stock number.
            If Not String.IsNullOrEmpty(stockNumber) AndAlso
                stockNumber.StartsWith("SKU-", StringComparison.CurrentCultureIgnoreCase) Then
                ' Mid is 1-based, so starting at position 5 drops the four-character prefix:
                ' "SKU-1001" becomes "1001". The prefix test ignores case, so "sku-1001" is
                ' stripped too.
                stockNumber = Mid(stockNumber, 5)
            End If

            Dim castInheritItems As List(Of LineItem) = Nothing
            Dim testItem As LineItem

            If Not itemsToInheritFrom Is Nothing AndAlso
                itemsToInheritFrom.Count > 0 Then

                castInheritItems = New List(Of LineItem)

                For Each item As ILineItem In itemsToInheritFrom
                    ' CType converts a Nothing entry to Nothing, and the following test drops it.
                    ' An entry that is another ILineItem implementation makes the cast itself
                    ' throw.
                    testItem = CType(item, LineItem)

                    If Not testItem Is Nothing Then
                        castInheritItems.Add(testItem)
                    End If
                Next
            End If

            ' All attributes are cleared before reloading, so nothing from the old stock number
            ' survives except what LoadByStockNumber and inheritance set again.
            m_attributes.Clear()
            LoadByStockNumber(stockNumber, castInheritItems, m_isNewItem)

        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred while changing the stock number.  stockNumber={0}", stockNumber), ex)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Sub-lines run their end programs first, so the parent's end rules and end formula see the
    ''' sub-lines' final values. The parent then applies its generic's end rule codes, runs the end
    ''' formula when the generic has one, and sweeps again if the entity requests it.
    ''' </summary>
    Public Sub RunEndPrograms()
        If Not m_sublines Is Nothing Then
            For Each sub1 As LineItem In m_sublines
                sub1.RunEndPrograms()
            Next
        End If

        ' Set the attribute values based on the GENPROD END rule codes.
        RuleFunctions.SetAttrFromRules(Me, m_generic.EndRuleCodes, RuleFunctions.RuleSourceTypes.j_genprod_end_rule_code)

        ' 20181001 - Should only run the end formula if it is populated.
        If Not String.IsNullOrEmpty(m_generic.EndFormula) Then
            ' The formula writes its descriptions back ByRef into the end-formula fields, which
            ' EndFormulaFullDescription and EndFormulaTagDescription expose.
            m_dotpEngine.RunEndFormula(Me,
                                       m_generic.EndFormula,
                                       m_endFormulaFullDescription,
                                       m_endFormulaTagDescription)
        End If

        ' 20110517
        ' Handle differently for QQ & MIDEVIO.
        If m_entity.SweepAfterEndProcessing Then
            Me.CheckAllAttributes()
        End If
    End Sub

    ''' <summary>
    ''' The parameterless PriceIt runs both the mull validation formulas and the end programs before
    ''' pricing.
    ''' </summary>
    Private Function ILineItem_PriceIt() As Boolean Implements ILineItem.PriceIt
        Return ILineItem_PriceIt(True, True)
    End Function

    ''' <summary>
    ''' Runs the steps in order: the mull validation formulas, then the end programs, then
    ''' RunPricing. Only RunPricing's result is returned, so a validation message never stops
    ''' pricing by itself.
    ''' </summary>
    Private Function ILineItem_PriceIt(runMullValidationFormulas As Boolean,
                                       runEndFormulas As Boolean) As Boolean Implements ILineItem.PriceIt
        Dim validationErrors As String = String.Empty

        If runMullValidationFormulas Then
            Dim mullvalidationError As Boolean = False
            ' The app setting "SetMullErrorMessageInFirstRun" is read on every call. It is missing
            ' or empty by default, which leaves the flag False. When it is set, the text must
            ' convert to Boolean.
            If (Not String.IsNullOrEmpty(System.Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("SetMullErrorMessageInFirstRun")))) Then
                mullvalidationError = System.Convert.ToBoolean(System.Convert.ToString(System.Configuration.ConfigurationManager.AppSettings("SetMullErrorMessageInFirstRun")))
            End If

            validationErrors = Me.RunMullValidationFormulas()

            ' Only when the setting is true and sub-lines exist is the validation text handed to
            ' the sub-line collection; the text may be empty.
            If System.Convert.ToBoolean(mullvalidationError) AndAlso Not Me.MullSubLines Is Nothing Then
                Me.MullSubLines.AddMullValidationErrorMessage(validationErrors)
            End If
        End If

        If runEndFormulas Then
            RunEndPrograms()
        End If

        Return RunPricing()
    End Function

    ''' <summary>
    ''' Prices the line and, for a mull, each sub-line, summing their prices into this line. Each
    ''' failure path zeroes all four prices, clears the item number and leaves PriceIsValid False;
    ''' the method returns that flag. Because sub-lines are priced through their own RunPricing, the
    ''' rules apply recursively.
    ''' </summary>
    Public Function RunPricing() As Boolean
        ' A zero or negative quantity fails before anything is cleared, so the old prices and item
        ' number stay as they were, apart from PriceIsValid and PricingErrors.
        If m_quantity <= 0 Then
            m_priceIsValid = False
            PricingErrors = My.Resources.I18nLineItem.NoQuantitySpecified

            Return False
        End If

        ' The generic id is captured up front only so that the error log can name it.
        Dim saveGeneric As String = GenericItemID
        Dim itemPriceIsValid As Boolean

        Try
            Dim attr As AttributeBase = Nothing
            Dim tSubItem As LineItem = Nothing

            Dim printdoc As IPrintDrawXRef = Nothing
            Dim readyToPrice As Boolean
            Dim dblTempCostPrice As Double = 0.0R
            Dim dblTempListPriceLine As Double = 0.0R
            Dim dblTempListCostLine As Double = 0.0R
            Dim dblTempListPrice As Double = 0.0R

            attr = Nothing
            tSubItem = Nothing
            printdoc = Nothing
            readyToPrice = False
            itemPriceIsValid = True

            dblTempListPrice = 0.0R
            dblTempCostPrice = 0.0R
            dblTempListPriceLine = 0.0R
            dblTempListCostLine = 0.0R

            m_listUnitPrice = 0.0R
            m_netUnitPrice = 0.0R
            m_listExtPrice = 0.0R
            m_netExtPrice = 0.0R

            itemPriceIsValid = True

            ' Empty the price driver list
            PricingErrors = String.Empty
            m_priceInfoList.Clear()
            m_promoCodeList.Clear()
            m_lsqLineList.Clear()

            ' 20120303
            If m_settings.OperatingMode = OperatingModes.QuickQuote OrElse m_settings.OperatingMode = OperatingModes.QuickQuoteCostOnly Then
                If Not m_attributes Is Nothing Then


                    ' In the QuickQuote modes, the first invalid attribute stops pricing, and its
                    ' description is placed in PricingErrors.
                    For Each attr In m_attributes
                        ' 20111202
                        ' Check all attributes for validity before allowing pricing to attempt.
                        If Not attr.IsValid Then
                            itemPriceIsValid = False
                            m_priceIsValid = False
                            PricingErrors = String.Format(My.Resources.I18nLineItem.TheValueFor_0_IsNotValid, attr.GetDescription)

                            Exit For
                        End If
                    Next
                End If
            End If


            If itemPriceIsValid Then
                ' Required single-select and multi-pick-checkbox attributes without a value block
                ' pricing. The message is kept in AttributeRequiredMessage, while PricingErrors is
                ' left unchanged here.
                m_attributeRequiredMessage = CheckAttributesRequired()
                If Not String.IsNullOrEmpty(m_attributeRequiredMessage) Then
                    itemPriceIsValid = False
                    m_priceIsValid = False
                End If
            End If

            If itemPriceIsValid Then
                m_components.Clear()
                ' No pricing engine counts as not ready. The engine prices into the freshly
                ' cleared component list.
                readyToPrice = m_pricingEngine IsNot Nothing AndAlso m_pricingEngine.PriceItem(m_components)

                ' 20140311
                If readyToPrice OrElse m_catalog.SpecialRules.AllowZeroPrice(Me) Then
                    ' An item the special rules allow at zero price is treated as priced even when
                    ' the engine reports failure. The totals below start from this line's current
                    ' unit and extended prices, which were zeroed earlier in this method, plus
                    ' whatever the pricing call set on them.
                    readyToPrice = True

                    ' Totals
                    dblTempListPrice = dblTempListPrice + Me.ListUnitPrice
                    dblTempCostPrice = dblTempCostPrice + Me.NetUnitPrice
                    dblTempListPriceLine = dblTempListPriceLine + Me.ListExtPrice
                    dblTempListCostLine = dblTempListCostLine + Me.NetExtPrice

                    ' The drawing-required flag and the item number are refreshed only after a
                    ' successful pricing. The failure branch below clears both.
                    m_drawingRequired = CheckForDrawingRequired()

                    ' 3/16/2011
                    ' The Find the item id needs to be run here instead of right after the
                    ' unit is priced to catch the contring overrun in the catalog rules.
                    m_itemNumber = Find_the_ItemID()

                    ' Clear the attributes dirty since last sweep list.  Pricing has occurred.
                    ' Pricing cannot occur unless the sweep happens in RunAttributeSweep thus
                    ' making the items responsible for the dirty list are no longer dirty.
                    m_attributesDirtySinceLastSweep.Clear()

                    ' Set the price is valid flag to true.
                    m_priceIsValid = True
                End If
            End If

            If itemPriceIsValid Then
                If readyToPrice Then  ' Modified 01/17/2006
                    If IsMull Then

                        ' 20110121
                        ' Added the m_sublines.IsValid check before processing.
                        If m_sublines.IsValid(True) Then

                            ' Each sub-line first receives this line's customer, order type and
                            ' discount factor, so it is priced under the same terms. For example,
                            ' a parent list unit of 100 at quantity 2 plus one sub-line of 40 at
                            ' quantity 3 gives a list unit total of 140 and a list line total of
                            ' 200 + 120 = 320.
                            For Each tSubItem In m_sublines
                                tSubItem.CustomerID = CustomerID         ' Added 08/03/2005
                                tSubItem.OrderType = OrderType           ' Added 08/03/2005
                                tSubItem.DiscountFactor = DiscountFactor ' Added 08/03/2005
                                ' readyToPrice is overwritten by each sub-line's result. A failing
                                ' sub-line has already zeroed its own prices inside its
                                ' RunPricing.
                                readyToPrice = tSubItem.RunPricing

                                ' Outside the QuickQuote modes, a sub-line that failed is still
                                ' added, contributing its zeroed prices. In the QuickQuote modes a
                                ' failure sets the error text and invalidates this line, though
                                ' the remaining sub-lines are still priced.
                                If readyToPrice OrElse (Not (m_settings.OperatingMode = OperatingModes.QuickQuote Or m_settings.OperatingMode = OperatingModes.QuickQuoteCostOnly)) Then
                                    ' Added requirement to be readyToPrice for MIDEVIO Obtain to address the following rountine flaw -
                                    ' a bug in QQ created a situation where existing snap sublines failed validation, yet MIDEVIO had no
                                    ' mechanism for exempting validation if a sub was not required due to snapping.

                                    ' Totals
                                    dblTempListPrice = dblTempListPrice + tSubItem.ListUnitPrice
                                    dblTempCostPrice = dblTempCostPrice + tSubItem.NetUnitPrice
                                    dblTempListPriceLine = dblTempListPriceLine + tSubItem.ListExtPrice
                                    dblTempListCostLine = dblTempListCostLine + tSubItem.NetExtPrice
                                    readyToPrice = True

                                Else

                                    ' 20110712
                                    ' Ensure the xref is provided to the error message.
                                    printdoc = m_catalog.GetPrintDrawXref(Me)
                                    ' The message names the failing sub-line's generic and the two
                                    ' print-size descriptions from the catalog's print/drawing
                                    ' cross-reference for this line.
                                    PricingErrors = String.Format(My.Resources.I18nLineItem.OneOfTheSublineItemsCouldNotBePriced,
                                                                  vbNewLine,
                                                                  tSubItem.GenericDescription,
                                                                  printdoc.PrintSizeDescription1,
                                                                  printdoc.PrintSizeDescription2)
                                    itemPriceIsValid = False
                                End If
                            Next

                            ' Sweep prices are not removed until user changes pricing-affecting controls
                        ElseIf ProductCatalog.CatalogConfig.CatalogName.ToLower = "selrivia" And m_sublines.IsValid(True) = False And Not m_settings.OperatingMode = OperatingModes.QuickQuote And Not m_settings.OperatingMode = OperatingModes.QuickQuoteCostOnly Then
                            ' For one named catalog outside the QuickQuote modes, an invalid
                            ' sub-line arrangement fails pricing without setting a PricingErrors
                            ' message. Every other case gets the general message below.
                            itemPriceIsValid = False
                        Else
                            PricingErrors = My.Resources.I18nLineItem.TheConfigurationCouldNotBeValidatedYouWillNeedToVerifyTheArrangementOfTheSublineItemsBeforeThisUnitCanBePriced
                            itemPriceIsValid = False

                        End If
                    End If
                End If
            End If

            ' Only change the prices if this item is doing full processing.
            ' This code is needed since this routine is used for processing both mull
            ' sub_lines and item_lines.
            If Not itemPriceIsValid OrElse Not readyToPrice Then      ' Modified 01/17/2006
                ' Any failure zeroes all four stored prices, clears the drawing-required flag and
                ' the item number, and leaves PriceIsValid False. A later GetShortDescription or
                ' GetLongDescription therefore builds its text from attributes rather than from
                ' item data.
                m_listUnitPrice = 0.0R
                m_netUnitPrice = 0.0R
                m_listExtPrice = 0.0R
                m_netExtPrice = 0.0R

                m_drawingRequired = False
                m_itemNumber = String.Empty
                m_priceIsValid = False

            Else
                ' On success the rolled-up totals replace the line's own prices, so a mull's unit
                ' price includes its sub-lines.
                m_listUnitPrice = dblTempListPrice
                m_netUnitPrice = dblTempCostPrice
                m_listExtPrice = dblTempListPriceLine
                m_netExtPrice = dblTempListCostLine
                m_priceIsValid = True

            End If

            Return m_priceIsValid

        Catch ex As Exception
            ' The log message records the entity, the generic captured on entry, the item number
            ' and the book code, and the exception is rethrown.
            Dim sb As New StringBuilder

            sb.Append("An unexpected error occurred while pricing the item.  ")
            sb.AppendFormat("entityId:{0}, ", m_entityId)
            sb.AppendFormat("generic:{0}, ", saveGeneric)
            sb.AppendFormat("itemId:{0}, ", m_itemNumber)
            sb.AppendFormat("bookcodeId:{0}", m_bookCodeId)

            m_logger.ErrorException(sb.ToString(), ex)

            sb = Nothing

            Throw
        End Try
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' A single rule pass. It clears the messages and the generic and book-code values, applies the
    ''' generic's rule codes, handles book codes that are not valid for the product line, checks
    ''' every attribute (and again any left unchecked), and finally runs the special rules'
    ''' end-of-sweep hook.
    ''' </summary>
    Private Sub RunAttributeSweep()
        ' The messages from the previous sweep are discarded here, so DotpMessages only ever holds
        ' messages from the latest sweep.
        m_dotpGeneratedMessages.Clear()
        m_dotpMessages.Clear()

        m_warningMessage = String.Empty

        ' Clear any attributes values
        ' that were set by generic or bookcode.
        ClearAttributeValues()

        ' Process the rule codes for the generic.
        RuleFunctions.SetAttrFromRules(Me,
                                       m_generic.RuleCodes,
                                       RuleFunctions.RuleSourceTypes.j_genprod_rule_code)

        ' 20180908 - Moved the Child code to the attributes
        If m_isMullSublineItem AndAlso Not m_parent.IsJSysDrvMull Then
            ' Only sub-lines of a mull without j-sysdrv records pull their CFormulaStr and
            ' CInfoStr data into the attributes.
            m_attributes.SetCFormulaStrData()
            m_attributes.SetCInfoStrData()
        End If


        ' 20130418
        ' The bookcode is to be used to sweep no matter what.
        ' 20130320
        ' Don't set the bookcode attribute values if the bookcode is not valid
        ' for the generic or the entity.

        Dim validBookCode As Boolean = m_catalog.SpecialRules.BookCodeIsValid(m_bookCodeId)
        ' A sub-line also checks its parent's book code. Either code being invalid triggers the
        ' pruning below, while an empty parent code counts as valid.
        Dim validBookCodeMull As Boolean = True

        If m_isMullSublineItem AndAlso
            Not String.IsNullOrEmpty(ParentLineItem.BookCodeID) Then

            validBookCodeMull = m_catalog.SpecialRules.BookCodeIsValid(ParentLineItem.BookCodeID)
        End If

        ' Set each attribute's check flag.
        For Each attribute As AttributeBase In m_attributes
            ' Every flag is cleared before checking starts, so the second loop can find the
            ' attributes that the first loop left unchecked.
            attribute.HasBeenChecked = False
        Next

        ' Set the value for the attribute.
        For Each attribute As AttributeBase In m_attributes
            ' While loading, book-code values are kept even when the code is invalid.
            If Not m_isLoading Then
                Dim possibleValues As AttributeValueList = attribute.PossibleValues
                Dim av As AttributeValue = possibleValues.FindFirst(PrecedenceTypes.UserSetBookCodeOnly)

                ' When the book code is invalid, its values are removed. If that leaves no
                ' possible values, the first removed value is put back with NotValidInProductLine
                ' precedence (an Or operand becoming Equals), so the attribute keeps its setting
                ' under a lower-ranked source.
                If Not validBookCode OrElse Not validBookCodeMull Then
                    If Not av Is Nothing Then
                        possibleValues.RemoveAll(PrecedenceTypes.UserSetBookCodeOnly)

                        If possibleValues.Count = 0 Then
                            Dim oType As OperatorTypes = av.OperatorType

                            If oType = OperatorTypes.Or Then
                                oType = OperatorTypes.Equals
                            End If

                            possibleValues.SetValue(av.Value,
                                                    oType,
                                                    MIDEVIOValueSetBy.DefaultGeneric,
                                                    PrecedenceTypes.NotValidInProductLine,
                                                    String.Empty)
                        End If
                    End If
                End If
            End If

            ' Checking one attribute may check others; those are not checked again by the second
            ' loop.
            attribute.CheckAttribute()
        Next

        For Each attribute As AttributeBase In m_attributes
            ' Catches any attribute whose HasBeenChecked flag is still False after the first pass.
            If Not attribute.HasBeenChecked Then
                attribute.CheckAttribute()
            End If
        Next

        ' Run the End of Attribute Sweep the Code.
        m_catalog.SpecialRules.RunEndOfAttributeSweepProcessing(Me)

    End Sub

    ''' <summary>
    ''' Removes, from every attribute, the Or-type values set by the user or during a mass change,
    ''' or all such values for attributes whose AttributeID is 999. It then resets some attributes
    ''' completely. Values set by the generic or the book code are cleared elsewhere.
    ''' </summary>
    Private Sub ClearAttributeValues()
        For Each attr As AttributeBase In Me.m_attributes
            ' Attributes with AttributeID 999 lose every UserSetDuringMassChange and UserSet
            ' value, not only the Or-type ones.
            If attr.AttributeID = 999 Then
                attr.PossibleValues.RemoveAll(PrecedenceTypes.UserSetDuringMassChange)
                ' 20190313 - remove "NoResstr"
                attr.PossibleValues.RemoveAll(PrecedenceTypes.UserSet)
            Else
                attr.PossibleValues.RemoveAll(OperatorTypes.Or, PrecedenceTypes.UserSetDuringMassChange)
                ' 20190313 - remove "NoResstr"
                attr.PossibleValues.RemoveAll(OperatorTypes.Or, PrecedenceTypes.UserSet)
            End If

            Dim resetAtr As Boolean = False

            ' 2015-10-05 - Last Name defaults to previous detail item
            ' Last name isn't cleared when key is changed.
            Dim canBeCleared As Boolean = (
                attr.ValueSetBy = MIDEVIOValueSetBy.Inherited OrElse
                attr.ValueSetBy = MIDEVIOValueSetBy.Prompt OrElse
                attr.ValueSetBy = MIDEVIOValueSetBy.Workbook OrElse
                attr.ValueSetBy = MIDEVIOValueSetBy.ResponseString OrElse
                attr.ValueSetBy = MIDEVIOValueSetBy.DefaultCustomer OrElse
                attr.ValueSetBy = MIDEVIOValueSetBy.ScriptedWizard
                )

            ' True when the attribute's current value came from a UserSet entry. Together with
            ' canBeCleared, this decides which attributes are candidates for a full reset.
            Dim hasUserSetValue As Boolean = (
                Not attr.CurrentValue Is Nothing AndAlso
                attr.CurrentValue.PrecedenceType = PrecedenceTypes.UserSet
                )

            If hasUserSetValue OrElse canBeCleared Then
                If attr.Operand = OperatorTypes.Or OrElse attr.AttributeID = 999 Then

                    ' Select Case True takes the first case that is true, and only Case Else sets
                    ' resetAtr. A candidate is therefore reset only when it is not a
                    ' customer-group attribute, not single-value-only, not protected by the
                    ' special rules, and its AttributeID is 999.
                    Select Case True
                        Case Not (hasUserSetValue OrElse canBeCleared)
                        Case Me.m_customerGroupAttributes IsNot Nothing AndAlso Me.m_customerGroupAttributes.ContainsKey(attr.Name)
                        Case attr.AllowSingleValueOnly
                        Case QuickQuote.ComparisonFunctions.Can_Do(m_catalog.SpecialRules.ProtectedAttributes, attr.Name)
                        Case Not attr.AttributeID = 999
                        Case Else
                            resetAtr = True
                    End Select

                End If
            End If


            ' A reset clears both the current value and every possible value, so the next rule
            ' pass fills the attribute from scratch.
            If resetAtr Then
                attr.Reset()
                attr.ClearPossibleValues()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The overloads below fill in the defaults: forceSweep False, checkBookCode True
    ''' (BookCodeCheckTypes.All) and isFirstSweep False.
    ''' </summary>
    Public Sub CheckAllAttributes() Implements ILineItem.CheckAllAttributes
        Me.CheckAllAttributes(False, True, False)
    End Sub

    Public Sub CheckAllAttributes(forceSweep As Boolean) Implements ILineItem.CheckAllAttributes
        Me.CheckAllAttributes(forceSweep, True, False)
    End Sub

    ''' <summary>
    ''' checkBookCode True becomes BookCodeCheckTypes.All, and False becomes None, which skips both
    ''' book-code refreshes.
    ''' </summary>
    Public Sub CheckAllAttributes(forceSweep As Boolean, checkBookCode As Boolean) Implements ILineItem.CheckAllAttributes
        Me.CheckAllAttributes(forceSweep, checkBookCode, False)
    End Sub

    Public Sub CheckAllAttributes(forceSweep As Boolean, checkBookCode As Boolean, isFirstSweep As Boolean) Implements ILineItem.CheckAllAttributes
        Dim bookCodeCheckType As BookCodeCheckTypes = BookCodeCheckTypes.None

        If checkBookCode Then
            bookCodeCheckType = BookCodeCheckTypes.All
        End If

        Me.CheckAllAttributes(forceSweep, bookCodeCheckType, isFirstSweep)
    End Sub

    ''' <summary>
    ''' Sweeps only when forced, when attributes are dirty, or when the generic's product group is
    ''' listed as always swept. A sweep runs the sys rules and the attribute sweep, optionally a
    ''' second sweep, refreshes the book code before or after as flagged, and stores the engine's
    ''' current stock number. The dirty list is cleared even when no sweep runs.
    ''' </summary>
    Public Sub CheckAllAttributes(forceSweep As Boolean, bookCodeCheckType As BookCodeCheckTypes, isFirstSweep As Boolean) Implements ILineItem.CheckAllAttributes
        Try
            Dim currentBookCodeId As String = String.Empty
            Dim doSweep As Boolean = True

            ' Select Case True runs the first matching case. The first three cases are
            ' intentionally empty so that doSweep stays True, and only Case Else turns the sweep
            ' off.
            Select Case True

                Case forceSweep
                    ' Run the sweep regardless of other settings.

                Case m_attributesDirtySinceLastSweep.Count > 0
                    ' Run the sweep regardless of other settings.

                Case ComparisonFunctions.Can_Do(m_catalog.CatalogConfig.ProductGroupIDsAlwaysSwept, GenericGroupID)
                    ' Run the sweep regardless of other settings.

                Case Else
                    doSweep = False

            End Select

            If doSweep Then
                ' The cached width and height are dropped because the sweep can change the
                ' dimensions they were derived from.
                Me.ResetMeasurements()

                ' With the Pre flag, the book code is taken from the pricing engine before the
                ' sweep so that rules see it. A default generic has no pricing engine and is
                ' skipped.
                If bookCodeCheckType.HasFlag(BookCodeCheckTypes.Pre) AndAlso
                    Not m_isDefaultGeneric Then

                    currentBookCodeId = m_pricingEngine.GetCurrentBookCodeID()
                    SetAttribute("BookCode", currentBookCodeId, "CheckAllAttributes", True)
                    m_bookCodeId = currentBookCodeId
                    m_bookCodeData.LoadBookCode(currentBookCodeId, PriceVersion)
                End If

                m_longDescriptionAddendum = String.Empty

                ' Added 12/02/2003 - match.sysrules
                RunSysRules()

                ' The sys rules run before this sweep, so the j-sysdrv defaults are in place
                ' before the generic rules and the attribute checks.
                RunAttributeSweep()

                ' 20110511
                ' For clients with multiple sweeps.
                If m_entity.SweepType = SweepTypes.AffectedOnly OrElse
                        (m_entity.SweepType = SweepTypes.FirstSweepOnly AndAlso isFirstSweep = True) Then
                    ' A second sweep runs for entities of sweep type AffectedOnly, or of type
                    ' FirstSweepOnly when the caller says this is the first sweep.
                    Me.RunAttributeSweep()
                End If


                ' Take out options provided the system rules(2).
                For Each attr As AttributeBase In m_attributes
                    ' Once an attribute's current value comes from a source other than the generic
                    ' default, the leftover generic defaults are removed so they cannot win later.
                    If Not attr.CurrentValue Is Nothing AndAlso attr.CurrentValue.PrecedenceType <> PrecedenceTypes.DefaultGeneric Then
                        attr.PossibleValues.RemoveAll(PrecedenceTypes.DefaultGeneric)
                    End If
                Next

                ' With the Post flag, the book code is refreshed from the engine after the sweep,
                ' so it reflects the attributes just settled.
                If bookCodeCheckType.HasFlag(BookCodeCheckTypes.Post) AndAlso
                    Not m_isDefaultGeneric Then

                    currentBookCodeId = m_pricingEngine.GetCurrentBookCodeID()
                    SetAttribute("BookCode", currentBookCodeId, "CheckAllAttributes", True)

                    m_bookCodeId = currentBookCodeId
                    m_bookCodeData.LoadBookCode(currentBookCodeId, PriceVersion)
                End If

                ' The stock number is refreshed after every sweep when an engine exists and is
                ' mirrored into the "EPCSKU" attribute.
                If Not m_pricingEngine Is Nothing Then
                    m_stockNumber = m_pricingEngine.GetCurrentStockNumber

                    SetAttribute("EPCSKU", m_stockNumber, "CheckAllAttributes", True)
                End If
            End If

            ' Clear the attributes dirty since last sweep list.
            m_attributesDirtySinceLastSweep.Clear()

        Catch ex As Exception
            Dim sb As New StringBuilder

            sb.Append("An unexpected error occurred while checking the attributes.  ")
            sb.AppendFormat("forceSweep:{0}, ", forceSweep)
            sb.AppendFormat("bookCodeCheckType:{0}", bookCodeCheckType)

            m_logger.ErrorException(sb.ToString(), ex)

            sb = Nothing

            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Checks in order, returning at the first answer: sub-line editing disabled (not required),
    ''' the MIDEVIODrawingRequired attribute equal to "Yes", the special rules, and finally the
    ''' catalog mask for this entity and generic, cached after the first lookup. As a side effect it
    ''' sets IsDrawingMessageReqd.
    ''' </summary>
    Private Function CheckForDrawingRequired() As Boolean
        Dim drawingRequiredFlag As String = String.Empty
        Dim returnValue As Boolean = False

        ' The message flag starts True, so every early return leaves it True. Only the final mask
        ' step can set it False.
        m_isDrawingMsgReqd = True

        ' A sub-line never requires a drawing when the catalog disables sub-line editing.
        If m_catalog.CatalogConfig.DisableSublineEdit AndAlso m_isMullSublineItem Then
            Return False
        End If

        ' The comparison ignores case, so "YES" and "yes" also force a drawing.
        DotPFunctions.GetChar(Me, "MIDEVIODrawingRequired", drawingRequiredFlag)

        If String.Equals(drawingRequiredFlag, "Yes", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        ' Ask the special rule DLL routine.
        returnValue = Me.m_catalog.SpecialRules.DrawingIsRequired(Me)

        ' A positive answer from the special rules skips the mask test.
        If returnValue Then
            Return True
        End If

        ' The mask is looked up once per generic, because the load methods reset the flag.
        If Not m_drawingRequiredLookedUp Then
            m_catalog.GetDrawingRequiredData(Me.EntityID, Me.GenericItemID,
                                             m_drawingRequiredMaskType, m_drawingRequiredMask)
            m_drawingRequiredLookedUp = True
        End If

        ' QQ: Mask matching
        If Not String.IsNullOrEmpty(m_drawingRequiredMask) Then
            ' Without a mask the result stays False and no drawing message is needed. With a mask,
            ' the mask test decides, and a message is flagged whether or not it matches.
            returnValue = MaskTestFunctions.MaskMatches(Me, m_drawingRequiredMaskType, m_drawingRequiredMask)
            m_isDrawingMsgReqd = True
        Else
            m_isDrawingMsgReqd = False
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Looks up the catalog item matching the current generic and attribute string. When that finds
    ''' nothing, it tries the existing item number instead. The descriptions, unit of measure, lead
    ''' time, status and related catalog fields are refreshed from the result, and the item number
    ''' found, or an empty string, is returned.
    ''' </summary>
    Private Function Find_the_ItemID() As String
        ' Called by RunPricing Method
        Dim responseString As String = String.Empty
        Dim rsGenericItemId As String = String.Empty
        Dim rsItemAttributeString As String = String.Empty
        Dim rsLeadTime As String = String.Empty
        Dim rsResponseString As String = String.Empty
        Dim rsStatusCode As String = String.Empty
        Dim rsUOM As String = String.Empty
        Dim rsLongDesc As String = String.Empty
        Dim rsShortDesc As String = String.Empty
        Dim rsSALSoEntryDesc As String = String.Empty
        Dim midevioGenericItemId As String = String.Empty
        Dim rsMidevioGraphic As String = String.Empty
        Dim rsXrefEntryDesc As String = String.Empty

        ' 20130417
        ' I am suspecting the problem is related to the use of deleted items for returns.
        m_catalog.GetItemDataByGenericItemID(Me.GenericItemID, Me.EntityID, Me.GetAttributeString,
                                             responseString, rsResponseString, rsUOM,
                                             rsLongDesc, rsShortDesc, rsLeadTime, rsStatusCode,
                                             rsSALSoEntryDesc, midevioGenericItemId, rsMidevioGraphic,
                                             rsXrefEntryDesc)

        ' In the MIDEVIOObtain mode, the attribute string used for the lookup is remembered as the
        ' item's attribute string.
        If m_settings.OperatingMode = OperatingModes.MIDEVIOObtain Then
            m_itemAttributeString = Me.GetAttributeString
        End If

        ' 20140206 - Item Master Edit - Optimization
        ' 20160229 - Last line is to support the Item Master Page.
        If String.IsNullOrEmpty(responseString) AndAlso
            m_catalog.TryGetItemDataByItemID(Me.ItemNumber, Me.EntityID, rsGenericItemId,
                                             rsResponseString, rsItemAttributeString, rsUOM,
                                             rsLongDesc, rsShortDesc, rsLeadTime, rsStatusCode,
                                             rsSALSoEntryDesc, midevioGenericItemId, rsMidevioGraphic,
                                             rsXrefEntryDesc) Then

            ' When the generic lookup found nothing but the current item number still exists in
            ' the catalog, that item number is kept as the result.
            responseString = Me.ItemNumber
        End If

        ' A catalog entry description replaces the long description and blanks the short one,
        ' matching LoadByItemNumber.
        If Not String.IsNullOrEmpty(rsSALSoEntryDesc) Then
            rsLongDesc = rsSALSoEntryDesc
            rsShortDesc = String.Empty
        End If

        ' These go through the property setters, so the descriptions lose their commas and all
        ' three values are mirrored into attributes.
        Me.UnitOfMeasure = rsUOM
        Me.ItemDescription1 = rsLongDesc
        Me.ItemDescription2 = rsShortDesc
        m_leadTime = rsLeadTime
        m_statusCode = rsStatusCode
        m_midevioDescription = rsSALSoEntryDesc
        m_midevioGenericItemId = midevioGenericItemId
        m_midevioGraphic = rsMidevioGraphic
        m_midevioResStr = rsXrefEntryDesc

        Return responseString

    End Function

    ''' <summary>
    ''' Only catalogs with the Charge discount style change the factor here. Order types found in
    ''' "SWY" get 100. For a customer order whose type Can_Do accepts against "O,D,R,SALES", the
    ''' factor comes from the item's price level, or else the license level, or else zero. In every
    ''' other case the factor is left unchanged.
    ''' </summary>
    Public Sub SetDiscountFactorFromPriceLevel() Implements ILineItem.SetDiscountFactorFromPriceLevel
        ' Sets the Discount_Factor from the appropriate field based on attributer.dll.
        Dim LResult As Integer
        Dim lineEntity As Interfaces.CatalogManager.IEntity = Nothing
        Dim whsCode As String

        Try

            ' The entity is looked up again by id only to get its warehouse code; a missing entity
            ' gives an empty code.
            lineEntity = m_catalog.Entities(m_entityId)
            If Not lineEntity Is Nothing Then
                whsCode = lineEntity.WhsCode
            Else
                whsCode = String.Empty
            End If
            lineEntity = Nothing

            ' The license price level is read on every call, even when the style or order type
            ' means it is not used.
            LResult = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License.GetPriceLevel(m_catalog.CatalogConfig.CompanyEPCID)

            If m_catalog.CatalogConfig.DiscountStyle = QuickQuote.CatalogManager.DiscountStyle.Charge Then

                ' InStr with text comparison looks for the whole order type inside "SWY", ignoring
                ' case, so "W" and "w" both match and give a factor of 100.
                If InStr(1, "SWY", m_orderType, CompareMethod.Text) <> 0 Then
                    m_discountFactor = 100.0R
                ElseIf Not String.IsNullOrEmpty(Trim(CustomerID)) AndAlso
                    QuickQuote.ComparisonFunctions.Can_Do("O,D,R,SALES", OrderType) Then

                    ' A price level above zero on the item wins over the license level. The
                    ' special rules convert the level using the entity, generic and warehouse
                    ' code.
                    If m_priceLevel > 0 Then
                        m_discountFactor = m_catalog.SpecialRules.GetDiscountFactorFromPriceLevel(m_priceLevel, m_entityId, GenericItemID, whsCode)
                    ElseIf LResult > 0 Then
                        m_discountFactor = m_catalog.SpecialRules.GetDiscountFactorFromPriceLevel(LResult, m_entityId, GenericItemID, whsCode)
                    Else
                        m_discountFactor = 0.0R
                    End If
                End If
            End If

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while setting the discount factor.", ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh discount set. When the engine reports a positive order discount factor it is
    ''' scaled by 100, so 0.35 becomes 35 stored under "Std". Otherwise any "Std" entry in the
    ''' supplied discounts is copied across. Without a pricing engine the returned set is empty.
    ''' </summary>
    Friend Function GetManufacturerDiscounts(manufacturerDiscounts As Interfaces.IDiscount) As Interfaces.IDiscount
        Dim manufacturerOrderDiscountFactor As Double
        Dim lineItemOrderType As String

        Try
            Dim discounts As New Core.Discount

            If Not Me.m_pricingEngine Is Nothing Then
                lineItemOrderType = Me.m_orderType
                manufacturerOrderDiscountFactor = 0.0R
                ' The order type is forced to "O" while the engine is queried and then restored.
                ' The engine was created with a reference to this item, so it can see the
                ' temporary value.
                m_orderType = "O"

                ' 20121108
                manufacturerOrderDiscountFactor = m_pricingEngine.GetOrderDiscountFactor * 100.0#

                If manufacturerOrderDiscountFactor > 0.0# Then
                    discounts.Add("Std", manufacturerOrderDiscountFactor)
                ElseIf manufacturerDiscounts.Contains("Std") Then
                    discounts.CopyObject(manufacturerDiscounts)
                End If

                m_orderType = lineItemOrderType
            End If

            Return discounts

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while setting the discount factor.", ex)
            Throw
        End Try
    End Function

    Private Function ILineItem_GetManufacturerDiscounts(manufacturerDiscounts As Interfaces.IDiscount) As Interfaces.IDiscount Implements ILineItem.GetManufacturerDiscounts
        Return GetManufacturerDiscounts(manufacturerDiscounts)
    End Function


    Friend Sub SetMarginDiscountFactor(customerDiscounts As Interfaces.IDiscount,
                                       manufacturerDiscounts As Interfaces.IDiscount)


        Try
            If Not Me.m_pricingEngine Is Nothing AndAlso Not customerDiscounts Is Nothing Then
                ' The margin discount is computed from the customer and manufacturer discounts and
                ' the current list unit price. The call is skipped without an engine or customer
                ' discounts, so it should follow pricing.
                m_discountFactor = DiscountFunctions.GetMarginDiscount(customerDiscounts, manufacturerDiscounts, m_listUnitPrice)
            End If

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while setting the discount factor.", ex)
            Throw
        End Try
    End Sub

    Private Sub ILineItem_SetMarginDiscountFactor(customerDiscounts As Interfaces.IDiscount,
                                                  manufacturerDiscounts As Interfaces.IDiscount) Implements ILineItem.SetMarginDiscountFactor
        Me.SetMarginDiscountFactor(customerDiscounts, manufacturerDiscounts)
    End Sub


    ''' <summary>
    ''' Copies user-set values from another attribute collection onto attributes of the same name
    ''' that this item already has. Only single-select, date and multi-pick-checkbox attributes
    ''' qualify, and attributes missing here are not created.
    ''' </summary>
    Friend Sub CopyAttributes(attributes As MIDEVIOAttributes)
        ' Copy all of the attributes in MIDEVIOAttributes into ItemRef.Attributes.
        Dim attr As AttributeBase
        Dim itemattr As AttributeBase

        For Each attr In attributes
            ' The source value must be non-empty and set by the user; values from rules or book
            ' codes are not copied.
            If Not String.IsNullOrEmpty(attr.ResponseStringValue) AndAlso attr.ValueSetBy = MIDEVIOValueSetBy.UserSet Then
                If attr.AttributeTypeValue = AttributeTypeValues.SingleSelect OrElse attr.AttributeTypeValue = AttributeTypeValues.DateField OrElse attr.AttributeTypeValue = AttributeTypeValues.MultiPickCheckbox Then

                    itemattr = Nothing

                    ' The value is written only when it differs, ignoring case, so an unchanged
                    ' attribute is not marked dirty.
                    If m_attributes.TryGetValue(attr.Name, itemattr) Then
                        If Not String.Equals(itemattr.ResponseStringValue, attr.ResponseStringValue, StringComparison.OrdinalIgnoreCase) Then
                            itemattr.SetValue(attr.Value, attr.Operand, attr.ValueSetBy, attr.PrecedenceType, attr.ValueSource)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the drawing name computed by the DotP engine's drawing formula, or an empty string
    ''' when there is no engine. GetDrawingName then stores that empty string as the name.
    ''' </summary>
    Public Function RunDrawingFormula(isDrawingFormula As String) As String
        Dim drawingOverrideName As String = String.Empty

        If Not m_dotpEngine Is Nothing Then
            drawingOverrideName = m_dotpEngine.RunDrawingFormula(Me,
                                                                 isDrawingFormula)
        End If

        Return drawingOverrideName
    End Function

    ''' <summary>
    ''' Unlike RunDrawingFormula, the wrappers below call the DotP engine without testing it for
    ''' Nothing, so they need a catalog with an enabled engine.
    ''' </summary>
    Public Sub RunExclFormula(exclusionFormula As String,
                              optnList As List(Of IOption))

        m_dotpEngine.RunExclFormula(Me, exclusionFormula, optnList)
    End Sub

    ''' <summary>
    ''' The engine evaluates the pick formula against this item; isActive is passed through
    ''' unchanged.
    ''' </summary>
    Public Function RunPickFormula(pickFormula As String,
                                   isActive As Boolean) As String

        ' 20180911 - Adding isActive parameter.
        Return m_dotpEngine.RunPickFormula(pickFormula,
                                           Me,
                                           isActive)

    End Function

    ''' <summary>
    ''' The four description arguments are ByRef, so the engine's results come back to the caller
    ''' through them.
    ''' </summary>
    Public Sub RunSetFormula(setFormula As String,
                             ByRef setFullDesc As String,
                             ByRef setShortDesc As String,
                             ByRef setBriefDesc As String,
                             ByRef setTagDesc As String)

        m_dotpEngine.RunSetFormula(setFormula,
                                   Me,
                                   setFullDesc,
                                   setShortDesc,
                                   setBriefDesc,
                                   setTagDesc)
    End Sub

    ''' <summary>
    ''' Numeric and text validation formulas return the engine's message for the value being asked
    ''' about.
    ''' </summary>
    Public Function RunValFormula(askForVal As Double,
                                  valFormula As String) As String

        Return m_dotpEngine.RunValFormula(askForVal, valFormula, Me)
    End Function

    Public Function RunTextValidationFormulas(askForVal As String,
                                              valTextFormula As String) As String
        Return m_dotpEngine.RunValTextFormula(askForVal, valTextFormula, Me)
    End Function

    ''' <summary>
    ''' Refreshes only the attributes recorded as dirty since the last sweep. After a sweep or a
    ''' successful pricing the list is empty and this does nothing.
    ''' </summary>
    Public Sub RefreshAttributeStates()
        ' Refreshes the dirty attributes' state to see if the controls should be enabled/disabled
        ' or toggled visibility.
        Dim attr As AttributeBase

        For Each attr In m_attributesDirtySinceLastSweep
            attr.RefreshState(True, True, True)
        Next
    End Sub

    ''' <summary>
    ''' For a mull, runs each validation-formula attribute that is not skipped, stopping at the
    ''' first non-empty message, and then runs the sub-lines' own validations. Only this line's
    ''' message is returned; the sub-lines' results are discarded. Attribute states are refreshed in
    ''' every case.
    ''' </summary>
    Public Function RunMullValidationFormulas() As String
        ' 20151113
        ' Expanded to handle JSYSDRV and MULLGRP conditions.
        Dim sRet As String = String.Empty
        Dim attr As AttributeBase

        If IsMull Then
            ' 20150430 - Mull position test to run for Subline not for Mull group Item by Subline ItemId.

            ' Done here because values in mull validation formula may depend on
            ' values from multiple other sub-lines (snap processing)
            For Each attr In Me.MIDEVIOAttributes
                ' Mull validation formulas can read values across several sub-lines, so they run
                ' on the parent rather than on each sub-line.
                If attr.AttributeTypeValue = AttributeTypeValues.ValidationFormula AndAlso Not attr.IsSkipped Then
                    sRet = m_dotpEngine.RunValMullFormula(Me, attr.FormulaName)
                    If Not String.IsNullOrEmpty(sRet) Then
                        ' Error - Bubble up
                        Exit For
                    End If
                End If
            Next

            If Not m_sublines Is Nothing Then
                For Each subItem As LineItem In m_sublines
                    subItem.RunMullValidationFormulas()
                Next
            End If
        End If

        ' Mark attributes as dirty so that states are refreshed
        RefreshAttributeStates()

        Return sRet

    End Function

#End Region

#Region "Helper Init Methods"

    ''' <summary>
    ''' Seeds the attributes every load method needs first: the entity, an empty stock number, the
    ''' quote flag, the energy-star zone and elevation, the create date and the IsQQ flag. Those
    ''' last two depend on the operating mode.
    ''' </summary>
    Private Sub InitializeStandardAttributeValues()
        Me.SetAttribute("Entity", m_entityId, String.Empty, True)
        Me.SetAttribute("EPCSKU", String.Empty, String.Empty, True)
        If m_isQuote Then
            Me.SetAttribute("MIDEVIOIsQuote", "YES", String.Empty, True)
        Else
            Me.SetAttribute("MIDEVIOIsQuote", "NO", String.Empty, True)
        End If

        Dim energyStarZone As String = String.Empty
        ' Integer.MinValue marks "no elevation returned", so an elevation of 0 is still written.
        Dim energyStarZipElevation As Integer = Integer.MinValue

        ' Set Energy Star Zone if available
        If Not String.IsNullOrEmpty(m_energyStarZipCode) AndAlso
            m_catalog.GetEnergyStarZoneData(m_energyStarZipCode, energyStarZone, energyStarZipElevation) Then

            If Not String.IsNullOrEmpty(energyStarZone) Then
                Me.SetAttribute("estar-zone", energyStarZone, String.Empty, True)
            End If

            If energyStarZipElevation <> Integer.MinValue Then
                Me.SetAttribute("zip-elevation", energyStarZipElevation.ToString, String.Empty, True)
            End If

        End If

        If m_settings.OperatingMode = OperatingModes.QuickQuote OrElse m_settings.OperatingMode = OperatingModes.QuickQuoteCostOnly Then
            With Me
                ' The create date uses the "yyyy-MM-dd" pattern and is set only in the QuickQuote
                ' modes.
                .SetAttribute("MIDEVIOCreateDate", Now.ToString("yyyy-MM-dd"), String.Empty, True)
            End With

        End If

        ' IsQQ is "YES" in QuickQuote mode and "NO" in QuickQuoteCostOnly mode; in other modes the
        ' attribute is not set here.
        If m_settings.OperatingMode = OperatingModes.QuickQuote Then
            ' 20130201
            Me.SetAttribute("IsQQ", "YES", "QQCustomDefinedVariable", True)
        ElseIf m_settings.OperatingMode = OperatingModes.QuickQuoteCostOnly Then
            Me.SetAttribute("IsQQ", "NO", "QQCustomDefinedVariable", True)
        End If
    End Sub

    ''' <summary>
    ''' Run at the end of each load. It refreshes the engine and database versions and the company
    ''' id in the QuickQuote modes, and always refreshes "version-code" from the current price
    ''' version, using an empty string when there is none.
    ''' </summary>
    Public Sub UpdateStandardAttributeValues()
        If m_settings.OperatingMode = OperatingModes.QuickQuote OrElse m_settings.OperatingMode = OperatingModes.QuickQuoteCostOnly Then
            Me.SetAttribute("MIDEVIOEngineVersion", m_catalog.Version.ToString, String.Empty, True)
            Me.SetAttribute("EPCDBVersion", m_catalog.DBVersion, String.Empty, True)
            ' add company code as user_defined_variable during QQ
            Me.SetAttribute("ic-entity", m_catalog.CatalogConfig.CompanyEPCID, String.Empty, True)
        End If

        If Not m_priceVersion Is Nothing Then
            Me.SetAttribute("version-code", m_priceVersion.VersionCode, String.Empty, True)
        Else
            Me.SetAttribute("version-code", String.Empty, String.Empty, True)
        End If
    End Sub

    ''' <summary>
    ''' Loads the customer's response-string attributes and applies each as a single-value
    ''' attribute. The dictionary is kept so that ClearAttributeValues protects these names. With no
    ''' customer id nothing is loaded, and any earlier dictionary stays.
    ''' </summary>
    Public Sub SetCustomerResponseStringAttributeValues() Implements ILineItem.SetCustomerResponseStringAttributeValues
        If Not String.IsNullOrEmpty(m_customerId) Then
            m_customerGroupAttributes =
                m_catalog.GetCustomerResstrAttributesAndValues(m_customerId,
                                                               m_chargeCustNo)

            For Each kvp As KeyValuePair(Of String, String) In m_customerGroupAttributes
                Me.SetAttribute(kvp.Key, kvp.Value, String.Empty, True)
            Next
        End If
    End Sub

#End Region


#Region "Load Item Methods"

    ''' <summary>
    ''' Builds a new item from a generic. It sets the standard and customer attributes, resolves the
    ''' product group (throwing if it is missing), records the generic, creates a pricing engine
    ''' unless the generic is the default one, creates the attributes and inherits values from the
    ''' given items where allowed.
    ''' </summary>
    Public Sub LoadByGeneric(generic As Interfaces.CatalogManager.IGeneric,
                             itemsToInheritFrom As List(Of LineItem))

        If generic Is Nothing Then
            Throw New ApplicationException("A generic must be provided to create the item.")
        End If

        ' Step 1: Initialize (public)
        m_generic = generic
        ' The lookup caches are reset because the drawing and custom-pricing masks depend on the
        ' generic.
        m_isNewItem = True
        m_customPricingLookedUp = False
        m_drawingRequiredLookedUp = False

        ' Clear the bookcode data.
        m_bookCodeData.Clear()

        ' Set the initial attribute values.
        Me.InitializeStandardAttributeValues()

        ' Step 2: Set Attribute Data (private)
        ' 20130321

        Me.SetCustomerResponseStringAttributeValues()


        ' Try to find a matching product group.
        m_productGroup = m_catalog.FindProductGroup(m_generic.ProductGroupID, Nothing)

        ' The product group is mandatory because IsMull, IsAccessory and ProductLineID all read
        ' it.
        If m_productGroup Is Nothing Then
            Throw New ApplicationException(String.Format("The product group '{0}' could not be found.  The item cannot be created without a valid product group.", m_generic.ProductGroupID))
        End If

        ' 20130219
        m_isDefaultGeneric = ProductGroups.IsDefaultGeneric(m_generic)

        ' Associate the generic to the item.
        Me.SetAttribute("generic", m_generic.GenericItemID, String.Empty, True)

        ' 20130311
        ' Associate the master generic to the item.
        If Not m_generic.MasterGeneric Is Nothing Then
            Me.SetAttribute("master-generic", m_generic.MasterGeneric.Name, String.Empty, True)
        End If

        ' A default generic gets no pricing engine. Any earlier engine is disposed before being
        ' replaced, so a reload does not keep the old one alive.
        If Not m_isDefaultGeneric Then
            If Not m_pricingEngine Is Nothing Then
                m_pricingEngine.Dispose()
            End If
            ' Instantiate the pricing object.
            m_pricingEngine = m_catalog.GetPricingEngine(Me, m_settings.OperatingMode)
        End If

        ' Step 3: Build Attributes (private)
        m_attributes.CreateAttributes()

        ' Step 5: Set the standard attribute values.
        Me.UpdateStandardAttributeValues()

        ' Step 6: Inherit Attributes (public)
        If Not itemsToInheritFrom Is Nothing Then
            ' 20110627
            ' check to make sure this item is not a mull, or if it is, that its mulltype = JSYSDRV but no JSYSDRV
            ' records exist for this genprod
            If m_parent Is Nothing OrElse
                (m_parent.IsMull AndAlso (m_parent.MullSubLines.JSysDriverCollection Is Nothing OrElse m_parent.MullSubLines.JSysDriverCollection.Count = 0)) Then
                ' Inherit the attributes.
                InheritanceFunctions.InheritAttributes(itemsToInheritFrom, Me)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds an existing catalog item from its item number. The generic comes from the catalog
    ''' data, and the attributes are set from the item's stored response string rather than created
    ''' fresh. No inheritance runs because the item already exists. An unknown number throws
    ''' InvalidItemNumberException.
    ''' </summary>
    Public Sub LoadByItemNumber(itemNumber As String)
        If String.IsNullOrEmpty(itemNumber) Then
            Throw New ApplicationException("An item number must be provided to create the item.")
        End If

        ' Step 1: Initialize (public)
        m_isNewItem = True

        ' Clear the bookcode data.
        m_bookCodeData.Clear()

        Me.InitializeStandardAttributeValues()

        ' Step 2: Set Attribute Data (private)
        ' 20130321

        Me.SetCustomerResponseStringAttributeValues()

        Dim itemGenericId As String = String.Empty
        Dim rsItemAttributeString As String = String.Empty
        Dim responseString As String = String.Empty
        Dim uom As String = String.Empty
        Dim longDesc As String = String.Empty
        Dim shortDesc As String = String.Empty
        Dim leadTime As String = String.Empty
        Dim statusCode As String = String.Empty
        Dim salsoEntryDesc As String = String.Empty
        Dim midevioGenericItemId As String = String.Empty
        Dim rsMidevioGraphic As String = String.Empty
        Dim xrefEntryDesc As String = String.Empty

        ' 20150409 - Mull Components item undefined in Quick Quote
        If Not m_catalog.TryGetItemDataByItemID(itemNumber, m_entityId, itemGenericId,
                                                responseString, rsItemAttributeString, uom,
                                                longDesc, shortDesc, leadTime, statusCode,
                                                salsoEntryDesc, midevioGenericItemId, rsMidevioGraphic,
                                                xrefEntryDesc) Then

            Throw New InvalidItemNumberException(itemNumber)
        End If

        ' If the midevio return a generic id then use it
        If Not String.IsNullOrEmpty(midevioGenericItemId) Then
            ' A generic id returned in the catalog's MIDEVIO data takes priority over the item's
            ' own generic id.
            itemGenericId = midevioGenericItemId
        End If

        ' The generic must resolve, or the item cannot be built.
        m_generic = m_catalog.FindGeneric(itemGenericId)

        If m_generic Is Nothing Then
            Throw New ApplicationException(String.Format("The generic '{0}' could not be found.  The item cannot be created without a valid generic.", itemGenericId))
        End If

        m_customPricingLookedUp = False
        m_drawingRequiredLookedUp = False

        ' Try to find a matching product group.
        m_productGroup = m_catalog.FindProductGroup(m_generic.ProductGroupID, Nothing)

        If m_productGroup Is Nothing Then
            Throw New ApplicationException(String.Format("The product group '{0}' could not be found.  The item cannot be created without a valid product group.", m_generic.ProductGroupID))
        End If

        ' The item number is stored only after the generic and the product group are confirmed.
        m_itemNumber = itemNumber

        ' 20130219
        m_isDefaultGeneric = ProductGroups.IsDefaultGeneric(m_generic)

        ' Associate the generic to the item.
        Me.SetAttribute("generic", m_generic.GenericItemID, "LoadByItemNumber", True)

        ' 20130312
        ' Associate the master generic to the item.
        If Not m_generic.MasterGeneric Is Nothing Then
            Me.SetAttribute("master-generic", m_generic.MasterGeneric.Name, String.Empty, True)
        End If

        ' Unlike LoadByGeneric, no earlier pricing engine is disposed here before it is replaced.
        If Not m_isDefaultGeneric Then
            ' Instantiate the pricing object.
            m_pricingEngine = m_catalog.GetPricingEngine(Me, m_settings.OperatingMode)
        End If

        ' Convert the rs item attributes into a response string item collection.
        m_responseStringItems = ResponseStringFunctions.ParseResponseString(responseString)

        ' Create the attributes from the response string.
        Me.MIDEVIOAttributes.SetAttributesFromResponseStringFragment(m_responseStringItems,
                                                                 MIDEVIOValueSetBy.LoadResString,
                                                                 PrecedenceTypes.LoadResString,
                                                                 "SetAttributesFromResponseStringFragment")

        ' The stored attribute string is what GetAttributeString returns while an item number is
        ' set.
        m_itemAttributeString = rsItemAttributeString
        m_unitOfMeasure = uom

        ' A catalog entry description takes the place of both descriptions, with description 2
        ' left empty.
        If Not String.IsNullOrEmpty(salsoEntryDesc) Then
            Me.ItemDescription1 = salsoEntryDesc
            Me.ItemDescription2 = String.Empty
        Else
            Me.ItemDescription1 = longDesc
            Me.ItemDescription2 = shortDesc
        End If

        m_leadTime = leadTime
        m_statusCode = statusCode
        m_midevioDescription = salsoEntryDesc
        m_midevioGenericItemId = midevioGenericItemId
        m_midevioGraphic = rsMidevioGraphic
        m_midevioResStr = xrefEntryDesc

        ' Associate the bookcode information with the item.
        Dim bc As ResponseStringItem = Nothing

        ' A non-empty BookCode entry in the response string loads that book code's data and sets
        ' the BookCode attribute.
        If Not m_responseStringItems Is Nothing AndAlso
            m_responseStringItems.TryGetValue("BookCode", bc) AndAlso
            Not String.IsNullOrEmpty(bc.Value) Then

            m_bookCodeId = bc.Value

            m_bookCodeData.LoadBookCode(m_bookCodeId, PriceVersion)
            Me.SetAttribute("BookCode", m_bookCodeId, "LoadByItemNumber", True)
        End If

        ' Step 3: Build Attributes (private)
        ' We don't want to spend time building attributes that already have values from
        ' the response string since those will be removed and replaced. (9/19/02)

        ' Step 5: Set the standard attribute values.
        Me.UpdateStandardAttributeValues()

        ' No Step 6 due to the fact that this is not a new item.

    End Sub

    ''' <summary>
    ''' Looks up the customer's stock-number record, takes its response string and generic, and
    ''' loads through LoadByResponseString, then records the stock number in "EPCSKU". A missing
    ''' response string or generic id throws. A generic id the catalog cannot resolve is rejected by
    ''' LoadByResponseString.
    ''' </summary>
    Public Sub LoadByStockNumber(stockNumber As String,
                                 itemsToInheritFrom As List(Of LineItem),
                                 isNewItem As Boolean)

        If String.IsNullOrEmpty(stockNumber) Then
            Throw New ApplicationException("A stock number must be provided to create the item.")
        End If

        ' Step 1: Initialize (public)
        m_isNewItem = isNewItem

        ' Clear the bookcode data.
        m_bookCodeData.Clear()

        Me.InitializeStandardAttributeValues()

        ' Step 2: Set Attribute Data (private)
        ' 20130321

        Me.SetCustomerResponseStringAttributeValues()

        ' Get the item information by the stock number.
        Dim itemCustListItem As IItemCustList =
            m_catalog.GetItemCustDataBySKU(CustomerID, EntityID, stockNumber)

        ' The catalog record is read without a Nothing test.
        Dim responseString As String = itemCustListItem.ResponseString

        If String.IsNullOrEmpty(responseString) Then
            Throw New ApplicationException(String.Format("The stock number '{0}' does not have a valid response string.  The item cannot be created.", stockNumber))
        End If

        Dim stockGenericId As String = itemCustListItem.GenericItemNo


        If String.IsNullOrEmpty(stockGenericId) Then
            Throw New ApplicationException(String.Format("The stock number '{0}' does not have a valid generic.  The item cannot be created.", stockNumber))
        End If

        m_generic = m_catalog.FindGeneric(stockGenericId)

        ' 20130322
        m_customPricingLookedUp = False
        m_drawingRequiredLookedUp = False


        ' This call repeats the standard and customer attribute steps; the earlier calls in this
        ' method leave the attributes the response-string load then overlays.
        LoadByResponseString(m_generic, responseString, True, itemsToInheritFrom)

        ' 20130328
        m_stockNumber = stockNumber
        SetAttribute("EPCSKU", stockNumber, "LoadByStockNumber", True)

        ' Step 5: Set the standard attribute values.
        UpdateStandardAttributeValues()

    End Sub

    ''' <summary>
    ''' Builds a new item from a book code. The book code's generic is resolved and validated, then
    ''' the attributes are created, the book-code values applied and inheritance run where allowed.
    ''' An unknown book code or generic throws.
    ''' </summary>
    Public Sub LoadByBookCode(bookcode As String,
                              itemsToInheritFrom As List(Of LineItem))

        If String.IsNullOrEmpty(bookcode) Then
            Throw New ApplicationException("A book code must be provided to create the item.")
        End If

        ' Step 1: Initialize (public)
        m_isNewItem = True

        ' Clear the bookcode data.
        m_bookCodeData.Clear()

        Me.InitializeStandardAttributeValues()

        ' Step 2: Set Attribute Data (private)
        ' 20130321

        Me.SetCustomerResponseStringAttributeValues()

        Dim bookCodeGenericId As String = String.Empty

        ' 20150601
        m_catalog.GetBookCodeDataByBookCodeID(m_settings.OperatingMode,
                                              bookcode,
                                              bookCodeGenericId,
                                              Nothing, Nothing, Nothing, Nothing,
                                              PriceVersion)

        ' An empty generic id from the lookup means the book code is not known for this price
        ' version.
        If String.IsNullOrEmpty(bookCodeGenericId) Then
            Throw New ApplicationException(String.Format("Book code '{0}' not found.  The item cannot be created.", bookcode))
        End If

        m_generic = m_catalog.FindGeneric(bookCodeGenericId)

        If m_generic Is Nothing Then
            Throw New ApplicationException(String.Format("Generic '{0}' not found.  The item cannot be created.", bookCodeGenericId))
        End If

        m_customPricingLookedUp = False
        m_drawingRequiredLookedUp = False

        ' Try to find a matching product group.
        m_productGroup = m_catalog.FindProductGroup(m_generic.ProductGroupID, Nothing)

        If m_productGroup Is Nothing Then
            Throw New ApplicationException(String.Format("The product group '{0}' could not be found.  The item cannot be created without a valid product group.", m_generic.ProductGroupID))
        End If

        ' 20130219
        m_isDefaultGeneric = ProductGroups.IsDefaultGeneric(m_generic)


        ' Associate the generic to the item.
        Me.SetAttribute("generic", m_generic.GenericItemID, "LoadByBookCode", True)

        ' 20130319
        ' Associate the master generic to the item.
        If Not m_generic.MasterGeneric Is Nothing Then
            Me.SetAttribute("master-generic", m_generic.MasterGeneric.Name, String.Empty, True)
        End If

        ' As in LoadByItemNumber, any earlier pricing engine is not disposed before replacement.
        If Not m_isDefaultGeneric Then
            ' Instantiate the pricing object.
            m_pricingEngine = m_catalog.GetPricingEngine(Me, m_settings.OperatingMode)
        End If

        ' The book code is loaded before the attributes are created, so SetBookCodeData can apply
        ' its values to them.
        m_bookCodeId = bookcode
        m_bookCodeData.LoadBookCode(bookcode, PriceVersion)
        Me.SetAttribute("BookCode", bookcode, "LoadByBookCode", True)

        ' Step 3: Build Attributes (private)
        m_attributes.CreateAttributes()

        ' Step 4: Set Bookcode Attribute Data
        ' 20150601
        m_attributes.SetBookCodeData()

        ' Inheritance runs only for a standalone line, or for a sub-line whose mull parent has no
        ' j-sysdrv driver records, so driver-controlled sub-lines keep their driver values.
        If Not itemsToInheritFrom Is Nothing Then
            ' 20110627
            ' check to make sure this item is not a mull, or if it is, that its mulltype = JSYSDRV but no JSYSDRV
            ' records exist for this genprod
            If m_parent Is Nothing OrElse
                (m_parent.IsMull AndAlso (m_parent.MullSubLines.JSysDriverCollection Is Nothing OrElse m_parent.MullSubLines.JSysDriverCollection.Count = 0)) Then
                ' Inherit the attributes.
                InheritanceFunctions.InheritAttributes(itemsToInheritFrom, Me)
            End If
        End If

        ' Step 5: Set the standard attribute values.
        UpdateStandardAttributeValues()
    End Sub

    ''' <summary>
    ''' Uses the LoadResString precedence for every response-string value.
    ''' </summary>
    Public Sub LoadByResponseString(generic As Interfaces.CatalogManager.IGeneric,
                                    responseString As String,
                                    isNewItem As Boolean,
                                    itemsToInheritFrom As List(Of LineItem))

        LoadByResponseString(generic, responseString, PrecedenceTypes.LoadResString, isNewItem, itemsToInheritFrom)

    End Sub

    ''' <summary>
    ''' Builds the item from a response string for a given generic. It checks that the string names
    ''' the same generic, records the generic, book code and pricing engine, creates the attributes,
    ''' overlays the string's values, reapplies the customer values, inherits values for new items,
    ''' and runs the special rules' version-code updates for existing ones.
    ''' </summary>
    Public Sub LoadByResponseString(generic As Interfaces.CatalogManager.IGeneric,
                                    responseString As String,
                                    precedence As PrecedenceTypes,
                                    isNewItem As Boolean,
                                    itemsToInheritFrom As List(Of LineItem))

        ' Checked before anything is changed, so a null generic leaves the item untouched.
        If generic Is Nothing Then
            Throw New GenericNotFoundException(GenericItemID)
        End If

        If String.IsNullOrEmpty(responseString) Then
            Throw New ApplicationException("A response string must be provided to create the item.")
        End If

        ' Step 1: Initialize (public)
        m_isNewItem = isNewItem

        ' Clear the bookcode data.
        m_bookCodeData.Clear()

        Me.InitializeStandardAttributeValues()

        ' m_generic is replaced before the response string is checked against it, so a later
        ' mismatch exception leaves the new generic in place.
        m_generic = generic
        m_customPricingLookedUp = False
        m_drawingRequiredLookedUp = False

        ' Try to find a matching product group.
        m_productGroup = m_catalog.FindProductGroup(m_generic.ProductGroupID, Nothing)

        If m_productGroup Is Nothing Then
            Throw New ApplicationException(String.Format("The product group '{0}' could not be found.  The item cannot be created without a valid product group.", m_generic.ProductGroupID))
        End If

        ' Convert the response string into a response string item collection.
        m_responseStringItems = ResponseStringFunctions.ParseResponseString(responseString)

        Dim resStrGenericItemId As String
        Dim attrGenericItemNo As ResponseStringItem = Nothing
        Dim fromResStr As Interfaces.CatalogManager.IGeneric

        resStrGenericItemId = String.Empty
        fromResStr = Nothing

        ' Verify that the generic in the response string matches the specified generic.

        If m_responseStringItems.TryGetValue("generic", attrGenericItemNo) Then

            resStrGenericItemId = attrGenericItemNo.Value

            ' When the generic's id contains "DEFAULT" (ignoring case), the catalog's default
            ' generic is tried first, and kept only when its id equals the one in the string.
            If Not String.IsNullOrEmpty(resStrGenericItemId) AndAlso InStr(1, GenericItemID, "DEFAULT", CompareMethod.Text) <> 0 Then

                fromResStr = m_catalog.DefaultGeneric
                If Not fromResStr Is Nothing AndAlso Not String.Equals(resStrGenericItemId, fromResStr.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
                    fromResStr = Nothing
                End If
            End If

            ' Otherwise the generic named in the string is looked up by id. An id that does not
            ' resolve skips the match check.
            If fromResStr Is Nothing Then
                fromResStr = m_catalog.FindGeneric(resStrGenericItemId)
            End If
        End If

        ' A string that names a different, resolvable generic is rejected, whatever the case of
        ' the ids.
        If Not fromResStr Is Nothing AndAlso Not String.Equals(fromResStr.GenericItemID, m_generic.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
            Throw New ApplicationException("The provided generic does not match the generic in the response string.")
        End If

        ' 20130219
        m_isDefaultGeneric = ProductGroups.IsDefaultGeneric(m_generic)

        ' Associate the generic to the item.
        Me.SetAttribute("generic", m_generic.GenericItemID, "LoadByResponseString", True)

        ' 20130311
        ' Associate the master generic to the item.
        If Not m_generic.MasterGeneric Is Nothing Then
            Me.SetAttribute("master-generic", m_generic.MasterGeneric.Name, String.Empty, True)
        End If

        ' As in LoadByGeneric, the old engine is disposed before a new one is created, and a
        ' default generic gets none.
        If Not m_isDefaultGeneric Then
            If Not m_pricingEngine Is Nothing Then
                m_pricingEngine.Dispose()
            End If
            ' Instantiate the pricing object.
            m_pricingEngine = m_catalog.GetPricingEngine(Me, m_settings.OperatingMode)
        End If

        ' Associate the bookcode information with the item.
        Dim bc As ResponseStringItem = Nothing

        ' The key looked up here is "bookcode", while LoadByItemNumber looks up "BookCode".
        If m_responseStringItems.TryGetValue("bookcode", bc) Then
            m_bookCodeId = bc.Value

            m_bookCodeData.LoadBookCode(m_bookCodeId, PriceVersion)
            Me.SetAttribute("BookCode", bc.Value, "LoadByResponseString", True)
        End If

        ' Step 3: Build Attributes (private)
        ' Creating attributes will do the best job setting the possible values and picking a value for each attribute.
        m_attributes.CreateAttributes()

        ' Step 4: Set Response String Attribute Data

        ' Set the attributes based on the response string.
        ' Note: All the bookcode attributes will be given Unchangable type as each of them
        ' is stored in "m_bookCodeData.ResponseStringItems" collection.

        PopulateAttributesFromResponseString(m_responseStringItems, precedence)

        ' 20130321
        ' Set the message attribute values.  These things happen first, and
        ' these should not be overwritten by workbook entries.
        Me.SetCustomerResponseStringAttributeValues()

        ' Step 6: Inherit Attributes (public)
        If isNewItem Then
            ' Inheritance is the last value source applied, so values from inherited items
            ' override the response string and the customer values.
            If Not itemsToInheritFrom Is Nothing Then
                ' 20110627
                ' check to make sure this item is not a mull, or if it is, that its mulltype = JSYSDRV but no JSYSDRV
                ' records exist for this genprod
                If m_parent Is Nothing OrElse
                    (m_parent.IsMull AndAlso (m_parent.MullSubLines.JSysDriverCollection Is Nothing OrElse m_parent.MullSubLines.JSysDriverCollection.Count = 0)) Then
                    ' 20130501
                    ' Moved here from before the attributes were populated.  The workbook
                    ' inheritance should be the last thing to happen, at least here.
                    InheritanceFunctions.InheritAttributes(itemsToInheritFrom, Me)
                End If
            End If
        End If

        ' Step 5: Set the standard attribute values.
        UpdateStandardAttributeValues()

        ' No Step 6 due to the fact that this is not a new item.
        If Not m_isNewItem Then
            ' no step 6 RUNS on a VERSION UPDATE!!!!
            m_catalog.SpecialRules.VersionCodeResstrUpdates(Me)
        End If

    End Sub

    ''' <summary>
    ''' The catalog's custom-pricing mask for this entity and generic is looked up once and cached.
    ''' The item needs custom pricing when the mask matches, or when any sub-line needs it. Both the
    ''' mask type and the mask must be non-empty for the test to run.
    ''' </summary>
    Public ReadOnly Property CustomPricingRequired() As Boolean Implements ILineItem.CustomPricingRequired
        Get
            Try
                Dim returnValue As Boolean = False

                ' Removed validations from Midevio and Old QuickQuote, as it should be common in the new Quick Quote.
                If Not m_customPricingLookedUp Then
                    m_catalog.GetCustomPriceRequiredData(EntityID, GenericItemID, m_customPricingMaskType, m_customPricingMask)
                    m_customPricingLookedUp = True
                End If

                If Not String.IsNullOrEmpty(m_customPricingMaskType) AndAlso Not String.IsNullOrEmpty(m_customPricingMask) Then
                    returnValue = MaskTestFunctions.MaskMatches(Me, m_customPricingMaskType, m_customPricingMask)
                End If

                ' Sub-lines are asked through their own property, so the rule applies recursively;
                ' the first one that needs custom pricing ends the search.
                If Not returnValue AndAlso Me.IsMull Then
                    For Each item As ILineItem In Me.MullSubLines
                        If item.CustomPricingRequired Then
                            returnValue = True
                            Exit For
                        End If
                    Next
                End If

                Return returnValue

            Catch ex As Exception
                m_logger.ErrorException("An unexpected error occurred while checking if custom pricing is required.", ex)
                Throw
            End Try
        End Get
    End Property

#End Region


#Region "Change Item Methods"

    ''' <summary>
    ''' The text is passed to FindGeneric as is. When no generic is found, the overload below throws
    ''' ArgumentNullException.
    ''' </summary>
    Public Sub ChangeGeneric(newGenericDescription As String) Implements ILineItem.ChangeGeneric
        Dim newGeneric As Interfaces.CatalogManager.IGeneric = m_catalog.FindGeneric(newGenericDescription)
        Me.ChangeGeneric(newGeneric)
    End Sub

    ''' <summary>
    ''' Switches the item to another generic in the same product group. It snapshots the attributes
    ''' and mass-change values, detaches the sub-lines, reloads from the new generic and sweeps,
    ''' copies compatible old values onto the new attributes, sweeps again, restores the quantity,
    ''' discount factor and mass-change values, zeroes the prices and reattaches the sub-lines.
    ''' </summary>
    Public Sub ChangeGeneric(newGeneric As Interfaces.CatalogManager.IGeneric) Implements ILineItem.ChangeGeneric

        Try
            ' Step 1: Make a copy of the current attributes.

            If newGeneric Is Nothing Then
                Throw New ArgumentNullException("newGeneric", "A new generic must be supplied when changing the generic.")
            End If

            ' The generic must be in the same product group and visible to this entity. Choosing
            ' the current generic returns before anything is changed.
            Dim sublines As List(Of LineItem) = Nothing
            Dim massChangeValueSources As Dictionary(Of String, String) = Nothing

            ' Validate the new generic
            If Not String.Equals(newGeneric.ProductGroupID, m_generic.ProductGroupID, StringComparison.OrdinalIgnoreCase) Then
                Throw New ApplicationException(String.Format("Attempt to change Product Type from '{0}' to '{1} ' is not allowed. The two generics are in different Product Groups.",
                                                             m_generic.ProductGroupID, newGeneric.ProductGroupID))
            End If

            ' Check to make sure that the generic belongs to this entity - 07152013
            If Not newGeneric.IsVisibleToEntity(EntityID) Then
                Throw New ApplicationException(String.Format("Changing the product type from '{0}' to '{1}' is not allowed. The new generic is not visible to the current supplier.",
                                                             m_generic.ProductGroupID, newGeneric.ProductGroupID))
            End If

            ' do nothing.
            If String.Equals(newGeneric.GenericItemID, m_generic.GenericItemID, StringComparison.OrdinalIgnoreCase) Then
                Return
            End If


            ' 20071031-Begin, to cache current attribs
            Dim attributes As New Dictionary(Of String, AttributeBase)

            ' Store the current attributes prior to the change generic verb for later comparison.
            For Each curAttr As AttributeBase In m_attributes
                ' Each attribute is deep-copied so that the snapshot survives m_attributes.Clear
                ' below.
                attributes.Add(curAttr.Name, curAttr.Copy(Me))
            Next

            ' Make a copy of the mass change values
            massChangeValueSources = New Dictionary(Of String, String)

            For Each attr As AttributeBase In m_attributes
                If Not String.IsNullOrEmpty(attr.MassChangePreviousValue) Then
                    ' Only non-empty previous mass-change values are saved, keyed by attribute
                    ' name.
                    massChangeValueSources.Add(attr.Name, attr.MassChangePreviousValue)
                End If
            Next

            ' Step 2: Backup the sub-lines if necessary.
            If Me.IsMull Then
                ' 20120726
                ' Handle Bookcode values now.
                ChangeBookcodeValuesOnSublines()

                ' Detach the sub-lines.
                sublines = m_sublines.DetachSubLines()
            End If

            ' The quantity and discount factor are saved because reloading does not keep them.
            Dim currentQuantity As Integer = Me.Quantity
            Dim currentDiscountFactor As Double = Me.DiscountFactor

            ' Step 3: Reset the item object.
            m_responseStringItems = Nothing
            ' The parsed response string is dropped too, so GetResponseStringValue returns empty
            ' until the item is loaded from a string again.
            m_attributes.Clear()

            ' Step 4: Load the new generic.
            Me.LoadByGeneric(newGeneric, Nothing)

            ' Run the check with the default data so that everything gets set. (Style Choice)
            Me.CheckAllAttributes()

            ' Step 5: Verify each of the original attributes against the new generic's attributes
            ' applying the original attributes' values to the new generic's attributes when appropriate.
            Dim originalAttr As AttributeBase = Nothing
            Dim checkAttr As Boolean

            ' A new attribute takes the old value only when it existed before with a current
            ' value, neither side is a hidden program reference, the types match, the catalog's
            ' user-set-only rule allows it, and the new attribute is public and enabled.
            For Each newAttr As AttributeBase In m_attributes
                ' Since there are no values for the new attribute yet, only mandatory
                ' attributes get checked for values, so the prior checks do not happen yet.
                newAttr.CheckAttribute()

                checkAttr = True
                originalAttr = Nothing

                ' Select Case True stops at the first rejecting case, so the later cases can
                ' safely read originalAttr and its CurrentValue.
                Select Case True
                    Case Not attributes.TryGetValue(newAttr.Name, originalAttr)
                        checkAttr = False
                    Case originalAttr.CurrentValue Is Nothing
                        checkAttr = False
                    Case originalAttr.AttributeTypeValue = AttributeTypeValues.HiddenProgramReference,
                         newAttr.AttributeTypeValue = AttributeTypeValues.HiddenProgramReference
                        checkAttr = False
                    Case Not newAttr.AttributeTypeValue = originalAttr.AttributeTypeValue
                        checkAttr = False
                    Case m_catalog.CatalogConfig.ChangeGenericOnlyPreservesUserSetValues AndAlso originalAttr.ValueSetBy <> MIDEVIOValueSetBy.UserSet
                        checkAttr = False
                    Case Not newAttr.IsPublic
                        checkAttr = False
                    Case Not newAttr.IsEnabled
                        checkAttr = False
                End Select

                If checkAttr Then
                    Select Case newAttr.AttributeTypeValue

                        ' 20111201
                        ' Handle Multi-picks accordingly.
                        Case AttributeTypeValues.SingleSelect, AttributeTypeValues.MultiPickCheckbox
                            ' Ensure the old value is in the new value's option collection and
                            ' is enabled.

                            Dim opt As MIDEVIOOption = Nothing

                            ' A single-select or multi-pick-checkbox value is carried over only
                            ' when the new attribute offers that option and the option is enabled;
                            ' otherwise the new default stands.
                            If newAttr.Options.TryGetValue(originalAttr.ResponseStringValue, opt) AndAlso
                                opt.IsEnabled Then

                                newAttr.SetValue(originalAttr.ResponseStringValue,
                                                 originalAttr.CurrentValue.OperatorType,
                                                 originalAttr.CurrentValue.ValueSetByType,
                                                 originalAttr.CurrentValue.PrecedenceType,
                                                 "ChangeGeneric")
                            End If

                        ' For multi-picks, an old value of "Yes" creates a LabelAdditionalItem
                        ' sub-attribute for every enabled option of the new attribute, using the
                        ' old operand, source and precedence.
                        Case AttributeTypeValues.MultiPick
                            Dim opt As MIDEVIOOption

                            For Each opt In newAttr.Options.EnabledOptions
                                If String.Equals(originalAttr.ResponseStringValue, "Yes", StringComparison.OrdinalIgnoreCase) Then
                                    ' Create new sub attribute. If parent attribute is visible it will set zero values after sweep.
                                    Me.SetAttribute(opt.MultiPickAttributeName, AttributeTypeValues.LabelAdditionalItem, originalAttr.ResponseStringValue, originalAttr.CurrentValue.OperatorType, originalAttr.CurrentValue.ValueSetByType, originalAttr.CurrentValue.PrecedenceType, "ChangeGeneric", False)
                                End If
                            Next

                        ' Other types take the old value with its original operand, source and
                        ' precedence, without any option check.
                        Case Else
                            newAttr.SetValue(originalAttr.ResponseStringValue,
                                             originalAttr.CurrentValue.OperatorType,
                                             originalAttr.CurrentValue.ValueSetByType,
                                             originalAttr.CurrentValue.PrecedenceType,
                                             "ChangeGeneric")
                    End Select

                End If
            Next

            ' 20071031-End to cache current attribs

            ' It is important that all the attributes be set (checked) before pricing is called.
            ' In the bookcode tableview page, the lvwDetail_SelectionChanged event calls
            ' the changegeneric routine prior to calling checkallattributes. This causes issues
            ' for some catalog models. It is therefore very important that
            ' in the ChangeGeneric routine CheckAllattributes is called. (1/5/2011)

            ' Re-run a full sweep.
            CheckAllAttributes()

            ' Restore the old quantity
            Me.Quantity = currentQuantity
            ' These are restored after the final sweep so that rules run during the change cannot
            ' overwrite them.
            Me.DiscountFactor = currentDiscountFactor

            ' Reset list prices
            m_listUnitPrice = 0
            ' The prices are zeroed because they belonged to the old generic; PriceIsValid is not
            ' changed here.
            m_netUnitPrice = 0
            m_listExtPrice = 0
            m_netExtPrice = 0

            ' 20111114
            ' Set the value sets back to the appropriate values.
            If massChangeValueSources.Count > 0 Then

                Dim attr As AttributeBase
                Dim t As String

                ' The saved previous mass-change values are put back only on attributes of the
                ' same name that still exist under the new generic.
                For Each attr In m_attributes
                    t = String.Empty

                    If massChangeValueSources.TryGetValue(attr.Name, t) AndAlso
                        Not String.IsNullOrEmpty(t) Then

                        attr.MassChangePreviousValue = t
                    End If
                Next

            End If

            ' Step 6: Process Sub-lines (if necessary).
            If IsMull Then
                ' The j-sysdrv drivers are refreshed for the new generic before the detached
                ' sub-lines are reattached.
                m_sublines.JSysDriverCollection.Refresh()
                m_sublines.ReattachSubLines(sublines)
                sublines = Nothing
            End If

        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred while changing the generic.  newGeneric={0}", If(newGeneric Is Nothing, String.Empty, newGeneric.GenericItemID)), ex)
            Throw
        End Try
    End Sub

#End Region

#Region "Attribute Methods"

    ''' <summary>
    ''' False when any visible, enabled attribute has not been set, on this line or, for a mull, on
    ''' any sub-line, which is checked recursively.
    ''' </summary>
    Public Function VisibleAttributesHaveValues() As Boolean Implements ILineItem.VisibleAttributesHaveValues
        Try
            Dim returnValue As Boolean = True

            For Each attr As AttributeBase In m_attributes
                If attr.IsVisible AndAlso attr.IsEnabled AndAlso Not attr.HasBeenSet Then
                    ' I found a visibile and enabled attribute without a value.
                    returnValue = False
                    Exit For
                End If
            Next

            If returnValue AndAlso Me.IsMull Then
                For Each item As LineItem In m_sublines
                    If Not item.VisibleAttributesHaveValues Then
                        returnValue = False
                        Exit For
                    End If
                Next
            End If

            Return returnValue
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while checking if the visible attributes have values.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Prefers the trimmed "item.lead-time" attribute and falls back to the lead time stored from
    ''' the catalog. The catalog converts that text to a number for the entity. With neither
    ''' available the result is 0.
    ''' </summary>
    Public Function GetLeadTime() As Integer Implements ILineItem.GetLeadTime
        Try
            Dim leadTime As Integer = 0
            Dim attr As AttributeBase = Nothing

            Dim midevioLeadTime As String = String.Empty

            If MIDEVIOAttributes.TryGetValue("item.lead-time", attr) Then
                midevioLeadTime = Trim(attr.Value)
            End If

            If String.IsNullOrEmpty(midevioLeadTime) AndAlso Not String.IsNullOrEmpty(m_leadTime) Then
                midevioLeadTime = m_leadTime
            End If

            ' Pass the leadTime value to the catalog.
            If Not String.IsNullOrEmpty(midevioLeadTime) Then
                leadTime = m_catalog.GetLeadTime(m_entityId, midevioLeadTime)
            End If

            Return leadTime
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while getting the lead time.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Prefers the status code stored from the catalog and falls back to the response-string value
    ''' of the "item.status-code" attribute. The result is empty when neither exists.
    ''' </summary>
    Public Function GetStatusCode() As String Implements ILineItem.GetStatusCode
        Try
            Dim retval As String = String.Empty

            ' Ensure that the status code value is up-to-date.
            ' This is first in case the status code is set in the response string.
            If Not String.IsNullOrEmpty(m_statusCode) Then
                retval = m_statusCode
            End If

            If String.IsNullOrEmpty(retval) Then
                Dim attr As AttributeBase = Nothing

                ' Get the status code variable value from the attributes.
                If m_attributes.TryGetValue("item.status-code", attr) Then
                    retval = attr.ResponseStringValue
                End If
            End If

            Return retval
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while getting the status code.", ex)
            Throw
        End Try
    End Function

#End Region

#Region "Interface Specific Methods"

    ''' <summary>
    ''' The collection must be a MIDEVIOAttributes instance, or the cast throws; the error is logged
    ''' and rethrown.
    ''' </summary>
    Private Sub ILineItem_CopyAttributes(attributes As IAttributeCollection) Implements ILineItem.CopyAttributes
        Try
            CopyAttributes(CType(attributes, MIDEVIOAttributes))

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while copying the attributes.", ex)
            Throw
        End Try
    End Sub

    Private ReadOnly Property EntityID1() As String Implements ILineItem.EntityID
        Get
            Return m_entityId
        End Get
    End Property

    Private ReadOnly Property MIDEVIOAttributes1() As IAttributeCollection Implements ILineItem.MIDEVIOAttributes
        Get
            Return m_attributes
        End Get
    End Property

    Private ReadOnly Property Generic1() As Interfaces.CatalogManager.IGeneric Implements ILineItem.Generic
        Get
            Return m_generic
        End Get
    End Property

    Private ReadOnly Property IsDrawingEnabled1() As Boolean Implements ILineItem.IsDrawingEnabled
        Get
            Return IsDrawingEnabled()
        End Get
    End Property

    Private ReadOnly Property IsDrawingOptional1() As Boolean Implements ILineItem.IsDrawingOptional
        Get
            Return IsDrawingOptional
        End Get
    End Property

    Private ReadOnly Property IsDrawingRequired1() As Boolean Implements ILineItem.IsDrawingRequired
        Get
            Return IsDrawingRequired
        End Get
    End Property

    Private ReadOnly Property IsMullSublineItem1() As Boolean Implements ILineItem.IsMullSublineItem
        Get
            Return m_isMullSublineItem
        End Get
    End Property


    Private ReadOnly Property ItemDescription11() As String Implements ILineItem.ItemDescription1
        Get
            Return m_itemDescription1
        End Get
    End Property

    Private ReadOnly Property ItemDescription21() As String Implements ILineItem.ItemDescription2
        Get
            Return m_itemDescription2
        End Get
    End Property

    Private ReadOnly Property ItemID() As String Implements ILineItem.ItemID
        Get
            Return m_itemNumber
        End Get
    End Property

    Private ReadOnly Property JSysDrvRuleCodes1() As String() Implements ILineItem.JSysDrvRuleCodes
        Get
            Return m_jSysDrvRuleCodes
        End Get
    End Property

    Public Property LineItemID() As String Implements ILineItem.LineItemID
        Get
            Return m_lineitemId
        End Get
        Set(ByVal Value As String)
            m_lineitemId = Value
        End Set
    End Property

    Private ReadOnly Property MullSubLines1() As IMullSubLineCollection Implements ILineItem.MullSubLines
        Get
            Return Me.MullSubLines
        End Get
    End Property

    Private ReadOnly Property ParentLineItem1() As ILineItem Implements ILineItem.ParentLineItem
        Get
            Return ParentLineItem
        End Get
    End Property

    Private ReadOnly Property ProductCatalog1() As Interfaces.CatalogManager.ICatalog Implements ILineItem.ProductCatalog
        Get
            Return m_catalog
        End Get
    End Property

    ''' <summary>
    ''' Reads the license through the global container on every access; nothing is cached on the
    ''' item.
    ''' </summary>
    Private ReadOnly Property License() As ILicense Implements ILineItem.License
        Get
            Return MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License
        End Get
    End Property


    ''' <summary>
    ''' Backing field for LicenseDiscounts. Copy and Clone give each new item its own Discount built
    ''' from it.
    ''' </summary>
    Private m_standardDiscounts As Interfaces.IDiscount

    Private Property LicenseDiscounts As Interfaces.IDiscount Implements ILineItem.LicenseDiscounts
        Get
            Return m_standardDiscounts
        End Get
        Set(value As Interfaces.IDiscount)
            m_standardDiscounts = value
        End Set
    End Property

    ReadOnly Property AttributeRequiredMessage() As String Implements ILineItem.AttributeRequiredMessage
        Get
            Return m_attributeRequiredMessage
        End Get
    End Property

    ''' <summary>
    ''' Lists the descriptions of the required single-select and multi-pick-checkbox attributes that
    ''' have no value, one per line, inside a fixed explanatory message. With "Color" and "Size"
    ''' missing, the list is "Color", a newline, then "Size". The result is empty when nothing is
    ''' missing.
    ''' </summary>
    Private Function CheckAttributesRequired() As String
        Dim attr As AttributeBase
        Dim returnValue As String

        returnValue = String.Empty

        For Each attr In m_attributes
            If attr.AttributeTypeValue = AttributeTypeValues.SingleSelect OrElse attr.AttributeTypeValue = AttributeTypeValues.MultiPickCheckbox Then
                If attr.IsRequired AndAlso Not attr.HasBeenSet Then
                    If String.IsNullOrEmpty(returnValue) Then
                        returnValue = attr.GetDescription()
                    Else
                        returnValue = String.Format("{0}{1}{2}", returnValue,
                                                vbNewLine, attr.GetDescription())
                    End If
                End If
            End If
        Next

        If Not String.IsNullOrEmpty(returnValue) Then
            ' In the format string, {1} is the list and {0} the newline, so the list follows the
            ' first sentence on its own line and a blank line comes before the closing sentence.
            returnValue = String.Format("This unit cannot be priced as configured because a selection for the following items must be made:{1}{0}{0} Please contact your Sales Representative for further assistance.",
                                        vbNewLine, returnValue)
        End If

        Return returnValue

    End Function

#Region ".Match.Sysemc"

    ''' <summary>
    ''' Built once from the generic's match attributes and reused until ChangeBookCodeID1 sets it
    ''' back to Nothing. A generic must be loaded before the first call.
    ''' </summary>
    Friend Function GetMatchAttributeList() As List(Of String)

        If m_matchAttributeList Is Nothing Then
            m_matchAttributeList = New List(Of String)
            m_matchAttributeList.AddRange(m_generic.MatchAttributes) ' 1/30/2015
        End If

        Return m_matchAttributeList

    End Function

    ''' <summary>
    ''' Same caching as the match list, but a missing generic yields an empty list, which then stays
    ''' cached.
    ''' </summary>
    Friend Function GetSizeAttributeList() As List(Of String)

        If m_sizeAttributeList Is Nothing Then
            m_sizeAttributeList = New List(Of String)
            If m_generic IsNot Nothing Then
                m_sizeAttributeList.AddRange(m_generic.SizeAttributes) ' 1/30/2015
            End If
        End If

        Return m_sizeAttributeList

    End Function

#End Region

    ''' <summary>
    ''' True only for a mull whose sub-line collection has j-sysdrv drivers and whose generic has
    ''' driver records. Reading it creates the sub-line collection for a mull that has none yet.
    ''' </summary>
    Public ReadOnly Property IsJSysDrvMull() As Boolean Implements ILineItem.IsJSysDrvMull
        Get
            If Not IsMull OrElse Me.MullSubLines.JSysDriverCollection Is Nothing OrElse
            Not Me.MullSubLines.JSysDriverCollection.GenericHasJSysDriverRecords Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property IsQuote As Boolean
        Get
            Return m_isQuote
        End Get
    End Property


    ' 20171130 - Added Property "IsLoading"
    Public Property IsLoading As Boolean Implements ILineItem.IsLoading
        Get
            Return m_isLoading
        End Get
        Set(value As Boolean)
            ' The loading flag is pushed down to existing sub-lines, but it does not create the
            ' sub-line collection. IsNewItem below does the same.
            m_isLoading = value

            ' Set the value on all of the mull sub-lines if this item is a mull.
            If Not m_sublines Is Nothing Then
                For Each subLine As LineItem In m_sublines
                    subLine.IsLoading = value
                Next
            End If
        End Set
    End Property


    ' 20171130 - Added Property "IsNewItem"
    Public Property IsNewItem As Boolean Implements ILineItem.IsNewItem
        Get
            Return m_isNewItem
        End Get
        Set(value As Boolean)
            m_isNewItem = value

            ' Set the value on all of the mull sub-lines if this item is a mull.
            If Not m_sublines Is Nothing Then
                For Each subLine As LineItem In m_sublines
                    subLine.IsNewItem = value
                Next
            End If
        End Set
    End Property


#Region "Set Attribute Overloads for ILineItem"
    ' 4/20/2018 - Set Attribute Overloads

#Region "Overloads with the [value] and [sourceDescription] params"

    ''' <summary>
    ''' The SetAttribute overloads convert numbers with ConversionFunctions.StandardCultureInfo and
    ''' fill in defaults before reaching the core overload. The defaults are the
    ''' HiddenProgramReference type (used only when the attribute must be created), the Equals
    ''' operand, the LoadResString source, PrecedenceTypes.None, no single-value restriction, and
    ''' storing the possible value.
    ''' </summary>
    Friend Function SetAttribute(name As String, value As Double, sourceDescription As String) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), sourceDescription)
    End Function

    Friend Function SetAttribute(name As String, value As Integer, sourceDescription As String) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), sourceDescription)
    End Function

    ''' <summary>
    ''' Unlike the four-argument string overload, this one leaves allowSingleValueOnly False.
    ''' </summary>
    Friend Function SetAttribute(name As String, value As String, sourceDescription As String) As AttributeBase
        Return SetAttribute(name, AttributeTypeValues.HiddenProgramReference, value, OperatorTypes.Equals, MIDEVIOValueSetBy.LoadResString, PrecedenceTypes.None, sourceDescription, False)
    End Function


    ''' <summary>
    ''' Overloads with allowSingleValueOnly but no storePossibleValue default the latter to True.
    ''' </summary>
    Friend Function SetAttribute(name As String, value As Double, sourceDescription As String, allowSingleValueOnly As Boolean) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), sourceDescription, allowSingleValueOnly, True)
    End Function

    ' 11/24/2015

    Friend Function SetAttribute(name As String, value As Double, sourceDescription As String, allowSingleValueOnly As Boolean,
                                 storePossibleValue As Boolean) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), sourceDescription, allowSingleValueOnly, storePossibleValue)
    End Function

    Friend Function SetAttribute(name As String, value As Integer, sourceDescription As String, allowSingleValueOnly As Boolean) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), sourceDescription, allowSingleValueOnly, True)
    End Function

    Friend Function SetAttribute(name As String, value As Integer, sourceDescription As String, allowSingleValueOnly As Boolean,
                                 storePossibleValue As Boolean) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), sourceDescription, allowSingleValueOnly, storePossibleValue)
    End Function

    Friend Function SetAttribute(name As String, value As String, sourceDescription As String, allowSingleValueOnly As Boolean) As AttributeBase
        Return SetAttribute(name, value, sourceDescription, allowSingleValueOnly, True)
    End Function

    Friend Function SetAttribute(name As String, value As String, sourceDescription As String, allowSingleValueOnly As Boolean,
                                 storePossibleValue As Boolean) As AttributeBase
        Return SetAttribute(name, AttributeTypeValues.HiddenProgramReference, value, OperatorTypes.Equals, MIDEVIOValueSetBy.LoadResString, PrecedenceTypes.None, sourceDescription, allowSingleValueOnly, storePossibleValue)
    End Function


#End Region

#Region "Overloads without the [value] and [sourceDescription] params"
    Friend Function SetAttribute(name As String, value As Double, operatorType As OperatorTypes, sourceDescription As String) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, sourceDescription)
    End Function

    Friend Function SetAttribute(name As String, value As Integer, operatorType As OperatorTypes, sourceDescription As String) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, sourceDescription)
    End Function

    ''' <summary>
    ''' The operand is caller-chosen; everything else takes the defaults listed above.
    ''' </summary>
    Friend Function SetAttribute(name As String, value As String, operatorType As OperatorTypes, sourceDescription As String) As AttributeBase
        Return SetAttribute(name, AttributeTypeValues.HiddenProgramReference, value, operatorType, MIDEVIOValueSetBy.LoadResString, PrecedenceTypes.None, sourceDescription, False)
    End Function

    Friend Function SetAttribute(name As String, value As Double, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType)
    End Function

    Friend Function SetAttribute(name As String, value As Integer, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType)
    End Function

    ''' <summary>
    ''' The caller picks the source and precedence; the source description is left empty.
    ''' </summary>
    Friend Function SetAttribute(name As String, value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes) As AttributeBase
        Return SetAttribute(name, AttributeTypeValues.HiddenProgramReference, value, operatorType, valueSetByType, precedenceType, String.Empty, False)
    End Function

#End Region

#Region "Overloads with the [sourceDescription] param"
    Friend Function SetAttribute(name As String, value As Double, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes, sourceDescription As String) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription)
    End Function

    Friend Function SetAttribute(name As String, value As Integer, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes, sourceDescription As String) As AttributeBase
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription)
    End Function

    Friend Function SetAttribute(name As String, value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes, sourceDescription As String) As AttributeBase
        Return SetAttribute(name, AttributeTypeValues.HiddenProgramReference, value, operatorType, valueSetByType, precedenceType, sourceDescription, False)
    End Function


#End Region

#Region "Overloads with the [attrType] param"
    Friend Function SetAttribute(name As String, attrType As AttributeTypeValues, value As Double, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes) As AttributeBase
        Return SetAttribute(name, attrType, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType)
    End Function

    Friend Function SetAttribute(name As String, attrType As AttributeTypeValues, value As Integer, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes) As AttributeBase
        Return SetAttribute(name, attrType, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType)
    End Function

    Friend Function SetAttribute(name As String, attrType As AttributeTypeValues, value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes) As AttributeBase
        Return SetAttribute(name, attrType, value, operatorType, valueSetByType, precedenceType, String.Empty, False)
    End Function

    ' 11/24/2015 - Defaulting storePossibleValue to True
    Friend Function SetAttribute(name As String, attrType As AttributeTypeValues, value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes, sourceDescription As String, allowSingleValueOnly As Boolean) As AttributeBase
        Return SetAttribute(name, attrType, value, operatorType, valueSetByType, precedenceType, sourceDescription, allowSingleValueOnly, True)
    End Function

    ''' <summary>
    ''' The attribute is looked up by name and, when absent, created as a non-standard attribute of
    ''' the given type. The value is then set through the attribute's own SetValue, and the
    ''' attribute is returned.
    ''' </summary>
    Friend Function SetAttribute(name As String, attrType As AttributeTypeValues, value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                 precedenceType As PrecedenceTypes, sourceDescription As String, allowSingleValueOnly As Boolean,
                                 storePossibleValue As Boolean) As AttributeBase

        Dim attr As AttributeBase = Nothing
        Dim storeNewAttr As Boolean

        Try
            storeNewAttr = False

            ' A new attribute always takes the caller's single-value setting.
            If Not m_attributes.TryGetValue(name, attr) Then
                attr = m_attributes.CreateNonStandardAttribute(name, attrType, allowSingleValueOnly)

                storeNewAttr = True
            ElseIf Not attr.AllowSingleValueOnly Then
                storeNewAttr = True
            End If

            If storeNewAttr Then
                attr.SetAllowSingleValueOnly(allowSingleValueOnly)
            End If

            ' The sixth argument, passed as False, is fixed for every SetAttribute call; only
            ' storePossibleValue comes from the caller.
            attr.SetValue(value, operatorType, valueSetByType,
                          precedenceType, sourceDescription, False, storePossibleValue)

            Return attr

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred while setting an attribute value.", ex)
            Throw
        End Try

    End Function
#End Region

#Region "ILineItem method defs"

#Region "Overloads with the [value] and [sourceDescription] params"

    ''' <summary>
    ''' The interface overloads forward to the Friend overloads with the same arguments and return
    ''' the attribute as IAttribute.
    ''' </summary>
    Private Function SetAttribute1(name As String, value As Double, sourceDescription As String) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, sourceDescription)
    End Function

    Private Function SetAttribute2(name As String, value As Integer, sourceDescription As String) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, sourceDescription)
    End Function

    Private Function SetAttribute3(name As String, value As String, sourceDescription As String) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, sourceDescription)
    End Function

    ''' <summary>
    ''' These forward storePossibleValue as True explicitly, matching the Friend overloads' default.
    ''' </summary>
    Private Function SetAttribute4(name As String, value As Double, sourceDescription As String, allowSingleValueOnly As Boolean) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, sourceDescription, allowSingleValueOnly, True)
    End Function

    ' 11/24/2015

    Private Function SetAttribute5(name As String, value As Double, sourceDescription As String, allowSingleValueOnly As Boolean,
                                   storePossibleValue As Boolean) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, sourceDescription, allowSingleValueOnly, storePossibleValue)
    End Function


    Private Function SetAttribute6(name As String, value As Integer, sourceDescription As String, allowSingleValueOnly As Boolean) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, sourceDescription, allowSingleValueOnly, True)
    End Function

    ' 11/24/2015

    Private Function SetAttribute7(name As String, value As Integer, sourceDescription As String, allowSingleValueOnly As Boolean,
                                   storePossibleValue As Boolean) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, sourceDescription, allowSingleValueOnly, storePossibleValue)
    End Function

    Private Function SetAttribute8(name As String, value As String, sourceDescription As String,
                                   allowSingleValueOnly As Boolean) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, sourceDescription, allowSingleValueOnly, True)
    End Function

    ' 11/24/2015

    Private Function SetAttribute9(name As String, value As String, sourceDescription As String, allowSingleValueOnly As Boolean,
                                   storePossibleValue As Boolean) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, sourceDescription, allowSingleValueOnly, storePossibleValue)
    End Function

#End Region

#Region "Overloads without the [value] and [sourceDescription] params"
    Private Function SetAttribute10(name As String, value As Double, operatorType As OperatorTypes, sourceDescription As String) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, operatorType, sourceDescription)
    End Function

    Private Function SetAttribute11(name As String, value As Integer, operatorType As OperatorTypes, sourceDescription As String) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, operatorType, sourceDescription)
    End Function

    Private Function SetAttribute12(name As String, value As String, operatorType As OperatorTypes, sourceDescription As String) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, operatorType, sourceDescription)
    End Function

    Private Function SetAttribute13(name As String, value As Double, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                    precedenceType As PrecedenceTypes) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, operatorType, valueSetByType, precedenceType)
    End Function

    Private Function SetAttribute14(name As String, value As Integer, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, operatorType, valueSetByType, precedenceType)
    End Function

    Private Function SetAttribute15(name As String, value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, operatorType, valueSetByType, precedenceType)
    End Function

    ''' <summary>
    ''' These format the number themselves with the standard culture before forwarding to the string
    ''' overload.
    ''' </summary>
    Private Function SetAttribute16(name As String, value As Double, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                    precedenceType As PrecedenceTypes, sourceDescription As String) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription)
    End Function

    Private Function SetAttribute17(name As String, value As Integer, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes, sourceDescription As String) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value.ToString(QuickQuote.ConversionFunctions.StandardCultureInfo), operatorType, valueSetByType, precedenceType, sourceDescription)
    End Function

    Private Function SetAttribute18(name As String, value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes,
                                    sourceDescription As String) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, value, operatorType, valueSetByType, precedenceType, sourceDescription)
    End Function

#End Region

#Region "Overloads with the [attrType] param"
    Private Function SetAttribute19(name As String, attrType As AttributeTypeValues, value As Double, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy,
                                    precedenceType As PrecedenceTypes) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, attrType, value, operatorType, valueSetByType, precedenceType)
    End Function

    Private Function SetAttribute20(name As String, attrType As AttributeTypeValues, value As Integer, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, attrType, value, operatorType, valueSetByType, precedenceType)
    End Function

    Private Function SetAttribute21(name As String, attrType As AttributeTypeValues, value As String, operatorType As OperatorTypes, valueSetByType As MIDEVIOValueSetBy, precedenceType As PrecedenceTypes) As Interfaces.Attributer.IAttribute Implements ILineItem.SetAttribute
        Return SetAttribute(name, attrType, value, operatorType, valueSetByType, precedenceType)
    End Function

#End Region

#End Region

#End Region

#End Region

#Region "Snap Object Methods"


    ''' <summary>
    ''' The three lists are the same objects for the item's whole life; RunPricing clears them in
    ''' place rather than replacing them.
    ''' </summary>
    Public ReadOnly Property PriceDriverList As IPriceDriverInfoList Implements ILineItem.PriceDriverList
        Get
            Return m_priceInfoList
        End Get
    End Property

    Public ReadOnly Property PromoCodeList As IPriceDriverInfoList Implements ILineItem.PromoCodeList
        Get
            Return m_promoCodeList
        End Get
    End Property

    Public ReadOnly Property LsqLineList As ILsqLineInfoList Implements ILineItem.LsqLineList
        Get
            Return m_lsqLineList
        End Get
    End Property

    ''' <summary>
    ''' Stores the position in two single-value attributes named after the stud, with "X" and "Y"
    ''' appended; "P1" gives "P1X" and "P1Y". The numbers are written in the standard culture.
    ''' </summary>
    Public Sub SetStudPocketInfo(studName As String, studPosX As Double, studPosY As Double) Implements ILineItem.SetStudPocketInfo
        Try
            Me.SetAttribute(studName & "X", studPosX, "SetStudPocketInfo", True)
            Me.SetAttribute(studName & "Y", studPosY, "SetStudPocketInfo", True)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred while setting the stud pocket info.  studName={0}, studPosX={1}, studPosY={2}", studName, studPosX, studPosY), ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Resets both attributes and clears their possible values. A missing attribute is skipped, so
    ''' clearing an unknown stud does nothing.
    ''' </summary>
    Public Sub ClearStudPocketInfo(studName As String) Implements ILineItem.ClearStudPocketInfo
        Try
            Dim attr As AttributeBase = Nothing

            If m_attributes.TryGetValue(studName & "X", attr) Then
                attr.Reset()
                attr.ClearPossibleValues()
            End If

            If m_attributes.TryGetValue(studName & "Y", attr) Then
                attr.Reset()
                attr.ClearPossibleValues()
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Format("An unexpected error occurred while clearing the stud pocket info.  studName={0}", studName), ex)
            Throw
        End Try
    End Sub


#End Region

#Region "Copy, Clone Methods"

    ' This method creates a deep copy of the objects in this item.
    Public Function Copy(newLineItemID As String) As LineItem
        ' Copies the item under a new line-item id without keeping the parent link or the
        ' positions.
        Return Copy(newLineItemID, False)
    End Function

    ' 11/09/2015
    ' This method creates a deep copy of the objects in this item.
    Public Function Copy(newLineItemId As String,
                         preserveLineitemInfo As Boolean) As LineItem
        ' Copies field by field into an item made by the parameterless constructor. Shared
        ' reference fields such as the catalog, entity, generic, price version and customer-group
        ' dictionary point to the same objects. The attributes, book-code data, response-string
        ' items, component list, dirty list, discounts and pricing engine get new objects, and
        ' sub-lines are copied recursively.
        Dim newLineItem As New LineItem
        Dim newManuDiscounts As Core.Discount
        Dim newCustDiscounts As Core.Discount
        Dim attr As AttributeBase

        newLineItem.m_settings = m_settings
        newLineItem.m_attributeRequiredMessage = m_attributeRequiredMessage

        ' The dirty list is a new list of the same attribute objects, which still belong to the
        ' source item; the attribute copies are made later.
        newLineItem.m_attributesDirtySinceLastSweep = New List(Of AttributeBase)(m_attributesDirtySinceLastSweep)

        If Not m_bookCodeData Is Nothing Then
            newLineItem.m_bookCodeData = m_bookCodeData.Copy(newLineItem)
        End If

        newLineItem.m_bookCodeId = m_bookCodeId
        newLineItem.m_bookCodeIdUsedInPricing = m_bookCodeIdUsedInPricing
        ' Fields marked EXT are references shared with the source, not copies.
        newLineItem.m_catalog = m_catalog       'EXT
        newLineItem.m_cFormulaStr = m_cFormulaStr
        newLineItem.m_chargeCustNo = m_chargeCustNo
        newLineItem.m_cInfoStr = m_cInfoStr
        newLineItem.m_components = New LineItemComponentCollection
        newLineItem.m_customerDiscounts = m_customerDiscounts
        newLineItem.m_customerGroupAttributes = m_customerGroupAttributes
        newLineItem.m_customerId = m_customerId
        newLineItem.m_customPricingLookedUp = m_customPricingLookedUp
        newLineItem.m_customPricingMask = m_customPricingMask
        newLineItem.m_customPricingMaskType = m_customPricingMaskType
        newLineItem.m_dimensional = m_dimensional
        newLineItem.m_discountFactor = m_discountFactor
        newLineItem.m_dotpEngine = m_catalog.DotPEngine     'EXT
        newLineItem.m_drawingName = m_drawingName
        newLineItem.m_drawingNameAttributesFound = m_drawingNameAttributesFound
        newLineItem.m_drawingOptional = m_drawingOptional
        newLineItem.m_drawingOptionalLookedUp = m_drawingOptionalLookedUp
        newLineItem.m_drawingRequired = m_drawingRequired
        newLineItem.m_drawingRequiredLookedUp = m_drawingRequiredLookedUp
        newLineItem.m_drawingRequiredMask = m_drawingRequiredMask
        newLineItem.m_drawingRequiredMaskType = m_drawingRequiredMaskType
        newLineItem.m_energyStarZipCode = m_energyStarZipCode
        newLineItem.m_entity = m_entity         'EXT
        newLineItem.m_entityId = m_entityId
        newLineItem.m_midevioDescription = m_midevioDescription
        newLineItem.m_midevioGenericItemId = m_midevioGenericItemId
        newLineItem.m_midevioGraphic = m_midevioGraphic
        newLineItem.m_midevioResStr = m_midevioResStr
        newLineItem.m_generic = m_generic       'EXT
        ' The copy never starts in loading mode, whatever the source's state, so book-code pruning
        ' applies in its next sweep.
        newLineItem.m_isLoading = False
        newLineItem.m_isMull = m_isMull
        newLineItem.m_isMullSublineItem = m_isMullSublineItem
        newLineItem.m_isNewItem = m_isNewItem
        newLineItem.m_isQuote = m_isQuote
        newLineItem.m_itemAttributeString = m_itemAttributeString
        newLineItem.m_itemDescription1 = m_itemDescription1
        newLineItem.m_itemDescription2 = m_itemDescription2
        newLineItem.m_itemNumber = m_itemNumber
        newLineItem.m_jSysDrvRuleCodes = m_jSysDrvRuleCodes
        newLineItem.m_leadTime = m_leadTime
        ' 12/03/2015
        newLineItem.m_lineitemId = newLineItemId
        newLineItem.m_listExtPrice = m_listExtPrice
        newLineItem.m_listUnitPrice = m_listUnitPrice
        newLineItem.m_longDescriptionAddendum = m_longDescriptionAddendum

        ' The manufacturer discounts are copied into a new Discount, while the customer discounts
        ' above stay a shared reference.
        newManuDiscounts = New Core.Discount
        newManuDiscounts.CopyObject(m_manufacturerDiscounts)
        newLineItem.m_manufacturerDiscounts = newManuDiscounts

        newLineItem.m_markupAmount = m_markupAmount
        ' The match and size lists are rebuilt from the generic here, which requires the source to
        ' have a generic.
        newLineItem.m_matchAttributeList = New List(Of String)(m_generic.MatchAttributes) ' 1/30/2015

        ' 08/13/2010
        newLineItem.m_massChangeResult = String.Empty

        newLineItem.m_mullPosition = m_mullPosition
        newLineItem.m_netExtPrice = m_netExtPrice
        newLineItem.m_netUnitPrice = m_netUnitPrice
        newLineItem.m_orderType = m_orderType

        ' 11/24/2015
        If preserveLineitemInfo = False Then
            ' Without preserveLineitemInfo the copy is detached: no parent, and positions reset to
            ' -1.
            newLineItem.m_parent = Nothing
            newLineItem.m_positionX = -1.0F
            newLineItem.m_positionY = -1.0F
        Else
            newLineItem.m_parent = m_parent
            newLineItem.m_positionX = m_positionX
            newLineItem.m_positionY = m_positionY
        End If

        newLineItem.m_priceIsValid = m_priceIsValid
        newLineItem.m_priceLevel = m_priceLevel
        newLineItem.m_priceReport = m_priceReport
        newLineItem.m_priceVersion = m_priceVersion ' Expandable object!
        newLineItem.m_pricingData = m_pricingData
        ' Each copy gets its own pricing engine bound to the new item, so pricing one copy does
        ' not touch the source.
        newLineItem.m_pricingEngine = m_catalog.GetPricingEngine(newLineItem, m_settings.OperatingMode)    'Note: Pricing is from the original.  (2/11/08)
        newLineItem.m_pricingErrors = m_pricingErrors
        newLineItem.m_productGroup = m_productGroup
        newLineItem.m_quantity = m_quantity
        If Not m_responseStringItems Is Nothing Then
            newLineItem.m_responseStringItems = m_responseStringItems.Copy
        End If
        newLineItem.m_runSecondAttributeSweep = m_runSecondAttributeSweep
        newLineItem.m_sizeAttributeList = New List(Of String)(m_generic.SizeAttributes) ' 1/30/2015

        ' The license (standard) discounts are copied into a new Discount, even though the
        ' variable is named for customer discounts.
        newCustDiscounts = New Core.Discount
        newCustDiscounts.CopyObject(m_standardDiscounts)
        newLineItem.m_standardDiscounts = newCustDiscounts

        newLineItem.m_statusCode = m_statusCode
        newLineItem.m_stockNumber = m_stockNumber

        newLineItem.m_unitOfMeasure = m_unitOfMeasure
        newLineItem.m_usePricDiscOnly = m_usePricDiscOnly
        newLineItem.m_warningCaption = m_warningCaption
        newLineItem.m_warningMessage = m_warningMessage

        ' Step 2: Copy Attributes

        ' 2014-12-02
        ' Must use Init instead of Reset in the constructor to handle
        ' the LineItemId.
        newLineItem.m_attributes = New MIDEVIOAttributes(newLineItem, m_catalog)

        ' Each attribute is copied with the new item as its owner and added under the same name.
        For Each attr In m_attributes
            newLineItem.m_attributes.Add(attr.Name, attr.Copy(newLineItem))
        Next

        ' Step 3: If this is a Mull then copy all the sub_lines.
        If IsMull Then
            newLineItem.m_sublines = New MullSubLines(m_catalog, newLineItem)

            For Each oldLine As LineItem In m_sublines
                ' 11/09/2015
                Dim newLine As LineItem = oldLine.Copy(oldLine.LineItemID, preserveLineitemInfo)
                ' Sub-lines keep their own line-item ids and are added with their mull position,
                ' coordinates and j-sysdrv rule codes.
                newLineItem.m_sublines.Add(newLine, oldLine.MullPosition, oldLine.PositionX, oldLine.PositionY, oldLine.JSysDrvRuleCodes)
            Next

        End If

        ' Step 3: Return the item.
        Return newLineItem

    End Function

    Private Function Copy1(newLineItemID As String) As ILineItem Implements ILineItem.Copy
        Return Copy(newLineItemID)
    End Function

    ' 11/09/2015
    Private Function Copy2(newLineItemID As String, preserveLineItemInfo As Boolean) As ILineItem Implements ILineItem.Copy
        Return Copy(newLineItemID, preserveLineItemInfo)
    End Function

    ' This method creates a deep copy of the non-database objects in this item (no sublines, no discounts, etc).
    Public Function Clone(newParent As LineItem) As LineItem
        ' Like Copy but keeps the line-item id and positions, sets the parent to the given item,
        ' and clones the sub-lines with the new item as their parent. The pricing engine,
        ' attributes, book-code data and discounts are still new objects.
        Dim newLineItem As LineItem
        Dim newManuDiscounts As Core.Discount
        Dim newCustDiscounts As Core.Discount
        Dim attr As AttributeBase
        Dim item As LineItem

        Try
            newLineItem = New LineItem()

            newLineItem.m_settings = m_settings
            newLineItem.m_attributeRequiredMessage = m_attributeRequiredMessage

            newLineItem.m_attributesDirtySinceLastSweep = New List(Of AttributeBase)(m_attributesDirtySinceLastSweep)

            If Not m_bookCodeData Is Nothing Then
                newLineItem.m_bookCodeData = m_bookCodeData.Copy(newLineItem)
            End If

            newLineItem.m_bookCodeId = m_bookCodeId
            newLineItem.m_bookCodeIdUsedInPricing = m_bookCodeIdUsedInPricing
            newLineItem.m_catalog = m_catalog       'EXT
            newLineItem.m_cFormulaStr = m_cFormulaStr
            newLineItem.m_chargeCustNo = m_chargeCustNo
            newLineItem.m_cInfoStr = m_cInfoStr
            newLineItem.m_components = New LineItemComponentCollection
            newLineItem.m_customerDiscounts = m_customerDiscounts
            newLineItem.m_customerGroupAttributes = m_customerGroupAttributes
            newLineItem.m_customerId = m_customerId
            newLineItem.m_customPricingLookedUp = m_customPricingLookedUp
            newLineItem.m_customPricingMask = m_customPricingMask
            newLineItem.m_customPricingMaskType = m_customPricingMaskType
            newLineItem.m_dimensional = m_dimensional
            newLineItem.m_discountFactor = m_discountFactor
            newLineItem.m_dotpEngine = m_catalog.DotPEngine     'EXT
            newLineItem.m_drawingName = m_drawingName
            newLineItem.m_drawingNameAttributesFound = m_drawingNameAttributesFound
            newLineItem.m_drawingOptional = m_drawingOptional
            newLineItem.m_drawingOptionalLookedUp = m_drawingOptionalLookedUp
            newLineItem.m_drawingRequired = m_drawingRequired
            newLineItem.m_drawingRequiredLookedUp = m_drawingRequiredLookedUp
            newLineItem.m_drawingRequiredMask = m_drawingRequiredMask
            newLineItem.m_drawingRequiredMaskType = m_drawingRequiredMaskType
            newLineItem.m_energyStarZipCode = m_energyStarZipCode
            newLineItem.m_entity = m_entity         'EXT
            newLineItem.m_entityId = m_entityId
            newLineItem.m_midevioDescription = m_midevioDescription
            newLineItem.m_midevioGenericItemId = m_midevioGenericItemId
            newLineItem.m_midevioGraphic = m_midevioGraphic
            newLineItem.m_midevioResStr = m_midevioResStr
            newLineItem.m_generic = m_generic       'EXT
            newLineItem.m_isLoading = False
            newLineItem.m_isMull = m_isMull
            newLineItem.m_isMullSublineItem = m_isMullSublineItem
            newLineItem.m_isNewItem = m_isNewItem
            newLineItem.m_isQuote = m_isQuote
            newLineItem.m_itemAttributeString = m_itemAttributeString
            newLineItem.m_itemDescription1 = m_itemDescription1
            newLineItem.m_itemDescription2 = m_itemDescription2
            newLineItem.m_itemNumber = m_itemNumber
            newLineItem.m_jSysDrvRuleCodes = m_jSysDrvRuleCodes
            newLineItem.m_leadTime = m_leadTime
            newLineItem.m_lineitemId = m_lineitemId
            newLineItem.m_listExtPrice = m_listExtPrice
            newLineItem.m_listUnitPrice = m_listUnitPrice
            newLineItem.m_longDescriptionAddendum = m_longDescriptionAddendum

            newManuDiscounts = New Core.Discount
            newManuDiscounts.CopyObject(m_manufacturerDiscounts)
            newLineItem.m_manufacturerDiscounts = newManuDiscounts

            newLineItem.m_markupAmount = m_markupAmount
            newLineItem.m_matchAttributeList = New List(Of String)(m_generic.MatchAttributes) ' 1/30/2015
            newLineItem.m_massChangeResult = String.Empty
            newLineItem.m_mullPosition = m_mullPosition
            newLineItem.m_netExtPrice = m_netExtPrice
            newLineItem.m_netUnitPrice = m_netUnitPrice
            newLineItem.m_orderType = m_orderType
            ' The parent comes from the argument; ILineItem.Clone passes Nothing, giving a
            ' detached top-level clone.
            newLineItem.m_parent = newParent
            newLineItem.m_positionX = m_positionX
            newLineItem.m_positionY = m_positionY
            newLineItem.m_priceIsValid = m_priceIsValid
            newLineItem.m_priceLevel = m_priceLevel
            newLineItem.m_priceReport = m_priceReport
            newLineItem.m_priceVersion = m_priceVersion ' Expandable object!
            newLineItem.m_pricingData = m_pricingData
            ' As in Copy, the clone gets its own pricing engine bound to itself.
            newLineItem.m_pricingEngine = m_catalog.GetPricingEngine(newLineItem, m_settings.OperatingMode)
            newLineItem.m_pricingErrors = m_pricingErrors
            newLineItem.m_productGroup = m_productGroup
            newLineItem.m_quantity = m_quantity

            If Not m_responseStringItems Is Nothing Then
                newLineItem.m_responseStringItems = m_responseStringItems.Copy
            End If

            newLineItem.m_runSecondAttributeSweep = m_runSecondAttributeSweep
            newLineItem.m_sizeAttributeList = New List(Of String)(m_generic.SizeAttributes) ' 1/30/2015

            newCustDiscounts = New Core.Discount
            newCustDiscounts.CopyObject(m_standardDiscounts)
            newLineItem.m_standardDiscounts = newCustDiscounts

            newLineItem.m_statusCode = m_statusCode
            newLineItem.m_stockNumber = m_stockNumber

            newLineItem.m_unitOfMeasure = m_unitOfMeasure
            newLineItem.m_usePricDiscOnly = m_usePricDiscOnly
            newLineItem.m_warningCaption = m_warningCaption
            newLineItem.m_warningMessage = m_warningMessage

            ' Step 2: Copy Attributes
            newLineItem.m_attributes = New MIDEVIOAttributes(newLineItem, m_catalog)

            For Each attr In m_attributes
                newLineItem.m_attributes.Add(attr.Name, attr.Copy(newLineItem))
            Next

            ' Step 3: If this is a Mull then copy all the sub_lines.
            If IsMull AndAlso m_sublines IsNot Nothing Then
                ' Sub-lines are cloned only when the source actually has a sub-line collection, so
                ' a mull without one clones without creating it.
                newLineItem.m_sublines = New MullSubLines(m_catalog, newLineItem)

                ' 7/8/2015
                ' Changed from Copy to Copy/Clone.
                For Each item In m_sublines
                    newLineItem.m_sublines.Add(item.Clone(newLineItem))
                Next
            End If
        Catch ex As Exception
            Throw
        End Try

        ' Step 3: Return the item.
        Return newLineItem
    End Function

    ''' <summary>
    ''' Clones without a parent.
    ''' </summary>
    Private Function Clone1() As ILineItem Implements ILineItem.Clone
        Return Clone(Nothing)
    End Function

#End Region

#Region "Mass Change Methods"

    ''' <summary>
    ''' Uses the LoadResString precedence.
    ''' </summary>
    Public Sub PopulateAttributesFromResponseString(responseString As String) Implements ILineItem.PopulateAttributesFromResponseString
        PopulateAttributesFromResponseString(responseString, PrecedenceTypes.LoadResString)
    End Sub

    ''' <summary>
    ''' Parses the text into response-string items and applies them. An empty or null string does
    ''' nothing.
    ''' </summary>
    Public Sub PopulateAttributesFromResponseString(responseString As String, precedence As PrecedenceTypes) Implements ILineItem.PopulateAttributesFromResponseString
        If String.IsNullOrEmpty(responseString) Then Return

        ' Convert the response string to a collection.
        Dim responseStringItems As ResponseStringItemCollection =
            ResponseStringFunctions.ParseResponseString(responseString)

        ' Populate the attribute from the collection.
        PopulateAttributesFromResponseString(responseStringItems, precedence)

    End Sub

    ''' <summary>
    ''' Two passes. First, single-value names the line does not have yet are created from the
    ''' string, except MIDEVIOSysDrvMullPosition on sub-lines of a mull without j-sysdrv records.
    ''' Then each non-hidden attribute with a non-empty entry takes that value. Single-value
    ''' attributes go through the plain SetAttribute; the others keep the entry's operand and
    ''' ValueSetBy.
    ''' </summary>
    Private Sub PopulateAttributesFromResponseString(responseStringItems As ResponseStringItemCollection,
                                                       precedence As PrecedenceTypes)
        ' 20141113
        Dim existingAttr As ResponseStringItem
        ' Precedence for the current entry; it starts from the caller's value and may be replaced
        ' per entry.
        Dim attrPrecedence As PrecedenceTypes


        ' 2014-11-12
        ' Many defaults pushed into an item are meaningless to the system as singular attributes.
        ' When we set the nil in this way, we need to make sure they get removed if they
        ' correspond to a bookcode value or workbook value.
        ' Performance Enhancement.
        ' Adding the "nil" attributes so that the attributes removed when the attributes' values are updated
        ' will be removed if necessary.
        For Each rsi As ResponseStringItem In responseStringItems.Values
            ' 20141113
            ' For legacy mull sub-lines.
            If IsMullSublineItem AndAlso Not m_parent.IsJSysDrvMull AndAlso String.Equals(rsi.Name, "MIDEVIOSysDrvMullPosition", StringComparison.OrdinalIgnoreCase) Then

            ElseIf Not m_attributes.Contains(rsi.Name) AndAlso
                AttributeFunctions.IsSingleValueAttribute(rsi.Name) Then

                ' Single-value names missing from the line are created from the string with the
                ' single-value flag, so the second pass can find them.
                Me.SetAttribute(rsi.Name, rsi.Value, "PopulateAttributesFromResponseString", True)

            End If
        Next

        ' Hidden program references are never overwritten from a response string, and entries that
        ' are absent, Nothing or empty leave the attribute as it is.
        For Each itemAttribute As AttributeBase In m_attributes
            Try
                ' Skip hidden program references.
                If itemAttribute.AttributeTypeValue = AttributeTypeValues.HiddenProgramReference Then Continue For

                ' See if the attribute exists in the response string collection.
                existingAttr = Nothing

                If responseStringItems.TryGetValue(itemAttribute.Name, existingAttr) Then
                    ' Determine if the attribute has a value or an answer of nil.
                    If existingAttr Is Nothing Then
                        ' The attribute is considered to be nil in the response string.
                        ' Do not set the attribute to nil if it has already been set at a higher level.
                        Continue For
                    ElseIf String.IsNullOrEmpty(existingAttr.Value) Then
                        ' Skip this entry.
                        Continue For
                    End If
                Else
                    Continue For
                End If

                attrPrecedence = precedence

                ' When the caller passes 999 as the precedence, each entry's own ValueSetBy is
                ' converted into a precedence through ConversionFunctions.GetPrecedenceType.
                If attrPrecedence = 999 Then
                    ' Set the precedence value to the value in the attribute.
                    attrPrecedence = ConversionFunctions.GetPrecedenceType(existingAttr.ValueSetBy)
                End If

                ' Single-value names go through the plain string overload, which uses the default
                ' operand, source and precedence rather than the entry's.
                If AttributeFunctions.IsSingleValueAttribute(existingAttr.Name) Then
                    Me.SetAttribute(existingAttr.Name, existingAttr.Value, "PopulateAttributesFromResponseString", True)
                    Continue For
                End If

                ' Other attributes keep the entry's operand and ValueSetBy, so an Or entry stays a
                ' possible-value list.
                Me.SetAttribute(existingAttr.Name, existingAttr.Value, existingAttr.Operand, existingAttr.ValueSetBy, attrPrecedence, "PopulateAttributesFromResponseString")

            Catch ex As Exception
                Throw
            End Try
        Next
    End Sub

    ' 4/7/2010
    Public Function GetHeight(units As IMullValidationRules.MeasurementUnits) As Double Implements ILineItem.GetHeight
        ' Height in millimetres or, for any other unit, inches, each cached separately. A cached 0
        ' counts as missing and is recomputed. On an error both height caches are cleared, the
        ' error is logged and 0 is returned rather than rethrown.
        Try
            Select Case units

                Case IMullValidationRules.MeasurementUnits.Millimeters
                    If Not m_heightMM.HasValue OrElse m_heightMM.Value = 0.0R Then
                        m_heightMM = m_catalog.SpecialRules.GetUnitHeight(Me, IMullValidationRules.MeasurementUnits.Millimeters, False)
                    End If
                    Return m_heightMM.Value
                Case Else
                    If Not m_heightInches.HasValue OrElse m_heightInches.Value = 0.0R Then
                        m_heightInches = m_catalog.SpecialRules.GetUnitHeight(Me, IMullValidationRules.MeasurementUnits.Inches, False)
                    End If
                    Return m_heightInches.Value

            End Select

        Catch ex As Exception
            m_logger.ErrorException(String.Format("Units=" & units.ToString), ex)
            m_heightInches = Nothing
            m_heightMM = Nothing
            Return 0.0R
        End Try
    End Function

    ''' <summary>
    ''' Same caching and error handling as GetHeight, with the width computed by the special rules.
    ''' </summary>
    Public Function GetWidth(units As IMullValidationRules.MeasurementUnits) As Double Implements ILineItem.GetWidth
        Try

            Select Case units

                Case IMullValidationRules.MeasurementUnits.Millimeters
                    If Not m_widthMM.HasValue OrElse m_widthMM.Value = 0.0R Then
                        m_widthMM = m_catalog.SpecialRules.GetUnitWidth(Me, IMullValidationRules.MeasurementUnits.Millimeters)
                    End If
                    Return m_widthMM.Value
                Case Else
                    If Not m_widthInches.HasValue OrElse m_widthInches.Value = 0.0R Then
                        m_widthInches = m_catalog.SpecialRules.GetUnitWidth(Me, IMullValidationRules.MeasurementUnits.Inches)
                    End If
                    Return m_widthInches.Value
            End Select

        Catch ex As Exception
            m_logger.ErrorException(String.Format("Units=" & units.ToString), ex)
            m_widthInches = Nothing
            m_widthMM = Nothing
            Return 0.0R
        End Try
    End Function


    ''' <summary>
    ''' Nothing means "not computed". ResetMeasurements sets all four back to Nothing after an
    ''' attribute change or a sweep.
    ''' </summary>
    Private m_heightInches As Double? = Nothing
    Private m_heightMM As Double? = Nothing
    Private m_widthInches As Double? = Nothing
    Private m_widthMM As Double? = Nothing
    Private Sub ResetMeasurements()
        m_heightInches = Nothing
        m_heightMM = Nothing
        m_widthInches = Nothing
        m_widthMM = Nothing
    End Sub

#End Region


#Region "dotp Messages ..."

    ' 11/30/2012
    Property UserId As String Implements ILineItem.UserId
        Get
            Return m_userId
        End Get
        Set(value As String)
            m_userId = value
        End Set
    End Property

    ' 8/21/2013
    ReadOnly Property DotpGeneratedMessages As List(Of String) Implements ILineItem.DotpGeneratedMessages
        Get
            ' The list is cleared together with DotpMessages at the start of each attribute sweep.
            Return m_dotpGeneratedMessages
        End Get
    End Property

    ' 10/23/2013
    ReadOnly Property DotpMessages As IDotpMessageList Implements ILineItem.DotpMessages
        Get
            Return m_dotpMessages
        End Get
    End Property

    ' 20131224
    ReadOnly Property EndDotpErrorMessages As IDotpMessageList Implements ILineItem.EndDotpErrorMessages
        Get
            Return m_endDotpErrorMessages
        End Get
    End Property

    ' 20170102
    ReadOnly Property Settings As IAttributerSettings Implements ILineItem.Settings
        Get
            Return m_settings
        End Get
    End Property

#End Region


#Region "Sys Rules"

    ''' <summary>
    ''' Removes the j-sysdrv default values kept from the previous run, then either applies this
    ''' sub-line's rule codes through its parent or, without codes, applies the parent's default
    ''' response string for this line. A line with neither rule codes nor a parent only has the old
    ''' values removed.
    ''' </summary>
    Private Sub RunSysRules()
        Dim defaultResStr As String
        Dim attr As AttributeBase

        ' Manage j-sysdrv-on records: Default Configuration of MULL item

        ' Reset the possible values of the attributes
        ' since possible values will be set below.

        For Each attr In m_attributes
            ' Only values that IsSysDrvOrEqual selects are removed, so values from other sources
            ' stay.
            attr.PossibleValues.RemoveAll(AddressOf IsSysDrvOrEqual)
        Next

        ' MULL j_sysdrv_on logic
        If Not m_jSysDrvRuleCodes Is Nothing AndAlso m_jSysDrvRuleCodes.Length > 0 Then
            ' The rule codes are applied with both the parent and this line, so rules can read the
            ' mull as well as the sub-line.
            RuleFunctions.SetAttrFromRules(m_parent, Me, m_jSysDrvRuleCodes, RuleFunctions.RuleSourceTypes.j_sysdrv_rule_code)
        Else
            If Not m_parent Is Nothing Then

                ' Here a parent exists, and its sub-line collection and driver collection are read
                ' without Nothing tests.
                defaultResStr = m_parent.MullSubLines.JSysDriverCollection.GetDefaultResponseString(Me)

                ' This defaultResStr supposed to set once per generic basis. Do not alter this behavior.
                If Not String.IsNullOrEmpty(defaultResStr) Then
                    ' The default values go in as DefaultGeneric with BookCodeOnly precedence,
                    ' which is the combination the next run removes again.
                    m_attributes.SetAttributesFromResponseStringFragment(defaultResStr, MIDEVIOValueSetBy.DefaultGeneric, PrecedenceTypes.BookCodeOnly, "j-sysdrv, default response string")
                End If
            End If
        End If
    End Sub

#End Region


#Region "Order Date"

    ' 20140522 - Will allow the consumer to set the date and time for order-created.
    ' The end formulas will determine the day of the week based on this date/time
    ' stamp during QuickQuote.
    Property OrderDate As DateTime Implements ILineItem.OrderDate
        Get
            Return m_orderDate
        End Get
        Set(value As DateTime)
            ' The setter stores the value as given; only the constructor applies the
            ' mode-dependent default.
            m_orderDate = value
        End Set
    End Property

#End Region

#Region "Run End Formula Ifs ..."

    ''' <summary>
    ''' Both values are empty until RunEndPrograms runs an end formula.
    ''' </summary>
    Public ReadOnly Property EndFormulaFullDescription As String Implements ILineItem.EndFormulaFullDescription
        Get
            Return m_endFormulaFullDescription
        End Get
    End Property

    Public ReadOnly Property EndFormulaTagDescription As String Implements ILineItem.EndFormulaTagDescription
        Get
            Return m_endFormulaTagDescription
        End Get
    End Property


    ''' <summary>
    ''' Returns False with a message naming the generic and the first attribute that
    ''' IsMissingReqAttr reports, including the location for sub-lines, or when a mull has no
    ''' sub-lines. Otherwise it returns True with an empty message.
    ''' </summary>
    Public Function IsDone(ByRef errorMessage As String) As Boolean Implements ILineItem.IsDone
        Dim missingReqAttrs As IEnumerable(Of AttributeBase)

        ' The query is deferred: Count and First below each enumerate the attributes and run the
        ' predicate again.
        missingReqAttrs = m_attributes.Values.Where(AddressOf IsMissingReqAttr)    ' 2009-06-04 08:53


        ' Only the first missing attribute is reported, even when several are missing.
        If missingReqAttrs.Count > 0 Then
            Dim reqAttr As AttributeBase
            ' There is still one or more required attributes
            ' that need to be answered.

            reqAttr = missingReqAttrs.First

            If IsMullSublineItem Then
                errorMessage = String.Format("Generic '{0}' Attribute '{1}-{2}' for location '{3}' has no value.",
                                             m_generic.GenericItemID, reqAttr.AttributeID, reqAttr.Name, Me.MullPosition)
            Else
                errorMessage = String.Format("Generic '{0}' Attribute '{1}-{2}' has no value.",
                                             m_generic.GenericItemID, reqAttr.AttributeID, reqAttr.Name)
            End If

            ' at least one attribute has no value, quit the Check Procedure
            Return False
        Else
            ' All required attributes have values
            If Me.IsMull AndAlso Me.MullSubLines.Count = 0 Then

                ' The sub-line check runs only after every attribute on this line has a value;
                ' reading MullSubLines here creates the collection for a mull that lacks one.
                errorMessage = "Item configuration incomplete. No sub lines available."

                Return False ' Quit the Check Procedure since there is no sub_lines
            Else

                errorMessage = String.Empty
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the live dictionary, so callers change the item's properties directly.
    ''' </summary>
    Public ReadOnly Property Properties As IDictionary(Of String, String) Implements ILineItem.Properties
        Get
            Return m_properties
        End Get
    End Property

#End Region

#Region "Predicates"

    ' 20100507
    ' Removing possible values during a partial attribute sweep requires
    ' these predicates to be delegates.

    Private Shared Function IsSysDrvOrEqual(item As AttributeValue) As Boolean
        ' True only for a value with the Or operand and BookCodeOnly precedence that was not set
        ' by ChangeBookCodeOrResstr. That is what RunSysRules writes for j-sysdrv defaults, so a
        ' change-book-code or response-string value survives the reset.
        If item.OperatorType <> OperatorTypes.Or OrElse item.PrecedenceType <> PrecedenceTypes.BookCodeOnly OrElse
            item.ValueSetByType = MIDEVIOValueSetBy.ChangeBookCodeOrResstr Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' An attribute counts as missing when its AttributeID is not 999, it is not one of the listed
    ''' non-input types, it is not skipped and its response-string value is empty. The test reads
    ''' neither IsRequired nor visibility.
    ''' </summary>
    Private Shared Function IsMissingReqAttr(attr As AttributeBase) As Boolean
        ' Check each visible and required attribute for a value
        If attr.AttributeID = 999 OrElse attr.AttributeTypeValue = AttributeTypeValues.Label OrElse
            attr.AttributeTypeValue = AttributeTypeValues.ValidationFormula OrElse
            attr.AttributeTypeValue = AttributeTypeValues.DrawingCheckBoxForManu OrElse
            attr.AttributeTypeValue = AttributeTypeValues.HiddenProgramReference OrElse
            attr.AttributeTypeValue = AttributeTypeValues.Button OrElse attr.AttributeTypeValue = AttributeTypeValues.MultiPickCheckbox OrElse
            attr.IsSkipped OrElse Not String.IsNullOrEmpty(attr.ResponseStringValue) Then
            Return False
        End If

        Return True
    End Function

#End Region

End Class
