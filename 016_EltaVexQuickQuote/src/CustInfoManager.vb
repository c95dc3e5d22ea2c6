Option Explicit On
Option Strict On

Imports System.Globalization
Imports System.IO
Imports System.Text
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports NLog

Public Class CustInfoManager
    Private m_catalogInfo As ICatalogInfo
    Private m_cryptoKey As String
    Private m_customerData As New Dictionary(Of String, DataSet)
    Private m_discountTypes As Dictionary(Of String, String)
    Private m_pricingDbDate As Date
    Private m_logger As Logger = LogManager.GetCurrentClassLogger()
    Private m_date As Date
    ''' <summary>
    ''' Constructor for the CustInfoManager object.
    ''' </summary>
    ''' <param name="catalogInfo">Catalog info object for this MIDEVIO ID.</param>
    ''' <param name="pricingDbDate">Last modified date of the pricing database in-use</param>
    ''' <param name="discountTypes">Dictionary containing a list of the discount types in the discounts table of the pricing database in-use</param>
    Public Sub New(catalogInfo As ICatalogInfo, pricingDbDate As DateTime, discountTypes As Dictionary(Of String, String))
        m_catalogInfo = catalogInfo
        m_pricingDbDate = pricingDbDate
        m_discountTypes = discountTypes
        m_cryptoKey = catalogInfo.GetProperty("0")
        m_cryptoKey = System.Text.Encoding.ASCII.GetString(System.Text.Encoding.Unicode.GetBytes(m_cryptoKey))
        m_cryptoKey = Left(m_cryptoKey, InStr(1, m_cryptoKey, vbNullChar) - 1)
    End Sub

    Public ReadOnly Property CustInfoDate As Date
        Get
            Return m_date
        End Get
    End Property

    ''' <summary>
    ''' This method clears a customer info data collection from the member variables and performance counters.
    ''' </summary>
    Public Sub Clear()
        m_customerData.Clear()
        m_discountTypes.Clear()
        CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.customerData)
        CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.discountTypes)
    End Sub

    ''' <summary>
    ''' Checks whether customer info data is loaded in the CustInfoManager cache for the given customer.
    ''' </summary>
    ''' <param name="customerNumber">Number of the customer for which customer info data is checked.</param>
    ''' <returns>True if the given customer has customer info data loaded in the CustInfoManager cache.</returns>
    Public Function CustomerHasData(customerNumber As String) As Boolean
        If String.IsNullOrEmpty(customerNumber) Then
            Return False
        End If

        Return m_customerData.ContainsKey(customerNumber)
    End Function

    ''' <summary>
    ''' Checks whether PRIC_DISC data for the given customer is loaded in the CustInfoManager cache.
    ''' </summary>
    ''' <param name="customerNumber">Number of the customer for which PRIC_DISC data is checked.</param>
    ''' <returns>True if the given customer has PRIC_DISC data loaded in the CustInfoManager cache.</returns>
    Public Function CustomerHasPricDisc(customerNumber As String) As Boolean
        On Error GoTo ErrHandler

        If String.IsNullOrEmpty(customerNumber) Then
            Return False
        End If

        Dim ds As DataSet = Nothing
        If m_customerData.TryGetValue(customerNumber, ds) Then
            If ds.Tables.Contains("pric_disc") Then
                Dim oRows() As DataRow
                Dim oTable As DataTable
                Dim sWhere As String

                sWhere = "cust_no = '" & customerNumber & "'"
                oTable = ds.Tables("pric_disc")
                oRows = oTable.Select(sWhere)
                If oRows.Length() > 0 Then Return True
            End If
        End If

        Return False

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.CustomerHasPricDisc(customerNumber)", customerNumber)
    End Function

    ''' <summary>
    ''' Get the charge customer number for the given customer number and entity from the
    ''' cust_ent data in the CustInfoManager cache.
    ''' </summary>
    ''' <param name="customerNumber">Number of the customer for which the charge customer number is retrieved.</param>
    ''' <param name="entity">Entity code to look up.</param>
    ''' <returns>Charge customer number for the given entity, or an empty string if none is found.</returns>
    Public Function GetCustEnt(customerNumber As String, entity As String) As String
        Dim custEnt = String.Empty

        Try
            Dim ds As DataSet = Nothing
            If Not String.IsNullOrEmpty(customerNumber) AndAlso m_customerData.TryGetValue(customerNumber, ds) Then
                If ds.Tables.Contains("cust_ent") Then
                    Dim oRows() As DataRow = ds.Tables("cust_ent").Select("entity_code = '" & entity & "'")
                    If oRows.Length() > 0 Then
                        custEnt = DataRowFunctions.GetStringFromDataRow(oRows(0), "cust_charge_num", String.Empty)

                    End If
                End If
            End If
        Catch ex As Exception
            m_logger.ErrorException("customerNumber=" & customerNumber, ex)
            Throw
        End Try
        Return custEnt
    End Function

    ''' <summary>
    ''' Get the charge customer number for the given customer number from the
    ''' CustInfoManager cache.
    ''' </summary>
    ''' <param name="customerNumber">Number of the customer for which the charge customer number is retrieved.</param>
    ''' <param name="entity">Entity code used to look for an entity-specific charge customer.</param>
    ''' <returns>Charge customer number sourced from the CustInfoManager cache for the given customer number or an empty
    ''' string if the customer number is not part of the CustInfoManager cache or if no charge customer is populated for the
    ''' given customer number.</returns>
    Public Function GetChargeCustForCustNo(customerNumber As String, entity As String) As String
        On Error GoTo ErrHandler

        Dim chargeCust = String.Empty
        Dim ds As DataSet = Nothing
        If Not String.IsNullOrEmpty(customerNumber) AndAlso m_customerData.TryGetValue(customerNumber, ds) Then
            chargeCust = GetCustEnt(customerNumber, entity)

            'If entity override wasn't found, just look for the overall charge_cust.
            If String.IsNullOrEmpty(chargeCust) Then
                If ds.Tables.Contains("customer") Then
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Hit)
                    Dim oTable As DataTable = ds.Tables("customer")
                    If oTable.Rows.Count > 0 Then
                        chargeCust = DataRowFunctions.GetStringFromDataRow(oTable.Rows(0), "charge_cust", String.Empty)
                    End If
                End If
            End If
        ElseIf Not String.IsNullOrEmpty(customerNumber) Then
            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Miss)
        End If

        Return chargeCust
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.GetChargeCustForCustNo(customerNumber)", customerNumber)
    End Function

    ''' <summary>
    ''' Get the pricing group-level response string for the given customer number from the
    ''' CustInfoManager cache.
    ''' </summary>
    ''' <param name="customerNumber">Number of the customer for which response string is retrieved.</param>
    ''' <returns>Pricing group-level response string sourced from the CustInfoManager cache for the given customer number or an empty
    ''' string if the customer number is not part of the CustInfoManager cache or if the response string is not populated for the
    ''' given customer number.</returns>
    Public Function GetCustomerResponseString(customerNumber As String) As String
        On Error GoTo ErrHandler

        Dim customerResponseString = String.Empty
        Dim ds As DataSet = Nothing
        If Not String.IsNullOrEmpty(customerNumber) AndAlso m_customerData.TryGetValue(customerNumber, ds) Then
            If ds.Tables.Contains("customer") Then
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Hit)
                Dim oTable As DataTable = ds.Tables("customer")
                If oTable.Rows.Count > 0 Then
                    customerResponseString = DataRowFunctions.GetStringFromDataRow(oTable.Rows(0), "cust_resstr", String.Empty)
                End If
            End If
        ElseIf Not String.IsNullOrEmpty(customerNumber) Then
            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Miss)
        End If

        Return customerResponseString
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.GetCustomerResponseString(customerNumber)", customerNumber)
    End Function

    ''' <summary>
    ''' Gets the discount information for the given criteria.
    ''' </summary>
    ''' <param name="pricingGroup">Pricing group for which data is requested.</param>
    ''' <param name="customerNumber">Customer number for which data is requested.</param>
    ''' <param name="startDateToCheck">Minimum date for which data is requested</param>
    ''' <param name="endDateToCheck">Maximum date for which data is requested</param>
    ''' <returns>List of IPricDisc objects with the requested data (if any), or Nothing if no data is found</returns>
    Public Function GetDiscountDataByPricingGroup(pricingGroup As String, customerNumber As String, _
                                                  startDateToCheck As Nullable(Of Date), endDateToCheck As Nullable(Of Date)) _
                                                  As List(Of Interfaces.Model.IPricDisc)

        On Error GoTo ErrHandler

        Dim customerData As DataSet = Nothing
        If String.IsNullOrEmpty(customerNumber) OrElse (Not m_customerData.TryGetValue(customerNumber, customerData)) OrElse (customerData.Tables.Contains("pric_disc") = False) Then
            Return Nothing
        End If

        Dim discountTypesCode As String = String.Empty

        Dim sWhere As String = "eff_start_date, eff_end_date DESC"

        Dim pricingDbTable As DataTable = customerData.Tables("pric_disc")

        Dim expression As String
        Dim sb As New StringBuilder()
        sb.AppendFormat(" ( Cust_no = '{0}' ) AND ( Pricing_grp = '{1}' ) ", customerNumber, pricingGroup)
        If startDateToCheck.HasValue AndAlso endDateToCheck.HasValue = True Then
            Dim checkStartDate As String = CType(startDateToCheck, DateTime).ToString("MM/dd/yyyy")
            Dim checkEndDate As String = CType(endDateToCheck, DateTime).ToString("MM/dd/yyyy")
            sb.AppendFormat("AND ( ( eff_start_date <= #{0}# AND eff_end_date >= #{1}# )    OR ( eff_start_date <= #{0}# AND eff_end_date IS NULL )    OR ( eff_start_date IS NULL  AND eff_end_date IS NULL ) ) ", checkStartDate, checkEndDate)
        End If
        expression = sb.ToString()
        sb = Nothing

        Dim oRows() As DataRow = pricingDbTable.Select(expression, sWhere)
        Dim listToReturn As New List(Of Interfaces.Model.IPricDisc)()
        If oRows.Length > 0 Then
            Dim iRow As DataRow
            If pricingGroup.Equals("*") Then
                iRow = oRows(0)
                discountTypesCode = DataRowFunctions.GetStringFromDataRow(iRow, "disc_code")
                Dim oDiscountDescription = String.Empty
                If Not m_discountTypes.TryGetValue(discountTypesCode, oDiscountDescription) Then
                    discountTypesCode = String.Empty
                End If

                Dim percent As Double = Val(DataRowFunctions.GetStringFromDataRow(iRow, "percent"))
                Dim discount As New PricDisc(customerNumber, DataRowFunctions.GetStringFromDataRow(iRow, "disc_code"), pricingGroup, percent, DataRowFunctions.GetNullableDateFromDataRow(iRow, "eff_start_date"), DataRowFunctions.GetNullableDateFromDataRow(iRow, "eff_end_date"))
                listToReturn.Add(discount)
            Else
                For Each row In oRows
                    discountTypesCode = DataRowFunctions.GetStringFromDataRow(row, "disc_code")
                    Dim oDiscountDescription = String.Empty
                    If Not m_discountTypes.TryGetValue(discountTypesCode, oDiscountDescription) Then
                        discountTypesCode = String.Empty
                    End If
                    Dim percent As Double = Val(DataRowFunctions.GetStringFromDataRow(row, "percent"))
                    Dim discount As New PricDisc(customerNumber, DataRowFunctions.GetStringFromDataRow(row, "disc_code"), pricingGroup, percent, DataRowFunctions.GetNullableDateFromDataRow(row, "eff_start_date"), DataRowFunctions.GetNullableDateFromDataRow(row, "eff_end_date"))
                    listToReturn.Add(discount)
                Next
            End If
        End If

        If listToReturn IsNot Nothing AndAlso listToReturn.Count = 0 Then
            listToReturn = Nothing
        End If

        Return listToReturn

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.GetDiscountDataByPricingGroup(pricingGroup,customerNumber,startDateToCheck,endDateToCheck)", New Object() {pricingGroup, customerNumber, startDateToCheck, endDateToCheck})
    End Function

    Public Function GetJPricePromoData(customerNumber As String) As IDataReader
        On Error GoTo ErrHandler

        Dim ds As DataSet = Nothing
        Dim jPricePromoReader As IDataReader = Nothing

        If Not String.IsNullOrEmpty(customerNumber) AndAlso m_customerData.TryGetValue(customerNumber, ds) AndAlso ds.Tables.Contains("j_price_promo") Then
            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Hit)
            Dim sWhere As String = "cust_no = '" & customerNumber & "'"
            jPricePromoReader = CreateDataReaderFromDataset(ds, "j_price_promo", sWhere)
        ElseIf Not String.IsNullOrEmpty(customerNumber) Then
            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Miss)
        End If

        Return jPricePromoReader

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.GetJPricePromoData(customerNumber)", customerNumber)
    End Function

    ''' <summary>
    ''' Get the J-Price Promotion data for the given customer number from the
    ''' CustInfoManager cache that meets the criteria.
    ''' </summary>
    ''' <param name="customerNumber">Number of the customer for that promotion is parsed.</param>
    ''' <param name="activeDate">Date that promotion is active.</param>
    ''' <param name="searchCustNoWithStar">If True, only rows for the given customer number are returned; if False, rows with cust_no '*' are returned as well.</param>
    ''' <returns>J-Price Promotion data for the given customer number or Nothing.</returns>
    Public Function GetJPricePromoData(customerNumber As String, activeDate As Date, searchCustNoWithStar As Boolean) As IDataReader
        On Error GoTo ErrHandler

        Dim ds As DataSet = Nothing
        Dim jPricePromoReader As IDataReader = Nothing

        If Not String.IsNullOrEmpty(customerNumber) AndAlso m_customerData.TryGetValue(customerNumber, ds) AndAlso ds.Tables.Contains("j_price_promo") Then
            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Hit)
            Dim sWhere As New StringBuilder
            If searchCustNoWithStar Then
                sWhere.AppendFormat("cust_no = '{0}' ", customerNumber)
            Else
                sWhere.AppendFormat("(cust_no = '{0}' OR cust_no = '*') ", customerNumber)
            End If
            sWhere.AppendFormat(" AND start_date <= '{0}' AND end_date >= '{0}' ", activeDate.ToString("MM/dd/yyyy"))
            jPricePromoReader = CreateDataReaderFromDataset(ds, "j_price_promo", sWhere.ToString)
        ElseIf Not String.IsNullOrEmpty(customerNumber) Then
            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Miss)
        End If

        Return jPricePromoReader


ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.GetJPricePromoData(customerNumber,activeDate,searchCustNoWithStar)", New Object() {customerNumber, activeDate, searchCustNoWithStar})
    End Function

    ''' <summary>
    ''' Get a record from the J-Price Promotion table for the given customer number and discount type code from the
    ''' CustInfoManager cache that meets the criteria.
    ''' </summary>
    ''' <param name="customerNumber">Number of the customer for that promotion is parsed.</param>
    ''' <param name="promoCode">Promotion Code of the discount of interest.</param>
    ''' <returns>J-Price Promotion data for the given customer number or Nothing.</returns>
    Public Function GetJPricePromoRecord(customerNumber As String, promoCode As String) As IDataReader
        On Error GoTo ErrHandler

        Dim ds As DataSet = Nothing
        Dim jPricePromoReader As IDataReader = Nothing

        If Not String.IsNullOrEmpty(customerNumber) AndAlso m_customerData.TryGetValue(customerNumber, ds) AndAlso ds.Tables.Contains("j_price_promo") Then
            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Hit)
            Dim sWhere As String = String.Format("cust_no = '{0}' AND Promo_code = '{1}'", customerNumber, promoCode)
            jPricePromoReader = CreateDataReaderFromDataset(ds, "j_price_promo", sWhere)
        ElseIf Not String.IsNullOrEmpty(customerNumber) Then
            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customerData, CachePerformanceCounterManager.CacheActionType.Miss)
        End If

        Return jPricePromoReader


ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.GetJPricePromoRecord(customerNumber,promoCode)", New Object() {customerNumber, promoCode})
    End Function

    ''' <summary>
    ''' Get price version data from the CustInfoManager cache.
    ''' </summary>
    Public Function GetPriceVersionData() As IDataReader
        On Error GoTo ErrHandler

        If m_customerData.Count = 0 Then Return Nothing

        Dim ds As DataSet
        Dim custDS As DataSet = Nothing
        Dim newTable As DataTable = Nothing
        Dim row As DataRow

        Dim seenSets As New List(Of DataSet)
        Dim valIter As Dictionary(Of String, DataSet).ValueCollection.Enumerator = m_customerData.Values.GetEnumerator()
        While valIter.MoveNext()
            ds = valIter.Current
            If seenSets.Contains(ds) Then Continue While
            seenSets.Add(ds)
            If custDS Is Nothing Then
                custDS = ds
                newTable = CType(custDS.Tables("j_price_version").Clone, DataTable)
            End If
            Dim rows() As DataRow = ds.Tables("j_price_version").Select("cust_no <> '*'")
            For i As Integer = 0 To rows.Length - 1
                row = rows(i)
                newTable.ImportRow(row)
            Next
        End While

        valIter.Dispose()

        Dim versionRows() As DataRow = custDS.Tables("j_price_version").Select("cust_no = '*'")
        For i As Integer = 0 To versionRows.Length - 1
            row = versionRows(i)
            newTable.ImportRow(row)
        Next

        Return newTable.CreateDataReader

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.GetPriceVersionData")
    End Function

    ''' <summary>
    ''' Get the list of price versions from the CustInfoManager cache.
    ''' </summary>
    Public Function GetPriceVersionList() As List(Of Interfaces.Model.IPriceVersion)
        On Error GoTo ErrHandler

        If m_customerData.Count = 0 Then Return Nothing

        Dim priceVersionList As List(Of Interfaces.Model.IPriceVersion) = New List(Of Interfaces.Model.IPriceVersion)
        Using priceVersionsReader As IDataReader = GetPriceVersionData()
            If priceVersionsReader IsNot Nothing Then
                Dim custNumOrdinal As Integer = DataReaderFunctions.GetOrdinalFromDataReader(priceVersionsReader, "cust_no")
                Dim versionCodeOrdinal As Integer = DataReaderFunctions.GetOrdinalFromDataReader(priceVersionsReader, "version_code")
                Dim descriptionOrdinal As Integer = DataReaderFunctions.GetOrdinalFromDataReader(priceVersionsReader, "description")
                Dim endDateOrdinal As Integer = DataReaderFunctions.GetOrdinalFromDataReader(priceVersionsReader, "end_date")
                Dim startDateOrdinal As Integer = DataReaderFunctions.GetOrdinalFromDataReader(priceVersionsReader, "start_date")
                Dim inEntityOrdinal As Integer = DataReaderFunctions.GetOrdinalFromDataReader(priceVersionsReader, "in_entity")
                Dim custPricingGroupOrdinal As Integer = DataReaderFunctions.GetOrdinalFromDataReader(priceVersionsReader, "cust_pricing_grp")

                Dim defaultEndDate As New Date(9999, 12, 31)
                Dim defaultStartDate As New Date(1900, 1, 1)

                While priceVersionsReader.Read()
                    Dim versionItem As PriceVersion = New PriceVersion(
                DataReaderFunctions.GetStringFromDataReader(priceVersionsReader, custNumOrdinal, "*"),
                DataReaderFunctions.GetStringFromDataReader(priceVersionsReader, versionCodeOrdinal, String.Empty),
                DataReaderFunctions.GetDateFromDataReader(priceVersionsReader, startDateOrdinal, defaultStartDate),
                DataReaderFunctions.GetDateFromDataReader(priceVersionsReader, endDateOrdinal, defaultEndDate),
                DataReaderFunctions.GetStringFromDataReader(priceVersionsReader, descriptionOrdinal, String.Empty),
                DataReaderFunctions.GetStringFromDataReader(priceVersionsReader, inEntityOrdinal, "*"),
                DataReaderFunctions.GetStringFromDataReader(priceVersionsReader, custPricingGroupOrdinal, "*"),
                "*")
                    priceVersionList.Add(versionItem)
                End While
            End If
        End Using

        Return priceVersionList

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.GetPriceVersionList")
    End Function

    ''' <summary>
    ''' This method loads customer info data from XML into the CustInfoManager cache.
    ''' </summary>
    ''' <param name="custInfoXml">XML string of customer info data.</param>
    Public Sub LoadCustomerInfoData(custInfoXml As String)
        On Error GoTo ErrHandler

        Dim xmlDoc As New System.Xml.XmlDocument
        xmlDoc.XmlResolver = Nothing
        xmlDoc.LoadXml(custInfoXml)

        Dim xmlNode As System.Xml.XmlNode = xmlDoc.DocumentElement.SelectSingleNode("/qqcustinfo")
        Dim infoDate As DateTime = Nothing
        Dim dateString As String

        If xmlNode Is Nothing Then
            infoDate = DateTime.MinValue
        Else
            Dim dateAttr As System.Xml.XmlNode = xmlNode.Attributes.GetNamedItem("date")
            dateString = If(dateAttr Is Nothing, String.Empty, dateAttr.Value)
            DateTime.TryParse(dateString, m_date)
            If String.IsNullOrEmpty(dateString) OrElse Not DateTime.TryParse(dateString, ConversionFunctions.StandardCultureInfo, DateTimeStyles.None, infoDate) Then
                infoDate = DateTime.MinValue
            End If
        End If

        m_customerData.Clear()
        If (infoDate > m_pricingDbDate) Then
            Dim custNo As String
            Dim ds As DataSet
            For Each xmlNode In xmlDoc.SelectNodes("//data[@catalog-code='" + m_catalogInfo.CompanyEPCID.ToLowerInvariant() + "']")
                custNo = xmlNode.Attributes.GetNamedItem("cust-no").Value
                ds = New DataSet
                ds.ReadXml(New StringReader(xmlNode.InnerXml))
                CanonicalizeCustNoInDataset(ds, "customer", "cust_no")
                CanonicalizeCustNoInDataset(ds, "customer", "charge_cust")
                CanonicalizeCustNoInDataset(ds, "j_price_promo", "cust_no")
                CanonicalizeCustNoInDataset(ds, "j_price_version", "cust_no")
                CanonicalizeCustNoInDataset(ds, "pric_disc", "cust_no")
                CanonicalizeCustNoInDataset(ds, "cust_ent", "cust_num")
                CanonicalizeCustNoInDataset(ds, "cust_ent", "cust_charge_num")
                m_customerData(custNo) = ds

                If ds.Tables.Contains("cust_ent") Then
                    For Each entityRow As DataRow In ds.Tables("cust_ent").Rows
                        Dim custNum = DataRowFunctions.GetStringFromDataRow(entityRow, "cust_charge_num", String.Empty)
                        If Not String.IsNullOrEmpty(custNum) AndAlso Not m_customerData.ContainsKey(custNum) Then
                            m_customerData(custNum) = ds
                        End If
                    Next
                End If

            Next
        End If

        Return
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.LoadCustomerInfoData(custInfoXml)", custInfoXml)

    End Sub

    Private Sub CanonicalizeCustNoInDataset(ds As DataSet, tableName As String, columnName As String)
        On Error GoTo ErrHandler

        If (ds.Tables.Contains(tableName) = False) Then Exit Sub

        Dim dt As DataTable = ds.Tables(tableName)
        Dim columnIndex As Integer = dt.Columns.IndexOf(columnName)
        If (columnIndex < 0) Then Exit Sub

        For Each row As DataRow In dt.Rows
            row.Item(columnIndex) = StringFunctions.RegularizeCustNo(row.Item(columnIndex).ToString())
        Next row

        dt.AcceptChanges()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.CanonicalizeCustNo(ds,tableName,columnName)", New Object() {ds, tableName, columnName})
    End Sub

    ''' <summary>
    ''' Create a IDataReader containing data resulting from a query of the DataSet
    ''' </summary>
    ''' <param name="ds">Dataset</param>
    ''' <param name="tableName">Table name used for the query</param>
    ''' <param name="whereClause">Where clause used for the query</param>
    ''' <returns>IDataReader with results of query or Nothing</returns>
    Private Function CreateDataReaderFromDataset(ds As DataSet, tableName As String, whereClause As String) As IDataReader
        On Error GoTo ErrHandler

        Dim reader As DataTableReader = Nothing
        Dim ioTable As DataTable = ds.Tables(tableName)
        Dim newTable As DataTable = Nothing

        Dim rows() As DataRow = ioTable.Select(whereClause)
        If rows IsNot Nothing Then
            newTable = ioTable.Clone
            For Each row In rows
                newTable.ImportRow(row)
            Next
            reader = newTable.CreateDataReader
        End If

        If (reader IsNot Nothing AndAlso reader.HasRows = False) Then
            reader.Dispose()
            reader = Nothing
        End If

        Return reader
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("CustInfoManager.CreateDataReaderFromDataset(ds,tableName,whereClause)", New Object() {ds, tableName, whereClause})
    End Function

End Class
