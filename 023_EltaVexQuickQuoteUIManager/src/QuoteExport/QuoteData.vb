' Builds the export text for one catalog's part of a quote. Each output line is a record that
' starts with a three-letter tag such as HDR, HDS, CHG or EOQ, and its fields are joined by
' FormatFunctions.FormatArrayToString or by hand with "|". The constructor picks the quote's
' details for the catalog and wraps each one in a DetailData. GetEtxLines then walks a fixed
' sequence: optional service-case and order records, header, charges, comments, notes, discounts,
' the lines each DetailData produces, product incidents, market data and an end record. The quote,
' catalog and catalog settings are looked up once in the constructor and then read by the record
' builders, while GetDetailCount and GetCustomDxfFiles gather their results from the same
' DetailData list.
Imports System.Text
Imports EltaVex.QuickQuote.OrderEngine

Namespace QuoteExport
''' <summary>
''' Holds one catalog's slice of a quote, because the constructor keeps only details of the given
''' catalog ID and every record reads that ID's settings and discounts. Exporting another catalog of
''' the same quote needs another instance.
''' </summary>
Public Class QuoteData
    ''' <summary>
    ''' Wrappers for the kept details, in the order m_quote.Details yields them; GetEtxLines emits
    ''' the detail lines in this same order.
    ''' </summary>
    Private m_detailDataList As New List(Of DetailData)
    Private m_quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote = Nothing
    Private m_catalogId As Guid = Guid.Empty

    ''' <summary>
    ''' Settings entry for m_catalogId, read for PriceVersion in HDR and as the last fallback in
    ''' GetQuoteEntity.
    ''' </summary>
    Private m_quoteSettings As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettings = Nothing
    ''' <summary>
    ''' Catalog for m_catalogId, supplying DBVersion and the CatalogConfig values used in HDR and
    ''' for the licence transfer entity.
    ''' </summary>
    Private m_catalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog = Nothing
    Private m_nonJwItemCount As Integer = 0

    ''' <summary>
    ''' Looks up the settings and catalog for catalogId, then keeps only details that are not Mull
    ''' sublines and belong to catalogId. For example, a quote with five details, one of them a
    ''' subline and one from another catalog, leaves three DetailData entries.
    ''' </summary>
    Public Sub New(quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote, catalogId As Guid)
        m_quote = quote
        m_catalogId = catalogId
        m_quoteSettings = quote.QuoteSettings.Item(catalogId)
        m_catalog = QQContainer.CatalogManager.Catalogs.Item(catalogId)

        For Each detail In m_quote.Details
            If detail.IsMullSubline = False _
            AndAlso detail.CatalogID = catalogId Then
                ' Counts only the kept details flagged IsNonEltaVexItem, so NonJwItemCount never
                ' exceeds DetailData.Count.
                If detail.IsNonEltaVexItem Then m_nonJwItemCount += 1
                m_detailDataList.Add(New DetailData(detail))
            End If
        Next
    End Sub
    Public ReadOnly Property CatalogId As Guid
        Get
            Return m_catalogId
        End Get
    End Property
    Public ReadOnly Property Quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote
        Get
            Return m_quote
        End Get
    End Property
    ''' <summary>
    ''' Returns the list object held by this instance, so callers that add or remove entries change
    ''' what GetEtxLines, GetDetailCount and GetCustomDxfFiles see.
    ''' </summary>
    Public ReadOnly Property DetailData As List(Of DetailData)
        Get
            Return m_detailDataList
        End Get
    End Property
    Public ReadOnly Property NonJwItemCount As Integer
        Get
            Return m_nonJwItemCount
        End Get
    End Property
    ''' <summary>
    ''' Sums each DetailData's own count rather than the number of entries, so the result can differ
    ''' from DetailData.Count; an empty list gives 0. The EOQ and ORD records carry this total.
    ''' </summary>
    Public Function GetDetailCount() As Integer
        Dim count As Integer = 0
        If m_detailDataList.Count > 0 Then
            For Each d In m_detailDataList
                count += d.GetDetailCount()
            Next
        End If
        Return count
    End Function
    ''' <summary>
    ''' Builds the CHG record from all additional charges, where each charge contributes its code,
    ''' user input and formatted amount, each followed by "|". Two charges give
    ''' CHG|c1|u1|a1|c2|u2|a2| with a trailing separator. With no charges it returns False and
    ''' leaves text empty, so GetEtxLines adds no CHG line.
    ''' </summary>
    Private Function TryGetCHG(ByRef text As String) As Boolean
        text = String.Empty
        If m_quote.AdditionalCharges.Count > 0 Then
            Dim sb As New StringBuilder
            sb.Append("CHG").Append("|")
            For Each chg In m_quote.AdditionalCharges
                sb.AppendFormat("{1}{0}{2}{0}{3}{0}", "|", chg.ChargeCode, chg.UserInput, FormatFunctions.FormatDoubleToString(chg.AdditionalCharge))
            Next
            text = sb.ToString
            sb = Nothing
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' End record whose fourth field is GetDetailCount, the summed count, not the number of
    ''' DetailData entries.
    ''' </summary>
    Private Function GetEOQ() As String
        Dim array(3) As String
        array(0) = "EOQ"
        array(1) = "End of Order/Quote"
        array(2) = m_quote.QuoteNumber
        array(3) = GetDetailCount.ToString
        Return FormatFunctions.FormatArrayToString(array)
    End Function
    ''' <summary>
    ''' The quote comments go out as a single field without trimming, unlike the notes in HDN.
    ''' </summary>
    Private Function GetHDC() As String
        Dim array(1) As String
        array(0) = "HDC"
        array(1) = m_quote.Comments
        Return FormatFunctions.FormatArrayToString(array)
    End Function
    ''' <summary>
    ''' Missing QuoteNotes gives an empty notes field; notes that are present are trimmed of leading
    ''' and trailing spaces.
    ''' </summary>
    Private Function GetHDN() As String
        Dim notes As String = String.Empty

        If m_quote.QuoteNotes IsNot Nothing Then
            notes = Trim(m_quote.QuoteNotes.Notes)
        End If

        Dim array(1) As String
        array(0) = "HDN"
        array(1) = notes
        Return FormatFunctions.FormatArrayToString(array)
    End Function
    ''' <summary>
    ''' Chooses the entity in priority order: "CE" for a service case marked installed, then the
    ''' licence's transfer entity for the catalog's CompanyEPCID, then the settings' Entity. An
    ''' empty result at any step falls through to the next one. The result is upper-cased, so a
    ''' settings entity of "ab" exports as "AB". Both HDR and ORD call this.
    ''' </summary>
    Public Function GetQuoteEntity() As String
        Dim entity As String = String.Empty
        If m_quote.IsServiceCase AndAlso m_quote.ServiceCase.Installed = True Then
            entity = "CE"
        End If
        If String.IsNullOrEmpty(entity) Then
            Dim companyEntity As String = QQContainer.CatalogManager.License.GetTransferEntity(m_catalog.CatalogConfig.CompanyEPCID)
            If Not String.IsNullOrEmpty(companyEntity) Then
                entity = companyEntity
            End If
        End If
        If String.IsNullOrEmpty(entity) Then
            entity = m_quoteSettings.Entity
        End If
        Return entity.ToUpper
    End Function
    ''' <summary>
    ''' Market record of eight slots. Only commercial-agricultural projects get the "001" flag plus
    ''' floor count, ASG number and project GUID; every other building type writes "000" and empty
    ''' strings for those fields. The building type is written as its enum number padded to three
    ''' digits.
    ''' </summary>
    Private Function GetMKT() As String
        Dim array(7) As String
        array(0) = "MKT"

        If (m_quote.QuoteProject.BuildingType <> BuildingTypes.None AndAlso m_quote.QuoteProject.BuildingType = BuildingTypes.CommercialAgricultural) Then
            array(1) = "001"
            array(2) = CInt(m_quote.QuoteProject.BuildingType).ToString("000")
            Dim constrTypeStr As String = CInt(m_quote.ConstructionType).ToString
            ' A construction type whose number has more than one digit is cut to its first digit
            ' unless it is Unknown: a value of 23 becomes 2 and then "002", while a single-digit 5
            ' becomes "005".
            If (constrTypeStr.Length > 1 AndAlso m_quote.ConstructionType <> ConstructionTypes.Unknown) Then
                constrTypeStr = CType(constrTypeStr.Substring(0, 1), Integer).ToString("000")
            Else
                constrTypeStr = CType(constrTypeStr, Integer).ToString("000")
            End If
            array(3) = constrTypeStr
            array(4) = m_quote.QuoteProject.NumberOfFloors.ToString("000")
            array(5) = m_quote.QuoteProject.ASGNumber
            array(6) = m_quote.QuoteProject.ProjectGuid.ToString()
        Else
            array(1) = "000"
            array(2) = CInt(m_quote.QuoteProject.BuildingType).ToString("000")
            Dim constrTypeStr As String = CInt(m_quote.ConstructionType).ToString

            If (constrTypeStr.Length > 1 AndAlso m_quote.ConstructionType <> ConstructionTypes.Unknown) Then
                constrTypeStr = CType(constrTypeStr.Substring(0, 1), Integer).ToString("000")
            Else
                constrTypeStr = CType(constrTypeStr, Integer).ToString("000")
            End If

            array(3) = constrTypeStr
            array(4) = ""
            array(5) = ""
            array(6) = ""
        End If
        Return FormatFunctions.FormatArrayToString(array)
    End Function

    Private Sub GetSelectedConstructionType(ByVal constructionTypeStr As String, ByVal constructionTypeInt As String)

        Select Case m_quote.QuoteProject.BuildingType

            Case BuildingTypes.None
                constructionTypeStr = CInt(m_quote.ConstructionType).ToString
                constructionTypeInt = EnumerationFunctions.GetText(m_quote.ConstructionType, ConversionFunctions.StandardCultureInfo)
        End Select

        Select Case m_quote.ConstructionType

            Case ConstructionTypes.SelfStorage
                Select Case m_quote.QuoteProject.BuildingType
                    Case BuildingTypes.Residential
                        constructionTypeStr = EnumerationFunctions.GetText(ConstructionTypes.SelfStorageResidential, ConversionFunctions.StandardCultureInfo)
                        constructionTypeInt = CInt(ConstructionTypes.SelfStorageResidential).ToString
                    Case BuildingTypes.Unknown
                        constructionTypeStr = EnumerationFunctions.GetText(ConstructionTypes.Unknown, ConversionFunctions.StandardCultureInfo)
                        constructionTypeInt = CInt(ConstructionTypes.Unknown).ToString
                    Case BuildingTypes.None
                        constructionTypeStr = CInt(m_quote.ConstructionType).ToString
                        constructionTypeInt = EnumerationFunctions.GetText(m_quote.ConstructionType, ConversionFunctions.StandardCultureInfo)
                    Case Else
                        constructionTypeStr = EnumerationFunctions.GetText(ConstructionTypes.SelfStorageOneStoryOrMultistory, ConversionFunctions.StandardCultureInfo)
                        constructionTypeInt = CInt(ConstructionTypes.SelfStorageOneStoryOrMultistory).ToString
                End Select
                Exit Sub

            Case ConstructionTypes.Garage
                Select Case m_quote.QuoteProject.BuildingType
                    Case BuildingTypes.Residential
                        constructionTypeStr = EnumerationFunctions.GetText(ConstructionTypes.ResGarage, ConversionFunctions.StandardCultureInfo)
                        constructionTypeInt = CInt(ConstructionTypes.ResGarage).ToString
                    Case BuildingTypes.Unknown
                        constructionTypeStr = EnumerationFunctions.GetText(ConstructionTypes.Unknown, ConversionFunctions.StandardCultureInfo)
                        constructionTypeInt = CInt(ConstructionTypes.Unknown).ToString
                    Case BuildingTypes.None
                        constructionTypeStr = CInt(m_quote.ConstructionType).ToString
                        constructionTypeInt = EnumerationFunctions.GetText(m_quote.ConstructionType, ConversionFunctions.StandardCultureInfo)
                    Case Else
                        constructionTypeStr = EnumerationFunctions.GetText(ConstructionTypes.OtherGarage, ConversionFunctions.StandardCultureInfo)
                        constructionTypeInt = CInt(ConstructionTypes.OtherGarage).ToString
                End Select
                Exit Sub

            Case ConstructionTypes.Unknown
                constructionTypeStr = EnumerationFunctions.GetText(ConstructionTypes.Unknown, ConversionFunctions.StandardCultureInfo)
                constructionTypeInt = CInt(ConstructionTypes.Unknown).ToString
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' Header record of 69 fields (indexes 0 to 68). The array index, not the statement order,
    ''' fixes each field's position, so sold-to and ship-to values assigned out of sequence still
    ''' land in their slots; adding a field in the middle moves every later field.
    ''' </summary>
    Private Function GetHDR() As String

        Dim array(68) As String
        array(0) = "HDR"
        array(1) = GetQuoteEntity()
        array(2) = m_catalog.DBVersion
        ' Version of the running application, distinct from the catalog database version in field
        ' 2.
        array(3) = My.Application.Info.Version.ToString
        array(4) = QQContainer.Settings.SiteID
        array(5) = m_quote.ItemID
        array(6) = m_quote.QuoteNumber
        array(7) = FormatFunctions.FormatDateToString(m_quote.QuoteDate, FormatFunctions.DateTimeFormats.DefaultDateTime)
        array(8) = "0"
        array(9) = FormatFunctions.FormatDateToString(m_quote.ModifiedDate, FormatFunctions.DateTimeFormats.DefaultDateTime)
        array(10) = FormatFunctions.FormatDoubleToString(m_quote.ListTotal)
        array(11) = FormatFunctions.FormatDoubleToString(m_quote.NetTotal)
        array(12) = m_quote.SalesmanName
        ' Field 13 falls back to the quote number when the customer PO is null or empty.
        If String.IsNullOrEmpty(m_quote.CustomerPO) Then
            array(13) = m_quote.QuoteNumber
        Else
            array(13) = m_quote.CustomerPO
        End If
        array(14) = "0"
        array(15) = m_quote.SDACode
        array(16) = "0"
        array(17) = m_quote.Status
        array(18) = String.Empty

        With m_quote.SoldTo
            Dim entCust As String = .EndCustomerID
            ' A numeric end-customer ID shorter than six characters is left-padded with zeros, so
            ' "4521" becomes "004521"; non-numeric IDs pass through unchanged. The result goes to
            ' field 42.
            If IsNumeric(entCust) Then
                If Len(entCust) < 6 Then entCust = entCust.PadLeft(6, "0"c)
            End If
            array(19) = .ItemID
            array(20) = .Name
            array(21) = .Contact
            array(22) = .Address
            array(23) = .City
            array(24) = .State
            array(25) = .Zip
            array(26) = .Country
            array(27) = .Phone
            array(28) = .Fax
            array(42) = entCust
            array(55) = .EMailAddress
            array(57) = .CellPhone
        End With

        ' For a service case shipped to the customer, the ship-to block is written as empty
        ' strings instead of the quote's ShipTo address.
        Dim isServiceInWarrantyOnly As Boolean = False
        If m_quote.IsServiceCase Then
            If m_quote.ServiceCase.ShipTo = EServiceOrderShipTo.Customer Then
                isServiceInWarrantyOnly = True
            End If
        End If

        If Not isServiceInWarrantyOnly Then
            With m_quote.ShipTo
                array(29) = .Name
                array(54) = .Contact
                array(30) = .Address
                array(31) = .City
                array(32) = .State
                array(33) = .Zip
                array(34) = .Country
                array(35) = .Phone
                array(56) = .EMailAddress
                array(58) = .CellPhone
            End With
        Else
            array(29) = String.Empty
            array(54) = String.Empty
            array(30) = String.Empty
            array(31) = String.Empty
            array(32) = String.Empty
            array(33) = String.Empty
            array(34) = String.Empty
            array(35) = String.Empty
        End If


        array(36) = m_quote.Reference
        array(37) = m_quote.Project
        array(38) = QQContainer.Settings.CustEmailAddress
        array(39) = String.Empty

        ' The custom colour charge is read per catalog, here for m_catalogId.
        array(40) = FormatFunctions.FormatDoubleToString(m_quote.CustomColourCharge(m_catalogId))
        ' All taxes go into one field: each is its description and formatted rate joined by a
        ' comma, and taxes are separated by semicolons, e.g. "State,r1;City,r2". No taxes gives an
        ' empty field.
        Dim taxBuilder As New Text.StringBuilder
        For Each taxRate In m_quote.Taxes
            If taxBuilder.Length > 0 Then taxBuilder.Append(";"c)
            Dim rateString As String = taxRate.Description & "," & FormatFunctions.FormatDoubleToString(taxRate.Rate)
            taxBuilder.Append(rateString)
        Next
        array(41) = taxBuilder.ToString
        taxBuilder = Nothing
        array(43) = m_catalog.CatalogConfig.TitanCatalogID
        array(44) = m_catalogId.ToString
        array(45) = m_quoteSettings.PriceVersion
        array(46) = m_quote.Phase
        array(47) = m_quote.Model
        array(48) = m_quote.Elevation
        array(49) = m_quote.LotNo
        array(50) = m_quote.ContractNo
        array(51) = m_quote.GetOrderCode
        array(52) = FormatFunctions.FormatDateToString(m_quote.GetRequestedDate, FormatFunctions.DateTimeFormats.ShortDate)
        array(53) = CInt(m_quote.ShippingMethod)
        array(59) = StringFunctions.StringFromBool(m_quote.AccrueTax2ToTax1)
        array(60) = m_quote.StoreNumber
        array(61) = FormatFunctions.FormatDoubleToString(m_quote.StoreDeposit)
        array(62) = m_quote.THDOrderNumber
        array(63) = StringFunctions.StringFromBool(m_quote.UseEndCustDiscount)
        array(64) = m_quote.JobName

        ' Picks the construction type exported in fields 65 and 66. Self-storage and garage are
        ' refined by building type: residential maps to the residential variant, Unknown to
        ' Unknown, None keeps the quote's own type, and any other building type maps to the
        ' generic variant. Every other construction type is exported as it is. The text comes from
        ' EnumerationFunctions.GetText with the fixed StandardCultureInfo rather than the user's
        ' culture.
        Dim constrText As String = ""
        Dim constrNumber As String = ""
        Select Case m_quote.ConstructionType
            Case ConstructionTypes.SelfStorage
                Select Case m_quote.QuoteProject.BuildingType
                    Case BuildingTypes.Residential
                        constrText = EnumerationFunctions.GetText(ConstructionTypes.SelfStorageResidential, ConversionFunctions.StandardCultureInfo)
                        constrNumber = CInt(ConstructionTypes.SelfStorageResidential).ToString
                    Case BuildingTypes.Unknown
                        constrText = EnumerationFunctions.GetText(ConstructionTypes.Unknown, ConversionFunctions.StandardCultureInfo)
                        constrNumber = CInt(ConstructionTypes.Unknown).ToString
                    Case BuildingTypes.None
                        constrText = EnumerationFunctions.GetText(m_quote.ConstructionType, ConversionFunctions.StandardCultureInfo)
                        constrNumber = (CInt(m_quote.ConstructionType)).ToString
                    Case Else
                        constrText = EnumerationFunctions.GetText(ConstructionTypes.SelfStorageOneStoryOrMultistory, ConversionFunctions.StandardCultureInfo)
                        constrNumber = CInt(ConstructionTypes.SelfStorageOneStoryOrMultistory).ToString
                End Select
            Case ConstructionTypes.Garage
                Select Case m_quote.QuoteProject.BuildingType
                    Case BuildingTypes.Residential
                        constrText = EnumerationFunctions.GetText(ConstructionTypes.ResGarage, ConversionFunctions.StandardCultureInfo)
                        constrNumber = CInt(ConstructionTypes.ResGarage).ToString
                    Case BuildingTypes.Unknown
                        constrText = EnumerationFunctions.GetText(ConstructionTypes.Unknown, ConversionFunctions.StandardCultureInfo)
                        constrNumber = CInt(ConstructionTypes.Unknown).ToString
                    Case BuildingTypes.None
                        constrText = EnumerationFunctions.GetText(m_quote.ConstructionType, ConversionFunctions.StandardCultureInfo)
                        constrNumber = (CInt(m_quote.ConstructionType)).ToString
                    Case Else
                        constrText = EnumerationFunctions.GetText(ConstructionTypes.OtherGarage, ConversionFunctions.StandardCultureInfo)
                        constrNumber = CInt(ConstructionTypes.OtherGarage).ToString
                End Select
            Case ConstructionTypes.Unknown
                constrText = EnumerationFunctions.GetText(ConstructionTypes.Unknown, ConversionFunctions.StandardCultureInfo)
                constrNumber = CInt(ConstructionTypes.Unknown).ToString

            Case Else
                constrText = EnumerationFunctions.GetText(m_quote.ConstructionType, ConversionFunctions.StandardCultureInfo)
                constrNumber = (CInt(m_quote.ConstructionType)).ToString

        End Select

        array(65) = constrNumber
        array(66) = constrText
        array(67) = StringFunctions.StringFromBool(Quote.RepriceQuote)
        ' Export timestamp taken at call time, so two calls on the same quote produce different
        ' values in field 68.
        array(68) = FormatFunctions.FormatDateToString(Now, FormatFunctions.DateTimeFormats.DefaultDateTime)

        Return FormatFunctions.FormatArrayToString(array)
    End Function
    ''' <summary>
    ''' Discount record built by hand. Orders list the manufacturer discounts for this catalog as
    ''' |key;value. Quotes list customer discounts grouped by catalog as
    ''' |catalogId/key;value/key;value, skipping any catalog whose discount data has a Count of 0.
    ''' With nothing to list, the record is just "HDS". Values are formatted by passing 2 to
    ''' FormatDoubleToString.
    ''' </summary>
    Private Function GetHDS() As String
        Dim sb As New StringBuilder()
        sb.Append("HDS")
        If m_quote.IsOrder Then
            For Each discount In m_quote.Discounts(m_catalogId).GetManufacturerDiscount(m_catalogId).DiscountDictionary
                sb.Append("|")
                sb.Append(discount.Key)
                sb.Append(";")
                sb.Append(FormatFunctions.FormatDoubleToString(discount.Value, 2))
            Next
        Else
            Dim discounts = m_quote.Discounts(m_catalogId).GetCustomerDiscounts(m_catalogId)
            For Each customerDiscount In discounts
                Dim discountCatalogId = customerDiscount.Key
                Dim discountData = customerDiscount.Value
                If discountData.Count() > 0 Then
                    sb.Append("|")
                    sb.Append(discountCatalogId)
                    For Each discount In discountData.DiscountDictionary
                        sb.Append("/")
                        sb.Append(discount.Key)
                        sb.Append(";")
                        sb.Append(FormatFunctions.FormatDoubleToString(discount.Value, 2))
                    Next
                End If
            Next
        End If


        Return sb.ToString
    End Function

    ''' <summary>
    ''' Order record, added only for replacement orders, carrying the entity, the TitanOrderNumber
    ''' and the summed detail count.
    ''' </summary>
    Private Function GetORD() As String
        Dim array(3) As String
        array(0) = "ORD"
        array(1) = GetQuoteEntity()
        array(2) = m_quote.TitanOrderNumber
        array(3) = GetDetailCount.ToString
        Return FormatFunctions.FormatArrayToString(array)
    End Function
    ''' <summary>
    ''' Payment record, added for orders and replacement orders. Card type and payment type are
    ''' written as their enum numbers, and the expiry date uses the short date format.
    ''' </summary>
    Private Function GetPFD() As String
        Dim array(12) As String
        array(0) = "PFD"
        With m_quote.Payments
            array(1) = CInt(.CardType).ToString
            array(2) = .CardLastDigits.ToString
            array(3) = .CardSecurityCode
            array(4) = FormatFunctions.FormatDateToString(.CardExpiryDate, FormatFunctions.DateTimeFormats.ShortDate)
            array(5) = .CardBillingAddress
            array(6) = .CardBillingZipcode
            array(7) = FormatFunctions.FormatDoubleToString(.DepositAmount)
            array(8) = CInt(.PaymentType).ToString
            array(9) = .PaymentMethod
            array(10) = .CustomerBankInfo
            array(11) = .CheckNumber.ToString
            array(12) = .AuthorizationNumber
        End With

        Return FormatFunctions.FormatArrayToString(array)
    End Function


    ''' <summary>
    ''' Service case record of 28 fields, added first in GetEtxLines when the quote is a service
    ''' case. Booleans go through StringFunctions.StringFromBool and ShipTo is written as its enum
    ''' number.
    ''' </summary>
    Private Function GetServiceCaseCAS() As String
        Dim array(27) As String
        Dim serviceCase = m_quote.ServiceCase
        array(0) = "CAS"
        array(1) = StringFunctions.StringFromBool(serviceCase.Installed)
        array(2) = serviceCase.ContactFirstName
        array(3) = serviceCase.ContactLastName
        array(4) = serviceCase.ContactDayPhone
        array(5) = CInt(serviceCase.ShipTo).ToString
        array(6) = serviceCase.OwnerFirstName
        array(7) = serviceCase.OwnerLastName
        array(8) = serviceCase.OwnerDayPhone
        array(9) = serviceCase.OwnerEvePhone
        array(10) = serviceCase.OwnerEmail
        array(11) = serviceCase.StructAddress
        array(12) = serviceCase.StructCity
        array(13) = serviceCase.StructState
        array(14) = serviceCase.StructZip
        array(15) = serviceCase.StructProject
        array(16) = serviceCase.StructLot
        array(17) = serviceCase.StructPhase
        array(18) = serviceCase.StructCountry
        array(19) = serviceCase.Builder
        array(20) = serviceCase.BuilderPhone
        array(21) = serviceCase.BuilderCellPhone
        array(22) = serviceCase.BuilderEmail
        array(23) = StringFunctions.StringFromBool(serviceCase.InspectionRequested)
        array(24) = StringFunctions.StringFromBool(serviceCase.HasExistingCase)
        array(25) = serviceCase.CaseNumber
        array(26) = StringFunctions.StringFromBool(serviceCase.IsChargedService)
        array(27) = serviceCase.ContactEMailAddress
        Return FormatFunctions.FormatArrayToString(array)
    End Function

    ''' <summary>
    ''' Closing marker, added last for service cases so that everything from the CAS record onward
    ''' forms one block.
    ''' </summary>
    Private Function GetServiceCaseCSE() As String
        Dim array(1) As String
        array(0) = "CSE"
        array(1) = "End of Service Case"
        Return FormatFunctions.FormatArrayToString(array)
    End Function

    ''' <summary>
    ''' Field 11 stamps each incident with this instance's catalog ID; the installation date uses
    ''' the short date format.
    ''' </summary>
    Private Function GetProductIncidentPRI(ByVal incident As EltaVex.QuickQuote.Interfaces.OrderEngine.IProductIncident) As String
        Dim values(11) As String
        values(0) = "PRI"
        values(1) = incident.PartID
        values(2) = incident.FailureCode
        values(3) = incident.OrderNumber
        values(4) = incident.LineNumber
        values(5) = incident.ProductGroup
        values(6) = incident.IncidentMethodID
        values(7) = incident.Location
        values(8) = incident.IncidentQuantity
        values(9) = FormatFunctions.FormatDateToString(incident.InstallationDate, FormatFunctions.DateTimeFormats.ShortDate)
        values(10) = incident.Entity
        values(11) = m_catalogId.ToString
        Return FormatFunctions.FormatArrayToString(values)
    End Function

    Private Function GetProductIncidentPRC(ByVal incident As EltaVex.QuickQuote.Interfaces.OrderEngine.IProductIncident) As String
        Dim values(1) As String
        values(0) = "PRC"
        values(1) = incident.Comments
        Return FormatFunctions.FormatArrayToString(values)
    End Function

    ''' <summary>
    ''' Emits a PRI line followed by its PRC comments line for each product incident, keeping each
    ''' pair adjacent; a case with no incidents returns an empty list.
    ''' </summary>
    Private Function GetProductIncidentLines() As List(Of String)
        Dim lineList As New List(Of String)
        Dim serviceCase = m_quote.ServiceCase
        For Each incident In serviceCase.ProductIncidents
            lineList.Add(GetProductIncidentPRI(incident))
            lineList.Add(GetProductIncidentPRC(incident))
        Next
        Return lineList
    End Function

    ''' <summary>
    ''' Concatenates every DetailData's custom DXF file list in detail order; the same file
    ''' appearing under several details is kept each time.
    ''' </summary>
    Public Function GetCustomDxfFiles() As List(Of String)

        Dim dxfList As New List(Of String)
        If m_detailDataList.Count > 0 Then
            For Each detailItem In m_detailDataList
                dxfList.AddRange(detailItem.GetCustomDxfFiles)
            Next
        End If
        Return dxfList

    End Function

    ''' <summary>
    ''' Exports all kept details, including those flagged IsNonEltaVexItem.
    ''' </summary>
    Public Function GetEtxLines() As List(Of String)
        Return GetEtxLines(False)
    End Function

    ''' <summary>
    ''' Returns an empty list when no details were kept for this catalog, so no header or end record
    ''' is produced. Otherwise the records follow this order: CAS for service cases, HDR, ORD for
    ''' replacement orders, PFD for orders or replacement orders, CHG when charges exist, HDC, HDN,
    ''' HDS, each detail's lines, incident pairs for service cases, MKT, EOQ, and finally CSE for
    ''' service cases.
    ''' </summary>
    Public Function GetEtxLines(ByVal jwItemsOnly As Boolean) As List(Of String)
        Dim lineList As New List(Of String)
        If m_detailDataList.Count > 0 Then

            If m_quote.IsServiceCase Then
                lineList.Add(GetServiceCaseCAS)
            End If

            lineList.Add(GetHDR)
            If m_quote.IsReplacementOrder Then
                lineList.Add(GetORD)
            End If

            If m_quote.IsOrder OrElse m_quote.IsReplacementOrder Then
                lineList.Add(GetPFD)
            End If

            Dim chgStr As String = String.Empty

            If TryGetCHG(chgStr) Then
                lineList.Add(chgStr)
            End If

            lineList.Add(GetHDC())
            lineList.Add(GetHDN())
            lineList.Add(GetHDS)
            For Each detailItem In m_detailDataList
                ' With jwItemsOnly, the lines of other manufacturers' items are left out.
                If Not (jwItemsOnly AndAlso detailItem.Detail.IsNonEltaVexItem) Then
                    lineList.AddRange(detailItem.GetEtxLines())
                End If
            Next
            If m_quote.IsServiceCase Then
                lineList.AddRange(GetProductIncidentLines())
            End If

            lineList.Add(GetMKT)
            lineList.Add(GetEOQ)

            If m_quote.IsServiceCase Then
                lineList.Add(GetServiceCaseCSE())
            End If

        End If
        Return lineList
    End Function

End Class
End Namespace
