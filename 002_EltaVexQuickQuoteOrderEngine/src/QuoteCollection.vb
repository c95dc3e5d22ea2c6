' Keeps the loaded quotes in memory, keyed by quote number, and mirrors each change to the quotes
' database through g_rDBDriver. LoadQuotes first saves any dirty quotes, then rebuilds the
' collection from the database. Add builds a Quote, inserts it and its dependent records, and only
' then adds it to memory. ConvertToOrder copies a quote into a new order through Add, then copies
' its details, settings and charges. New numbers are a prefix plus a five-digit counter held in
' the database, and CreateNewQuoteNumber, IncrementQuoteID and GetLastQuoteID share the prefix
' through m_prefix. Option Compare Text makes the = and <> string comparisons and the default
' InStr in this file case-insensitive.
Option Compare Text

Imports System.Collections.Generic
Imports System.Data
Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports System.Linq
Imports NLog

''' <summary>
''' The lookup key is whatever GetKeyForItem returns for a quote. The IQuoteCollection members are
''' implemented privately, so callers that hold the interface reach them only through it.
''' </summary>
Friend Class QuoteCollection
    Inherits KeyedCollection(Of String, Quote)
    Implements IQuoteCollection

#Region "Classes, Enums, Structures"
#End Region

#Region "Constants"
#End Region

#Region "Class Variables"
    ''' <summary>
    ''' These three services are taken from the container once, when the collection is constructed,
    ''' and are reused for its whole life.
    ''' </summary>
    Private m_catalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    Private m_orderEngine As IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private m_settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    ''' <summary>
    ''' Holds the prefix of the last number built: quotePrefix plus the upper-cased SiteID.
    ''' IncrementQuoteID and GetLastQuoteID fall back to "J" plus the SiteID only while it is still
    ''' empty, so a later call reuses whatever prefix CreateNewQuoteNumber last set.
    ''' </summary>
    Private m_prefix As String
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Used only to log the attempt count before each database retry.
    ''' </summary>
    Private m_logger As Logger = LogManager.GetCurrentClassLogger
#End Region

#Region "Properties"
    Private ReadOnly Property IQuoteCollection_Count() As Integer Implements IQuoteCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    ''' <summary>
    ''' Cache for ItemTemplates. It is filled on the first read that finds a template row. If no row
    ''' is found it stays Nothing, and the database is queried again on the next read.
    ''' </summary>
    Private mrItemTemplates As Quote = Nothing

    Private ReadOnly Property IQuoteCollection_ItemTemplates() As IQuote Implements IQuoteCollection.ItemTemplates
        Get
            ' When ErrMustStop returns True, Resume re-runs the statement that raised the error;
            ' otherwise the error goes to ErrorIn along with the quotes connection.
            On Error GoTo ErrorHandler
            If mrItemTemplates Is Nothing Then
                Using rs As IDataReader = g_rDBDriver.GetQuoteTemplate
                    If rs IsNot Nothing Then
                        ' Only the first row of the template reader is used; any further rows are
                        ' ignored.
                        If rs.Read Then
                            Dim rQuote As New Quote
                            LoadQuoteFromDB(rQuote, rs)
                            mrItemTemplates = rQuote
                        End If
                        ' The reader is closed here, and the Using block also disposes it when the
                        ' block ends.
                        rs.Close()
                    End If
                End Using
            End If
            Return mrItemTemplates
            Exit Property
ErrorHandler:
            If ErrMustStop() Then Resume
            ErrorIn("Quotes.IQuoteCollection_ItemTemplates", , , m_orderEngine.QuotesDbConnection.Connection)
        End Get
    End Property

    Private ReadOnly Property IQuoteCollection_Item(ByVal index As Integer) As IQuote Implements IQuoteCollection.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    ''' <summary>
    ''' The key lookup goes through KeyedCollection, which throws KeyNotFoundException when no quote
    ''' has that number.
    ''' </summary>
    Private ReadOnly Property IQuoteCollection_Item(ByVal key As String) As IQuote Implements IQuoteCollection.Item
        Get
            Return Item(key)
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Creates and persists a quote. It picks a number, fills a new Quote from the arguments,
    ''' inserts the quote row, saves the dependent records that apply, and adds the quote to this
    ''' collection last. The quote therefore appears in memory only when every database step has
    ''' succeeded. ConvertToOrder calls this overload with positional arguments, so the order of the
    ''' parameters is part of that contract.
    ''' </summary>
    Public Overloads Function Add(Optional ByVal CatalogID As String = Nothing, Optional ByVal Entity As String = Nothing, Optional ByVal PriceVersion As String = Nothing, Optional ByVal QuoteNumber As String = Nothing, _
      Optional ByVal QuoteDate As Date = #12/30/1899#, Optional ByVal Comments As String = Nothing, Optional ByVal ConstructionType As ConstructionTypes = ConstructionTypes.NotSet, Optional ByVal BuildingType As BuildingTypes = Nothing, _
      Optional ByVal CustomerPO As String = Nothing, Optional ByVal Discounts As IDiscountRepository = Nothing, Optional ByVal InUseBy As String = Nothing, Optional ByVal ItemID As Integer = 0, Optional ByVal JobName As String = Nothing, _
      Optional ByVal ModifiedDate As Date = #12/30/1899#, Optional ByVal NetTotal As Double = 0.0, Optional ByVal Project As String = Nothing, Optional ByVal ProjectId As String = Nothing, Optional ByVal NumberofFloors As String = Nothing, Optional ByVal Reference As String = Nothing, Optional ByVal Salesman As String = Nothing, Optional ByVal ShipAddress As String = Nothing, Optional ByVal ShipCity As String = Nothing, Optional ByVal ShipContact As String = Nothing, Optional ByVal ShipCountry As String = Nothing, Optional ByVal ShipFax As String = Nothing, _
      Optional ByVal ShipName As String = Nothing, Optional ByVal ShipPhone As String = Nothing, Optional ByVal ShipState As String = Nothing, Optional ByVal ShipZip As String = Nothing, _
      Optional ByVal SoldAddress As String = Nothing, Optional ByVal SoldCity As String = Nothing, Optional ByVal SoldContact As String = Nothing, Optional ByVal SoldCountry As String = Nothing, Optional ByVal SoldFax As String = Nothing, Optional ByVal SoldFooter As String = Nothing, Optional ByVal SoldName As String = Nothing, Optional ByVal SoldPhone As String = Nothing, Optional ByVal SoldState As String = Nothing, Optional ByVal SoldZip As String = Nothing, Optional ByVal Status As String = Nothing, _
      Optional ByVal SoldEndCustNo As String = Nothing, Optional ByVal Phase As String = Nothing, Optional ByVal Model As String = Nothing, Optional ByVal Elevation As String = Nothing, Optional ByVal LotNo As String = Nothing, Optional ByVal ContractNo As String = Nothing, Optional ByVal IsServiceCase As Boolean = False, Optional ByVal ShippingMethod As EServiceOrderShippingMethod = EServiceOrderShippingMethod.Ground, _
      Optional ByVal AvailabilityDate As Date = #12/30/1899#, Optional ByVal IsReplacementOrder As Boolean = False, _
      Optional ByVal ShipCellPhone As String = Nothing, Optional ByVal SoldCellPhone As String = Nothing, Optional ByVal StoreNumber As String = Nothing, Optional ByVal StoreDeposit As Double = 0.0, Optional ByVal TitanOrderNumber As String = Nothing, Optional ByVal THDOrderNumber As String = Nothing, Optional ByVal UseEndCustDiscount As Boolean = False, Optional ByVal RepriceQuote As Boolean = False, Optional ByVal QuoteProject As IQuoteProject = Nothing,
      Optional SDACode As String = Nothing) As IQuote Implements IQuoteCollection.Add
        On Error GoTo ErrorHandler
        Dim strQuoteNumber As String
        ' A blank QuoteNumber makes the method reserve the next counter value with the "J" prefix.
        ' For example, site "ab" and counter value 43 give "JAB00043".
        If Not String.IsNullOrEmpty(QuoteNumber) Then
            strQuoteNumber = QuoteNumber
        Else
            strQuoteNumber = IQuoteCollection_CreateNewQuoteNumber(True, "J")
        End If
        ' Retries start at zero and go on while the count is at most 7. So a failing statement is
        ' retried up to eight times (counts 0 to 7) before the error is reported.
        Const RETRY_MAX As Short = 7
        Dim retryCount As Integer
        Dim rQuote = New Quote
        rQuote.QuoteNumber = strQuoteNumber
        rQuote.Comments = Comments
        ' The building type goes onto the quote's own QuoteProject, which is swapped below if a
        ' valid QuoteProject argument is given.
        rQuote.QuoteProject.BuildingType = BuildingType
        rQuote.ConstructionType = ConstructionType
        rQuote.Project = Project

        If Not String.IsNullOrEmpty(CustomerPO) Then
            ' The PO is cut to its first 20 characters; a shorter value is kept whole.
            rQuote.CustomerPO = Left(CustomerPO, 20)
        End If
        rQuote.NetTotal = NetTotal
        rQuote.Reference = Reference
        rQuote.JobName = JobName
        If Not String.IsNullOrEmpty(Salesman) Then
            rQuote.SalesmanName = Salesman
        End If
        ' Trim of Nothing yields an empty string, so a null, empty or all-blank status becomes
        ' "A".
        If String.IsNullOrEmpty(Trim(Status)) Then
            rQuote.Status = "A"
        Else
            rQuote.Status = Status
        End If
        With rQuote.ShipTo
            .Address = ShipAddress
            .City = ShipCity
            .Contact = ShipContact
            .Country = ShipCountry
            .Name = ShipName
            .Phone = ShipPhone
            .State = ShipState
            .Zip = ShipZip
            .CellPhone = ShipCellPhone
        End With
        With rQuote.SoldTo
            .Address = SoldAddress
            .City = SoldCity
            .Contact = SoldContact
            .Country = SoldCountry
            .Fax = SoldFax
            .Name = SoldName
            .Phone = SoldPhone
            .State = SoldState
            .Zip = SoldZip
            .EndCustomerID = SoldEndCustNo
            .CellPhone = SoldCellPhone
            .Footer = SoldFooter
        End With

        rQuote.Phase = Phase
        rQuote.Model = Model
        rQuote.Elevation = Elevation
        rQuote.LotNo = LotNo
        rQuote.ContractNo = ContractNo
        rQuote.ShippingMethod = ShippingMethod
        rQuote.AvailabilityDate = AvailabilityDate
        rQuote.StoreNumber = StoreNumber
        rQuote.StoreDeposit = StoreDeposit
        rQuote.SDACode = SDACode
        rQuote.TitanOrderNumber = TitanOrderNumber
        rQuote.THDOrderNumber = THDOrderNumber
        rQuote.UseEndCustDiscount = UseEndCustDiscount
        rQuote.RepriceQuote = RepriceQuote
        ' With no discount repository given, the quote initializes its discounts from the catalogs
        ' instead. ConvertToOrder relies on this when it passes Nothing.
        If Discounts IsNot Nothing Then
            rQuote.QuoteDiscountRepository = Discounts.CopyRepository
        Else
            rQuote.InitializeDiscountsFromCatalogs()
        End If
        ' A service case is set up through MakeServiceCase; every other quote gets the order code
        ' "NORM".
        If IsServiceCase Then
            rQuote.MakeServiceCase()
        Else
            rQuote.OrderCode = "NORM"
        End If

        ' The quote row is inserted before its settings, service case, payments, project, charges
        ' and notes are saved; all of those saves come after this insert.
        g_rDBDriver.InsertQuote(rQuote)
        rQuote.QuoteSettings.Save()
        ' The replacement-order conversion happens only after the insert, and its additional
        ' charges and notes are saved further down.
        If IsReplacementOrder Then
            rQuote.MakeReplacementOrder()
        End If
        If IsServiceCase Then
            rQuote.ServiceCase.Save()
        End If
        ' Payments are saved only for quotes that are orders or replacement orders.
        If rQuote.IsOrder OrElse rQuote.IsReplacementOrder Then
            rQuote.Payments.Save()
        End If
        ' A supplied project is stamped with the new quote number and a ProjectUniqueId of 0. It
        ' is saved and attached only if it passes IsValid; otherwise the quote keeps its own
        ' project.
        If QuoteProject IsNot Nothing Then
            QuoteProject.QuoteNumber = rQuote.QuoteNumber
            QuoteProject.ProjectUniqueId = 0
            If QuoteProject.IsValid Then
                QuoteProject.Save()
                rQuote.QuoteProject = QuoteProject
            End If
        End If

        If IsReplacementOrder Then
            rQuote.AdditionalCharges.Save()
            rQuote.QuoteNotes.Save()
        End If

        ' KeyedCollection throws ArgumentException if a quote with the same number is already
        ' held. That exception comes after the database insert and is routed to the handler below.
        MyBase.Add(rQuote)
        Return rQuote
        ' Exit Function keeps the success path from falling into the error handler.
        Exit Function
ErrorHandler:
        ' The current error is preserved before the retry test and restored before it is reported,
        ' so the retry and remapping steps run between the two calls.
        ErrPreserve()
        ' A retryable database error waits for a delay chosen from the attempt count, then Resume
        ' re-runs only the statement that failed, not the whole method.
        If CanRetryDatabaseError(Err.Number) AndAlso retryCount <= RETRY_MAX Then
            m_logger.Error("Retry Count: {0}", retryCount)
            retryCount += 1
            WaitForRetry(retryCount)
            Resume
        End If
        Select Case Err.Number
            ' For this error number, a description containing "create duplicate values" (matched
            ' case-insensitively) is swapped for a custom error number and a localized
            ' duplicate-quote message.
            Case -2147217887
                If InStr(1, Err.Description, "create duplicate values", vbTextCompare) > 0 Then
                    Err.Number = -2147219494
                    Err.Description = My.Resources.I18nQuotes.YouAttemptedToAddADuplicateQuoteToTheDatabase & vbCrLf & vbCrLf & My.Resources.I18nQuotes.ThisIsNotPermitted
                End If
        End Select
        If ErrMustStop() Then Resume
        ErrRestore()
        ' Reports the error with every argument, plus the chosen quote number and the retry count,
        ' so the failed call can be traced.
        ErrorIn("Quotes.IQuoteCollection_Add(CatalogID,Entity,QuoteNumber,QuoteDate,Comments,ConstructionType,CustomerPO,Discounts,InUseBy,ItemID,ModifiedDate,NetTotal,Project,Reference,Salesman,ShipAddress,ShipCity,ShipContact,ShipCountry,ShipFax,ShipName,ShipPhone,ShipState,ShipZip,SoldAddress,SoldCity,SoldContact,SoldCountry,SoldFax,SoldName,SoldPhone,SoldState,SoldZip,Status,SoldEndCustNo,Phase,Model,Elevation,LotNo,ContractNo,IsServiceCase,ShippingMethod,AvailabilityDate,IsReplacementOrder,ShipCellPhone,SoldCellPhone,StoreNumber,StoreDeposit)",
             {CatalogID, Entity, QuoteNumber, QuoteDate, Comments, ConstructionType, CustomerPO, Discounts, InUseBy, ItemID, ModifiedDate, NetTotal, Project, Reference, Salesman, ShipAddress, _
              ShipCity, ShipContact, ShipCountry, ShipFax, ShipName, ShipPhone, ShipState, ShipZip, SoldAddress, SoldCity, SoldContact, SoldCountry, SoldFax, SoldName, SoldPhone, SoldState, SoldZip, Status, SoldEndCustNo, Phase, Model, Elevation, _
              LotNo, ContractNo, IsServiceCase, ShippingMethod, AvailabilityDate, IsReplacementOrder, ShipCellPhone, SoldCellPhone, StoreNumber, StoreDeposit, SDACode}, , m_orderEngine.QuotesDbConnection.Connection, "newQuoteNumber,retryCount", _
              {strQuoteNumber, retryCount})
    End Function

    ''' <summary>
    ''' Returns True when the catalog needs standard rather than manufacturer discounts. That is the
    ''' case when the catalog database predates the license's last change and the license holds
    ''' discounts for the catalog's company, or when the customer has pricing discounts in the
    ''' catalog. A null catalog gives False.
    ''' </summary>
    Private Function HasStandardDiscounts(catalog As ICatalog, customerNumber As String) As Boolean
        Dim lbStandardDisc As Boolean = False
        If catalog IsNot Nothing Then
            If Not lbStandardDisc Then
                Dim lrLicense As ILicense = MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License
                lbStandardDisc = (catalog.DBVersionDate < lrLicense.DateLastModified AndAlso lrLicense.GetDiscounts(catalog.CatalogConfig.CompanyEPCID).ContainsDiscounts)
                lrLicense = Nothing
            End If
            ' The customer check runs only when the license check found nothing and a customer
            ' number is present.
            If Not lbStandardDisc AndAlso Not String.IsNullOrEmpty(customerNumber) Then
                lbStandardDisc = catalog.CustomerHasPricDisc(customerNumber)
            End If
        End If
        Return lbStandardDisc
    End Function

    ''' <summary>
    ''' Turns a quote into a new order through Add, then copies the quote's taxes, details, quote
    ''' settings and additional charges onto it. Each new detail is recorded in the caller's
    ''' detailMap against its source detail. An operation log entry is written whether the
    ''' conversion succeeds or fails. The source quote is left in memory and marked dirty for a
    ''' later Flush.
    ''' </summary>
    Private Function IQuoteCollection_ConvertToOrder(iquote As IQuote, username As String, convertToReplacementOrder As Boolean, detailMap As Dictionary(Of IDetail, IDetail)) As IQuote Implements IQuoteCollection.ConvertToOrder
        On Error GoTo ErrorHandler
        Dim lsCustNum As String = String.Empty
        Dim lsEndCust As String = String.Empty
        Dim lsNewQuoteNumber As String = String.Empty
        Dim lrState As IState = Nothing
        Dim strAddress1 As String = String.Empty
        Dim strCity As String = String.Empty
        Dim strState As String = String.Empty
        Dim strZip As String = String.Empty
        Dim strCountry As String = String.Empty
        Dim strPhone As String = String.Empty
        Dim strFax As String = String.Empty
        Dim strName As String = String.Empty
        Dim strContact As String = String.Empty
        Dim strShipAddress As String = String.Empty
        Dim strShipCity As String = String.Empty
        Dim strShipContact As String = String.Empty
        Dim strShipCountry As String = String.Empty
        Dim strShipName As String = String.Empty
        Dim strShipPhone As String = String.Empty
        Dim strShipState As String = String.Empty
        Dim strShipZip As String = String.Empty
        Dim intPriceLevel As Integer
        Dim accrueTax2ToTax1 As Boolean
        Dim lrQuoteProject As IQuoteProject
        Dim strShipCellPhone As String = String.Empty
        Dim strSoldCellPhone As String = String.Empty
        ' The IQuote argument is converted to the concrete Quote class, so any other IQuote
        ' implementation fails here.
        Dim rQuote As Quote = iquote
        Dim lrOperationLog As IOperationLog = New OperationLog
        lrOperationLog.OpType = "Convert"
        lrOperationLog.LogDate = Now
        lrOperationLog.QuoteNumber = rQuote.QuoteNumber
        If Not String.IsNullOrEmpty(username) Then
            lrOperationLog.Salesman = username
        Else
            lrOperationLog.Salesman = rQuote.SalesmanName
        End If

        lsCustNum = m_settings.CustNum

        Dim discounts As IDiscountRepository
        Dim customerDiscounts As Dictionary(Of String, IDiscount)
        Dim newOrder As IQuote
        Dim OrderType As String

        ' For a normal order at a site whose CustNum is not "SALES" (any case), the order is sold
        ' to the site's own account from settings. The quote's customer discounts are zeroed in
        ' the copied repository, and the price level is 0. Replacement orders and "SALES" sites
        ' keep the quote's SoldTo, price level and tax-accrual flag instead.
        If convertToReplacementOrder = False AndAlso Not String.Equals(lsCustNum, "SALES", StringComparison.OrdinalIgnoreCase) Then
            strName = m_settings.CustName
            strAddress1 = m_settings.CustAddress
            strCity = m_settings.CustCity
            strContact = String.Empty
            strPhone = m_settings.CustPhone
            strState = m_settings.CustState
            strZip = m_settings.CustZip
            discounts = rQuote.QuoteDiscountRepository.CopyRepository
            ' Every customer discount under every catalog key in the copied repository is zeroed.
            For Each c As Guid In discounts.GetCustomerCatalogKeys
                customerDiscounts = discounts.GetCustomerDiscounts(c)
                For Each k As String In customerDiscounts.Keys
                    customerDiscounts(k).ZeroOut()
                Next
                customerDiscounts = Nothing
            Next
            intPriceLevel = 0
            accrueTax2ToTax1 = rQuote.AccrueTax2ToTax1
        Else
            With rQuote.SoldTo
                strName = .Name
                strAddress1 = .Address
                strCity = .City
                strContact = .Contact
                strCountry = .Country
                strFax = .Fax
                strPhone = .Phone
                strState = .State
                strZip = .Zip
            End With
            ' Passing Nothing makes Add initialize the order's discounts from the catalogs.
            discounts = Nothing
            intPriceLevel = rQuote.SoldTo.PriceLevel
            accrueTax2ToTax1 = rQuote.SoldTo.AccrueTax2ToTax1
        End If
        ' These run after both branches, so the sold-to fax and cell phone are never carried onto
        ' the order.
        strFax = String.Empty
        strSoldCellPhone = String.Empty
        Dim states As IStateCollection = m_orderEngine.States
        ' Contains is checked first so that an unknown state code leaves lrState as Nothing
        ' instead of failing the lookup.
        If states.Contains(strState) Then
            lrState = states.Item(strState)
        End If
        states = Nothing
        ' A known state supplies the country. Otherwise the source quote's SoldTo country is used,
        ' even when the other fields came from site settings.
        If lrState IsNot Nothing Then
            strCountry = lrState.Country
        Else
            strCountry = rQuote.SoldTo.Country
        End If
        lsEndCust = rQuote.SoldTo.EndCustomerID
        Dim ldDate As Date = Now()
        ' Reserves a fresh "J" number for the order by advancing the database counter.
        lsNewQuoteNumber = IQuoteCollection_CreateNewQuoteNumber(True, "J")


        ' When the setting is on and the quote has no PO, the order number is written into the
        ' source quote's NewPO. The order then receives it as its customer PO, cut to 20
        ' characters by Add.
        If MyQuickQuoteContainerProperty.QQContainer.Settings.CopyOrderNumberToPoOnConvertToOrder = True AndAlso String.IsNullOrEmpty(Trim(rQuote.NewPO)) Then
            rQuote.NewPO = lsNewQuoteNumber
        End If

        lrOperationLog.AddDetail("New Order #" & lsNewQuoteNumber)
        lrOperationLog.AddDetail("New PO #" & rQuote.NewPO)

        ' The order type travels to Add as the Status argument: "P" for a replacement order and
        ' "O" for a normal one.
        If convertToReplacementOrder Then
            OrderType = "P"
        Else
            OrderType = "O"
        End If

        lrQuoteProject = rQuote.QuoteProject
        ' Positional call to Add. The reference becomes the source quote number followed by its
        ' reference, cut to 50 characters; for example "JAB00007" and "Smith" give
        ' "JAB00007Smith". The ship-to fields are the empty strings declared above.
        newOrder = Add(,,, lsNewQuoteNumber, ldDate, rQuote.Comments, rQuote.ConstructionType, Nothing, rQuote.NewPO, discounts, rQuote.InUseBy, 0, rQuote.JobName, Now, rQuote.NetTotal, rQuote.Project, Nothing, Nothing, Left(rQuote.QuoteNumber & rQuote.Reference, 50), rQuote.SalesmanName, strShipAddress, strShipCity, strShipContact, strShipCountry, Nothing, strShipName, strShipPhone, strShipState, strShipZip, strAddress1, strCity, strContact, strCountry, strFax, Nothing, strName, strPhone, strState, strZip, OrderType, lsEndCust, rQuote.Phase, rQuote.Model, rQuote.Elevation, rQuote.LotNo, rQuote.ContractNo, False, rQuote.ShippingMethod, rQuote.AvailabilityDate, False, strShipCellPhone, strSoldCellPhone, rQuote.StoreNumber, rQuote.StoreDeposit, rQuote.TitanOrderNumber, rQuote.THDOrderNumber, rQuote.UseEndCustDiscount, rQuote.RepriceQuote, lrQuoteProject, rQuote.SDACode)
        Dim newOrderRetyped As Quote = newOrder
        ' The customer number is read from the new order, so it reflects the sold-to chosen above.
        Dim custNumber = ConfigurationFunctions.GetCustomerNumber(newOrderRetyped)
        For Each catalog As ICatalog In m_catalogManager.Catalogs
            ' For each visible catalog, the order's manufacturer discount is overwritten with the
            ' catalog settings' manufacturer discount, then zeroed when standard discounts apply
            ' to this customer.
            If catalog.Visible Then 'check if visible
                Dim manufacturerDiscount As IDiscount = newOrderRetyped.Discounts(catalog.CatalogConfig.CatalogID).GetManufacturerDiscount(catalog.CatalogConfig.CatalogID)
                manufacturerDiscount.CopyObject(catalog.CatalogSettings.Discounts.GetManufacturerDiscount(catalog.CatalogConfig.CatalogID))

                'IF Standard Discount Exists zeroout the manufacturer discount
                If HasStandardDiscounts(catalog, custNumber) Then
                    manufacturerDiscount.ZeroOut()
                End If
            End If
        Next

        ' Add has no price-level parameter, so the price level is set afterwards.
        newOrderRetyped.SoldTo.PriceLevel = intPriceLevel

        ' Taxes are copied by description and rate, because Add does not take them either.
        For Each tax In rQuote.Taxes
            newOrderRetyped.Taxes.Add(tax.Description, tax.Rate)
        Next
        'copy AccrueTax2ToTax1 flag to order
        newOrderRetyped.AccrueTax2ToTax1 = accrueTax2ToTax1

        For Each quoteDetail As Detail In rQuote.Details
            ' Mull sublines are skipped at the top level. ConvertSubDetailsToOrder converts them
            ' under their parent, so each one is copied once and gets the new parent's ItemID.
            If quoteDetail.IsMullSubline = True Then
                Continue For
            End If
            Dim newDetail = ConvertDetailToOrder(newOrderRetyped, quoteDetail)
            ' The new detail is the key and the source detail the value; detailMap must be
            ' non-null, and Dictionary.Add throws on a key that is already present.
            detailMap.Add(newDetail, quoteDetail)

            If quoteDetail.IsMull = True Then
                ConvertSubDetailsToOrder(rQuote, newOrderRetyped, quoteDetail, newDetail, detailMap)
            End If
        Next

        For Each settings As IQuoteSettings In rQuote.QuoteSettings
            ' A catalog's settings are added when the order has none for it. Otherwise the
            ' existing entry's fields are overwritten one by one with the quote's values.
            If newOrderRetyped.QuoteSettings.Contains(settings.CatalogID) = False Then
                newOrderRetyped.QuoteSettings.Add(settings.CatalogID, settings.TemplateItemKey, settings.Entity, settings.PriceVersion, settings.PriceLevel, settings.EPCDBVersion, settings.CustomColourCharge, settings.NetCustomColourCharge, settings.CustPricingGrp)
            Else
                With newOrderRetyped.QuoteSettings.Item(settings.CatalogID)
                    .CustomColourCharge = settings.CustomColourCharge
                    .Entity = settings.Entity
                    .EPCDBVersion = settings.EPCDBVersion
                    .NetCustomColourCharge = settings.NetCustomColourCharge
                    .PriceLevel = settings.PriceLevel
                    .PriceVersion = settings.PriceVersion
                    .TemplateItemKey = settings.TemplateItemKey
                    .CustPricingGrp = settings.CustPricingGrp
                End With
            End If
        Next settings

        ' Additional charges are copied field by field onto the order.
        For Each charge As AdditionalCharge In rQuote.AdditionalCharges
            newOrderRetyped.AdditionalCharges.Add(charge.ChargeCode, charge.Description, charge.UserInput, charge.UnitCharge, charge.AutoCalc, charge.AdditionalCharge)
        Next

        ' The order's details are flushed first, then the order itself is saved.
        newOrderRetyped.Details.Flush()
        newOrderRetyped.Save()
        ' The source quote's Convert flag is cleared and the quote is marked dirty, so the next
        ' Flush saves it.
        rQuote.Convert = False
        rQuote.Dirty = True
        ' The operation log is stored only on success here; the handler stores it marked
        ' unsuccessful.
        lrOperationLog.StoreNew()
        lrOperationLog = Nothing
        Return newOrderRetyped
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ' Reached only when ErrMustStop did not resume; the failed conversion is still logged
        ' before ErrorIn is called.
        lrOperationLog.OpSuccessful = False
        lrOperationLog.StoreNew()
        lrOperationLog = Nothing
        ErrorIn("Quotes.IQuoteCollection_ConvertToOrder(iquote,username,convertToReplacementOrder)", {iquote, username, convertToReplacementOrder})
    End Function

    ''' <summary>
    ''' Builds an order line from a quote line and appends it to the order's details. A disabled
    ''' entity that names a ConvertTo entity is replaced by that entity. Customer discounts on the
    ''' copy are zeroed, the customer net price is set to the quote line's QtyNetPrice, and the
    ''' response string is marked as no longer a quote.
    ''' </summary>
    Private Function ConvertDetailToOrder(order As Quote, quoteDetail As Detail) As Detail
        Dim orderEntity As String = quoteDetail.Entity
        ' The entity is looked up in the detail's own catalog, and the result is checked for
        ' Nothing before its flags are read.
        Dim entity As IEntity = m_catalogManager.Catalogs.Item(quoteDetail.CatalogID).Entities.Item(quoteDetail.Entity)
        If entity IsNot Nothing Then
            If entity.IsEnabled = False AndAlso Not String.IsNullOrEmpty(entity.ConvertTo) Then
                orderEntity = entity.ConvertTo
            End If
        End If
        Dim orderDetail As Detail = quoteDetail.Copy(False, True)

        Dim custKey As String
        Dim custDisc As Dictionary(Of String, IDiscount) = orderDetail.Discounts.GetCustomerDiscounts(quoteDetail.CatalogID)
        For Each custKey In custDisc.Keys
            custDisc(custKey).ZeroOut()
        Next
        custDisc = Nothing
        orderDetail.CustomerNetPrice = quoteDetail.QtyNetPrice

        Dim entityResponse As String = ResponseStringFunctions.GetResponseStringValue(orderDetail.ResponseString, "Entity")
        ' The Entity value in the response string is rewritten only when it differs, ignoring
        ' case, from the entity the order should use.
        If Not String.Equals(entityResponse, orderEntity, StringComparison.OrdinalIgnoreCase) Then
            orderDetail.ResponseString = ResponseStringFunctions.SetResponseStringValue(orderDetail.ResponseString, "Entity", orderEntity)
        End If
        orderDetail.ResponseString = ResponseStringFunctions.SetResponseStringValue(orderDetail.ResponseString, "MIDEVIOIsQuote", "NO")
        orderDetail.SerialNumber = quoteDetail.SerialNumber
        ' Line comments are carried over only when the catalog's
        ' SaveLineItemCommentsWithConvertToOrder setting is on.
        If orderDetail.Catalog.CatalogSettings.SaveLineItemCommentsWithConvertToOrder = False Then
            orderDetail.Comments = String.Empty
        End If
        order.Details.Add(orderDetail)
        Return orderDetail
    End Function

    ''' <summary>
    ''' Converts, depth-first, every mull subline of the given quote detail. Each copy is linked to
    ''' the new parent through MullParentID and recorded in detailMap. A child that is itself a mull
    ''' recurses with its own new detail as the parent.
    ''' </summary>
    Private Sub ConvertSubDetailsToOrder(sourceQuote As Quote, order As Quote, quoteDetail As Detail, orderDetail As Detail, detailMap As Dictionary(Of IDetail, IDetail))
        Dim quoteMullSublines As List(Of Detail) = sourceQuote.Details.GetMullSubLinesByMullParent(quoteDetail)
        Dim newDetail As Detail
        For Each child As Detail In quoteMullSublines
            newDetail = ConvertDetailToOrder(order, child)
            newDetail.MullParentID = orderDetail.ItemID
            detailMap.Add(newDetail, child)
            If newDetail.IsMull = True Then
                ConvertSubDetailsToOrder(sourceQuote, order, child, newDetail, detailMap)
            End If
            ' Each converted child is marked dirty after its own sublines have been handled.
            newDetail.Dirty = True
        Next
    End Sub

    ''' <summary>
    ''' Builds a number as prefix plus a five-digit counter. For example, prefix "J", SiteID "ab"
    ''' and counter 43 give "JAB00043". With increment True the counter is advanced in the database
    ''' and the new value is used; with False the current value is only read. "00000" is returned
    ''' when the connection is missing or closed, or the counter is not positive.
    ''' </summary>
    Private Function IQuoteCollection_CreateNewQuoteNumber(Optional increment As Boolean = False, Optional quotePrefix As String = Nothing) As String Implements IQuoteCollection.CreateNewQuoteNumber
        On Error GoTo ErrorHandler
        Dim strNewQuoteNumber As String = "00000"
        Dim rQuotesDbConn As IDbConnection = m_orderEngine.QuotesDbConnection.Connection
        If rQuotesDbConn Is Nothing OrElse rQuotesDbConn.State = System.Data.ConnectionState.Closed Then Return strNewQuoteNumber
        Const RETRY_MAX As Short = 7
        Dim retryCount As Short
        ' The prefix is kept in m_prefix because IncrementQuoteID and GetLastQuoteID read it
        ' during this call.
        m_prefix = String.Concat(quotePrefix, UCase(m_settings.SiteID))
        Dim nextQuoteID As Integer = IQuoteCollection_GetNextQuoteCounter()
        If nextQuoteID > 0 Then
            Dim quoteID As Integer
            If increment = True Then
                ' IncrementQuoteID picks the next number not already held in memory.
                ' SetNextQuoteID then stores it and returns the value actually stored, which may
                ' differ after a failed write.
                quoteID = SetNextQuoteID(IncrementQuoteID(nextQuoteID), nextQuoteID, increment)
            Else
                quoteID = nextQuoteID
            End If
            ' The "00000" format pads to five digits but does not truncate; a value of 123456
            ' stays six digits.
            strNewQuoteNumber = m_prefix & quoteID.ToString("00000")
        End If
        Return strNewQuoteNumber
        Exit Function
ErrorHandler:
        ErrPreserve()
        If ErrMustStop() Then Resume
        ' Unlike Add, ErrMustStop is consulted before the retry test here. Retries then follow the
        ' same up-to-eight-attempts rule.
        If CanRetryDatabaseError(Err.Number) AndAlso retryCount <= RETRY_MAX Then
            m_logger.Error("Retry Count: {0}", retryCount)
            retryCount += 1S
            WaitForRetry(retryCount)
            Resume
        End If
        ErrRestore()
        ErrorIn("Quotes.IQuoteCollection_CreateNewQuoteNumber(bIncrement)", increment, , m_orderEngine.QuotesDbConnection.Connection)
    End Function

    ''' <summary>
    ''' Advances the counter until the prefixed number is not in this collection, wrapping from
    ''' 99999 to 0. For example, with "JAB00044" already held, 43 becomes 44, which is taken, so 45
    ''' is returned. Only the in-memory collection is checked.
    ''' </summary>
    Private Function IncrementQuoteID(quoteID As Integer) As Integer
        On Error GoTo ErrorHandler
        If String.IsNullOrEmpty(m_prefix) Then
            m_prefix = String.Concat("J", UCase(m_settings.SiteID))
        End If
        Do
            If quoteID = 99999 Then
                quoteID = 0
            Else
                quoteID += 1
            End If
        Loop While Contains(String.Concat(m_prefix, quoteID.ToString("00000")))
        Return quoteID
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IncrementQuoteID(quoteID)", quoteID)
    End Function

    ''' <summary>
    ''' Saves every quote marked dirty. Save runs inside the enumeration of this collection, so it
    ''' must not add or remove quotes.
    ''' </summary>
    Private Sub IQuoteCollection_Flush() Implements IQuoteCollection.Flush
        On Error GoTo ErrorHandler
        For Each rQuote As IQuote In Me
            If rQuote.Dirty = True Then
                rQuote.Save()
            End If
        Next
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IQuoteCollection_Flush")
    End Sub


    ''' <summary>
    ''' A database counter of 0 means no counter is stored yet, so one is seeded from the numbers
    ''' already loaded.
    ''' </summary>
    Private Function IQuoteCollection_GetNextQuoteCounter() As Integer Implements IQuoteCollection.GetNextQuoteCounter
        On Error GoTo ErrorHandler
        Dim lngCounter As Integer = g_rDBDriver.GetNextQuoteCounter
        If lngCounter = 0 Then
            lngCounter = GetLastQuoteID()
        End If
        Return lngCounter
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IQuoteCollection_GetNextQuoteCounter")
    End Function

    ''' <summary>
    ''' Finds the highest counter among the loaded numbers that contain the prefix, uses at least 1,
    ''' and stores it as the database counter. For example, "JAB00007" and "JAB00012" give 12. If
    ''' the insert reports 0 rows, 0 is returned.
    ''' </summary>
    Private Function GetLastQuoteID() As Integer
        On Error GoTo ErrorHandler
        If String.IsNullOrEmpty(m_prefix) Then
            m_prefix = String.Concat("J", UCase(m_settings.SiteID))
        End If
        Dim lngLastQuoteID As Integer = 0
        Dim lngCurrQuoteNumber As Integer = 0
        For Each q As Quote In Items
            ' String.Contains and String.Replace compare ordinally, so Option Compare Text does
            ' not make this match case-insensitive. Any text left after removing the prefix must
            ' convert with CInt, or the handler is reached.
            If q.QuoteNumber.Contains(m_prefix) Then
                lngCurrQuoteNumber = CInt(q.QuoteNumber.Replace(m_prefix, String.Empty))
                If lngCurrQuoteNumber > lngLastQuoteID Then
                    lngLastQuoteID = lngCurrQuoteNumber
                End If
            End If
        Next
        If lngLastQuoteID = 0 Then
            lngLastQuoteID = 1
        End If
        If g_rDBDriver.InsertNextQuoteNumber(lngLastQuoteID) = 0 Then
            lngLastQuoteID = 0
        End If
        Return lngLastQuoteID
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.GetLastQuoteID")
    End Function

    ''' <summary>
    ''' Reloads the collection. Dirty quotes are written back first, so clearing memory loses no
    ''' unsaved edits.
    ''' </summary>
    Private Sub IQuoteCollection_LoadQuotes() Implements IQuoteCollection.LoadQuotes
        On Error GoTo ErrorHandler
        ' WRITE ANY DIRTY QUOTES BACK TO THE DB BEFORE RESETTING OUR COLLECTION
        IQuoteCollection_Flush()
        Clear()

        'DECLARATIONS
        Const RETRY_MAX As Short = 7
        Dim retryCount As Short

        ' The database reader is copied into a DataTable and closed before any quote is built, so
        ' the quotes are built from the table's own reader.
        Using shDT As New DataTable
            'GET RECORD SET
            Using rs As IDataReader = g_rDBDriver.GetQuotes
                If rs IsNot Nothing Then
                    shDT.Load(rs)
                End If
            End Using

            ' No columns means the reader was Nothing or returned no schema; the collection is
            ' then left empty.
            If shDT.Columns.Count = 0 Then
                Exit Sub
            End If

            Using rs2 As IDataReader = shDT.CreateDataReader
                If rs2 IsNot Nothing Then
                    While rs2.Read
                        Dim irQuote = New Quote
                        LoadQuoteFromDB(irQuote, rs2)
                        ' Quotes are added without a database insert, since they came from the
                        ' database. Two rows with the same QuoteNumber make KeyedCollection throw.
                        MyBase.Add(irQuote)
                    End While
                End If
            End Using
        End Using
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ' Uses And rather than AndAlso, so CanRetryDatabaseError runs even once the retry limit is
        ' passed. Resume re-runs only the failed statement.
        If CanRetryDatabaseError(Err.Number) And retryCount <= RETRY_MAX Then
            m_logger.Error("Retry Count: {0}", retryCount)
            retryCount += 1S
            WaitForRetry(retryCount)
            Resume
        End If
        ErrorIn("Quotes.IQuoteCollection_LoadQuotes", , , m_orderEngine.QuotesDbConnection.Connection)
    End Sub


    Private Function IQuoteCollection_LockQuote(isQuoteNumber As String, isUsername As String) As Boolean Implements IQuoteCollection.LockQuote
        On Error GoTo ErrorHandler
        ' The quote must be in memory; an unknown number throws in the key lookup before the
        ' database is touched.
        Return g_rDBDriver.LockQuote(Item(isQuoteNumber), isUsername)
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IQuoteCollection_LockQuote(isQuoteNumber,isUserName)", {isQuoteNumber, isUsername})
    End Function


    Private Function IQuoteCollection_Contains(isQuoteNumber As String) As Boolean Implements IQuoteCollection.Contains
        On Error GoTo ErrorHandler
        Return Contains(isQuoteNumber)
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IQuoteCollection_ContainsKey(isQuoteNumber)", isQuoteNumber)
    End Function


    ''' <summary>
    ''' Same as LoadQuotes, including the flush of dirty quotes.
    ''' </summary>
    Private Sub IQuoteCollection_Reload() Implements IQuoteCollection.Reload
        On Error GoTo ErrorHandler
        IQuoteCollection_LoadQuotes()
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IQuoteCollection_Reload")
    End Sub

    ''' <summary>
    ''' The database row is deleted before the quote leaves memory. If the delete fails, the error
    ''' handler runs and the quote stays in the collection.
    ''' </summary>
    Private Function IQuoteCollection_Remove(index As Integer, Optional isUsername As String = Nothing) As Boolean Implements IQuoteCollection.Remove
        On Error GoTo ErrorHandler
        Dim rQuote As Quote = Item(index)
        g_rDBDriver.DeleteQuote(rQuote, isUsername)
        RemoveAt(index)
        Return True
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IQuoteCollection_Remove(index,isUsername)", {index, isUsername})
    End Function


    ''' <summary>
    ''' Same order as the index overload: database delete first, then removal by key from memory.
    ''' </summary>
    Private Function IQuoteCollection_Remove(isQuoteNumber As String, Optional isUsername As String = Nothing) As Boolean Implements IQuoteCollection.Remove
        On Error GoTo ErrorHandler
        Dim rQuote As Quote = Item(isQuoteNumber)
        g_rDBDriver.DeleteQuote(rQuote, isUsername)
        Remove(isQuoteNumber)
        Return True
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IQuoteCollection_Remove(isQuoteNumber,isUsername)", {isQuoteNumber, isUsername})
    End Function

    ''' <summary>
    ''' Reads the current counter, seeding it if none exists, and writes the requested value only
    ''' when it differs. No increment is requested, so the written value is not adjusted.
    ''' </summary>
    Private Sub IQuoteCollection_SetNextQuoteCounter(nextQuoteID As Integer) Implements IQuoteCollection.SetNextQuoteCounter
        On Error GoTo ErrorHandler
        Dim quoteID As Integer = IQuoteCollection_GetNextQuoteCounter()
        If nextQuoteID <> quoteID Then
            SetNextQuoteID(nextQuoteID, quoteID, False)
        End If
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IQuoteCollection_SetNextQuoteCounter(nextQuoteID)", nextQuoteID)
    End Sub

    ''' <summary>
    ''' Writes nextQuoteID as the counter, passing quoteID as the value it replaces, and repeats
    ''' until the driver returns non-zero. With increment True, each 0 result re-reads the counter
    ''' and picks the next free number from it. A negative nextQuoteID skips the write and is
    ''' returned unchanged.
    ''' </summary>
    Private Function SetNextQuoteID(nextQuoteID As Integer, quoteID As Integer, Optional increment As Boolean = False) As Integer
        On Error GoTo ErrorHandler
        If nextQuoteID >= 0 Then
            Dim qtrc As Integer = 0
            Do
                qtrc = g_rDBDriver.SetNextQuoteCounter(nextQuoteID, quoteID)
                If 0 = qtrc AndAlso increment = True Then
                    quoteID = g_rDBDriver.GetNextQuoteCounter()
                    nextQuoteID = IncrementQuoteID(quoteID)
                End If
            Loop While qtrc = 0
        End If
        Return nextQuoteID
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.SetNextQuoteID(nextQuoteID,quoteID,increment)", {nextQuoteID, quoteID, increment})
    End Function

    Private Function IQuoteCollection_UnlockQuote(isQuoteNumber As String, isUsername As String) As Boolean Implements IQuoteCollection.UnlockQuote
        On Error GoTo ErrorHandler
        Dim bRetVal As Boolean = False
        ' Both arguments must be non-empty or False is returned with no database call. Only the
        ' quote is passed to the driver, not the username.
        If Not String.IsNullOrEmpty(isQuoteNumber) AndAlso Not String.IsNullOrEmpty(isUsername) Then
            g_rDBDriver.UnlockQuote(Item(isQuoteNumber))
            bRetVal = True
        End If
        Return bRetVal
        Exit Function
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.IQuoteCollection_UnlockQuote(isQuoteNumber,isUserName)", {isQuoteNumber, isUsername})
    End Function


    'PRIVATE QUOTE STUFF
    '------------------------------------------------------------------

    Private Sub SetBuildingTypeAndConstructionType(ByRef irQuote As Quote)
        ' Outside the USA, the building type is folded into the construction type and then cleared
        ' to ConstructionTypeNone. For example, NewConstruction with PrimeVinyl becomes
        ' PrimeVinylNewConstructionAU. Inside the USA the folded values are split back, and the
        ' two Replacement types map to ReplacementMarket plus the matching Prime type.
        ' Construction types not listed are left as they are.
        If m_settings.nonUSA Then
            Select Case irQuote.QuoteProject.BuildingType
                Case BuildingTypes.NewConstruction
                    Select Case irQuote.ConstructionType
                        Case ConstructionTypes.PrimeAluminum
                            irQuote.ConstructionType = ConstructionTypes.PrimeAluminumNewConstructionAU
                        Case ConstructionTypes.PrimeVinyl
                            irQuote.ConstructionType = ConstructionTypes.PrimeVinylNewConstructionAU
                    End Select
                Case BuildingTypes.ReplacementMarket
                    Select Case irQuote.ConstructionType
                        Case ConstructionTypes.PrimeAluminum
                            irQuote.ConstructionType = ConstructionTypes.PrimeAluminumReplacementMarketAU
                        Case ConstructionTypes.PrimeVinyl
                            irQuote.ConstructionType = ConstructionTypes.PrimeVinylReplacementMarketAU
                    End Select
                Case BuildingTypes.OtherPrime
                    irQuote.ConstructionType = ConstructionTypes.OtherPrimeNonUSA
            End Select
            irQuote.QuoteProject.BuildingType = BuildingTypes.ConstructionTypeNone
        Else
            With irQuote
                Select Case .ConstructionType
                    Case ConstructionTypes.PrimeAluminumNewConstructionAU
                        .QuoteProject.BuildingType = BuildingTypes.NewConstruction
                        .ConstructionType = ConstructionTypes.PrimeAluminum
                    Case ConstructionTypes.PrimeAluminumReplacementMarketAU
                        .QuoteProject.BuildingType = BuildingTypes.ReplacementMarket
                        .ConstructionType = ConstructionTypes.PrimeAluminum
                    Case ConstructionTypes.PrimeVinylNewConstructionAU
                        .QuoteProject.BuildingType = BuildingTypes.NewConstruction
                        .ConstructionType = ConstructionTypes.PrimeVinyl
                    Case ConstructionTypes.PrimeVinylReplacementMarketAU
                        .QuoteProject.BuildingType = BuildingTypes.ReplacementMarket
                        .ConstructionType = ConstructionTypes.PrimeVinyl
                    Case ConstructionTypes.ReplacementAluminum
                        .QuoteProject.BuildingType = BuildingTypes.ReplacementMarket
                        .ConstructionType = ConstructionTypes.PrimeAluminum
                    Case ConstructionTypes.ReplacementVinyl
                        .QuoteProject.BuildingType = BuildingTypes.ReplacementMarket
                        .ConstructionType = ConstructionTypes.PrimeVinyl
                    Case ConstructionTypes.OtherPrimeNonUSA
                        ' An OtherPrimeNonUSA quote gets the OtherPrime building type only when it
                        ' has none, so an existing building type is kept.
                        If .QuoteProject.BuildingType = BuildingTypes.ConstructionTypeNone Then
                            .QuoteProject.BuildingType = BuildingTypes.OtherPrime
                        End If
                        .ConstructionType = ConstructionTypes.OtherPrimeNonUSA
                    Case ConstructionTypes.ConstructionTypeNone
                        .QuoteProject.BuildingType = BuildingTypes.ConstructionTypeNone
                        .ConstructionType = ConstructionTypes.ConstructionTypeNone
                End Select
            End With
        End If
    End Sub

    'LOADS THE QUOTE FROM THE DB RECORDSET
    Private Sub LoadQuoteFromDB(irQuote As Quote, irRdr As IDataReader)
        ' Maps one row of the reader onto the quote. Both quote loading and the template property
        ' call it, so any column read here must exist in both result sets.
        On Error GoTo ErrorHandler
        With irQuote
            .ItemID = DataReaderFunctions.GetIntegerFromDataReader(irRdr, "ItemID")
            .Comments = DataReaderFunctions.GetStringFromDataReader(irRdr, "Comments")
            Dim ConstructionType As Integer = DataReaderFunctions.GetIntegerFromDataReader(irRdr, "ConstructionType")
            'values with more than two digits: first digit building type, next two digits construction type
            If ConstructionType.ToString().Length > 2 Then
                ' A construction value of three or more digits is packed: the first digit is the
                ' building type and the next two the construction type. For example, 205 gives
                ' building type 2 and construction type 5, and for 1234 only the first three
                ' digits are used.
                irQuote.QuoteProject.BuildingType = CType(Integer.Parse(ConstructionType.ToString().Substring(0, 1)), BuildingTypes)
                irQuote.ConstructionType = CType(Integer.Parse(ConstructionType.ToString().Substring(1, 2)), ConstructionTypes)
                SetBuildingTypeAndConstructionType(irQuote)
            Else
                ' Values of one or two digits are read as they are, and the building type then
                ' comes from its own column.
                irQuote.ConstructionType = CType(DataReaderFunctions.GetIntegerFromDataReader(irRdr, "ConstructionType"), ConstructionTypes)
                irQuote.QuoteProject.BuildingType = CType(DataReaderFunctions.GetIntegerFromDataReader(irRdr, "BuildingType"), BuildingTypes)
                SetBuildingTypeAndConstructionType(irQuote)
            End If
            .CustomerPO = DataReaderFunctions.GetStringFromDataReader(irRdr, "CustomerPO")
            .InUseBy = DataReaderFunctions.GetStringFromDataReader(irRdr, "InUseBy")
            .JobName = DataReaderFunctions.GetStringFromDataReader(irRdr, "JobName")
            ' Now is passed as the fallback value for a missing modified date, and likewise for
            ' the quote date below.
            .ModifiedDate = DataReaderFunctions.GetDateFromDataReader(irRdr, "ModifiedDate", Now)
            ' Money columns are read as Decimal with a default of 0 and stored as Double.
            .NetTotal = CDbl(DataReaderFunctions.GetValueFromDataReader(Of Decimal)(irRdr, "NetTotal", 0D))
            .TotalDiscount = CDbl(DataReaderFunctions.GetValueFromDataReader(Of Decimal)(irRdr, "TotalDiscount", 0D))
            .TotalGross = CDbl(DataReaderFunctions.GetValueFromDataReader(Of Decimal)(irRdr, "TotalGross", 0D))
            .Project = DataReaderFunctions.GetStringFromDataReader(irRdr, "Project")
            .QuoteDate = DataReaderFunctions.GetDateFromDataReader(irRdr, "QuoteDate", Now)
            .QuoteNumber = DataReaderFunctions.GetStringFromDataReader(irRdr, "QuoteNumber")
            .Reference = DataReaderFunctions.GetStringFromDataReader(irRdr, "Reference")
            .SalesmanName = DataReaderFunctions.GetStringFromDataReader(irRdr, "Salesman")
            .Status = DataReaderFunctions.GetStringFromDataReader(irRdr, "Status")
            .Phase = DataReaderFunctions.GetStringFromDataReader(irRdr, "Phase")
            .Model = DataReaderFunctions.GetStringFromDataReader(irRdr, "Model")
            .Elevation = DataReaderFunctions.GetStringFromDataReader(irRdr, "Elevation")
            .LotNo = DataReaderFunctions.GetStringFromDataReader(irRdr, "LotNo")
            .ContractNo = DataReaderFunctions.GetStringFromDataReader(irRdr, "ContractNo")
            .OrderCode = DataReaderFunctions.GetStringFromDataReader(irRdr, "OrderCode")
            .ShippingMethod = CType(DataReaderFunctions.GetIntegerFromDataReader(irRdr, "ShippingMethod"), EServiceOrderShippingMethod)
            ' A null availability date leaves the quote's existing value untouched.
            If Not IsDBNull(irRdr("AvailabilityDate")) Then
                .AvailabilityDate = DataReaderFunctions.GetDateFromDataReader(irRdr, "AvailabilityDate")
            End If
            .StoreNumber = DataReaderFunctions.GetStringFromDataReader(irRdr, "StoreNumber")
            .StoreDeposit = CDbl(DataReaderFunctions.GetValueFromDataReader(Of Decimal)(irRdr, "StoreDeposit", 0D))
            .TitanOrderNumber = DataReaderFunctions.GetStringFromDataReader(irRdr, "TitanOrderNumber")
            .THDOrderNumber = DataReaderFunctions.GetStringFromDataReader(irRdr, "THDOrderNumber")
            .UseEndCustDiscount = DataReaderFunctions.GetBooleanFromDataReader(irRdr, "UseEndCustDiscount")
            .SDACode = DataReaderFunctions.GetStringFromDataReader(irRdr, "SDACode")
            .RepriceQuote = DataReaderFunctions.GetBooleanFromDataReader(irRdr, "RepriceQuote")

            'READ QUOTE DB TAX RATES
            Dim txr1 As Single = DataReaderFunctions.GetValueFromDataReader(Of Single)(irRdr, "TaxRate1", 0)
            Dim txr2 As Single = DataReaderFunctions.GetValueFromDataReader(Of Single)(irRdr, "TaxRate2", 0)
            Dim descr As String
            ' A tax is added only when its rate is above zero. A blank description falls back to
            ' "Sales Tax" or "Sales Tax2", so a quote with no rates gets no taxes.
            If txr1 > 0.0 Then
                descr = Trim(DataReaderFunctions.GetStringFromDataReader(irRdr, "TaxDescr1"))
                If String.IsNullOrEmpty(descr) Then descr = "Sales Tax"
                irQuote.Taxes.Add(descr, txr1)
            End If
            If txr2 > 0.0 Then
                descr = Trim(DataReaderFunctions.GetStringFromDataReader(irRdr, "TaxDescr2"))
                If String.IsNullOrEmpty(descr) Then descr = "Sales Tax2"
                irQuote.Taxes.Add(descr, txr2)
            End If
            irQuote.AccrueTax2ToTax1 = DataReaderFunctions.GetBooleanFromDataReader(irRdr, "AccrueTax2ToTax1")

            'LOAD THE SHIP TO ACCOUNT RECORD
            With .ShipTo
                .Contact = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToContact")
                .Address = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToAddress")
                .City = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToCity")
                .Name = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToName")
                .Phone = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToPhone")
                .State = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToState")
                .Zip = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToZip")
                .Country = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToCountry")
                .EMailAddress = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToEmailAddress")
                .CellPhone = DataReaderFunctions.GetStringFromDataReader(irRdr, "ShipToCellPhone")
            End With

            'LOAD THE SOLD TO ACCOUNT RECORD
            With .SoldTo
                .Address = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToAddress")
                .City = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToCity")
                .Contact = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToContact")
                .Country = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToCountry")
                .Fax = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToFax")
                .Footer = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToFooter")
                .ItemID = DataReaderFunctions.GetIntegerFromDataReader(irRdr, "SoldToItemID")
                .Name = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToName")
                .Phone = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToPhone")
                .State = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToState")
                .Zip = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToZip")
                .EndCustomerID = DataReaderFunctions.GetStringFromDataReader(irRdr, "EndCustNo")
                .EMailAddress = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToEmailAddress")
                .CellPhone = DataReaderFunctions.GetStringFromDataReader(irRdr, "SoldToCellPhone")
            End With

            'LOAD THE QUOTEPROJECT RECORD (IF AVAILABLE)
            Dim lsProjectQuoteNumber As String = DataReaderFunctions.GetStringFromDataReader(irRdr, "QuoteNum")
            ' A null QuoteNum reads as empty under VB string comparison, so the project is loaded
            ' only when the row carries a project quote number.
            If lsProjectQuoteNumber <> String.Empty Then
                With .QuoteProject
                    .QuoteNumber = DataReaderFunctions.GetStringFromDataReader(irRdr, "QuoteNum")
                    Dim approvalstatus As String = DataReaderFunctions.GetStringFromDataReader(irRdr, "ApprovalStatus")
                    If approvalstatus = String.Empty Then
                        ' An empty approval status is stored as -1.
                        .ApprovalStatus = CType(-1, ApprovalStatusTypes)
                    Else
                        ' The status text is converted to the enum through its underlying numeric
                        ' value.
                        .ApprovalStatus = CType(approvalstatus, ApprovalStatusTypes)
                    End If
                    .ASGNumber = DataReaderFunctions.GetStringFromDataReader(irRdr, "ASGNumber")
                    ' Int32.Parse throws on empty or non-numeric text, which sends the whole load
                    ' to the handler; ProjectUniqueId below is read the same way.
                    .NumberOfFloors = Int32.Parse(DataReaderFunctions.GetStringFromDataReader(irRdr, "NumberOfFloors"))
                    Dim lsProjectGuid As String = DataReaderFunctions.GetStringFromDataReader(irRdr, "ProjectGuid")
                    ' An empty project GUID becomes Guid.Empty, while any other text must parse as
                    ' a GUID.
                    If lsProjectGuid = String.Empty Then
                        .ProjectGuid = Guid.Empty
                    Else
                        .ProjectGuid = Guid.Parse(lsProjectGuid)
                    End If
                    .ProjectId = DataReaderFunctions.GetStringFromDataReader(irRdr, "ProjectId")
                    .ProjectUniqueId = Int32.Parse(DataReaderFunctions.GetStringFromDataReader(irRdr, "ProjectUniqueId"))
                    Dim lsApprovalRequestGuid As String = DataReaderFunctions.GetStringFromDataReader(irRdr, "OrderApprovalRequestGuid")
                    ' The approval request GUID is set only when the column is non-empty;
                    ' otherwise the project keeps its existing value.
                    If lsApprovalRequestGuid <> String.Empty Then
                        .OrderApprovalRequestGuid = Guid.Parse(lsApprovalRequestGuid)
                    End If
                End With
            End If
        End With
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("Quotes.LoadQuoteFromDB(irQuote,irRS)", {irQuote, irRdr})
    End Sub
#End Region

#Region "Interfaces"
    Private Function GetEnumerator1() As IEnumerator(Of IQuote) Implements IEnumerable(Of IQuote).GetEnumerator
        ' Quote items are returned through an IQuote enumerator.
        Return MyBase.GetEnumerator
    End Function

#End Region
    ''' <summary>
    ''' The quote number is the collection key. KeyedCollection does not re-index an item whose
    ''' QuoteNumber changes after it is added.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As Quote) As String
        Return item.QuoteNumber
    End Function
End Class
