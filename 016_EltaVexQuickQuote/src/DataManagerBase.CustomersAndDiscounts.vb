' Answers catalog, customer and discount lookups by reading tables through
' CreateDataReaderFromText or command objects, and memoizes most results in m_cache under a cache
' type plus a key. Each cached lookup holds the m_cache lock across the check, the query and the
' store, so no other thread sees the cache between a miss and its Add. For several cache types,
' key 0 holds a column-name-to-ordinal map built from the first reader and reused by later readers
' of that table. Customer-related answers consult the in-memory m_custInfo copy first and fall
' back to the cust_ent, customer and discount tables only when it has no data for that customer.
' Failures are logged together with the call's arguments and rethrown unchanged.
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Text
Imports Infralution.Localization
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.DataManagerCommands
Imports EltaVex.Utils
Imports EltaVex.QuickQuote.Attributer
Imports System.Runtime.CompilerServices
Imports EltaVex.QuickQuote.Config
Imports NLog
Imports NLog.Fluent

Partial Public MustInherit Class DataManagerBase
    Implements IDataManager

#Region "IDataManager Methods"

    ''' <summary>
    ''' Loads every book code for the generic name, then narrows them in memory by passing this
    ''' manager, the operating mode, entity, price version, size ranges, match values and visibility
    ''' flag to GetFilteredList on the loaded list.
    ''' </summary>
    Public Function GetBookCodes(ByVal operatingMode As OperatingModes, genericName As String, ByVal Optional entityId As String = "*", ByVal Optional priceVersion As String = Nothing, ByVal Optional sizeVal1 As Double? = Nothing, ByVal Optional sizeVal1Min As Double? = Nothing, ByVal Optional sizeVal1Max As Double? = Nothing, ByVal Optional sizeVal2 As Double? = Nothing, ByVal Optional sizeVal2Min As Double? = Nothing, ByVal Optional sizeVal2Max As Double? = Nothing, ByVal Optional sizeVal3 As Double? = Nothing, ByVal Optional sizeVal3Min As Double? = Nothing, ByVal Optional sizeVal3Max As Double? = Nothing, ByVal Optional matchVal1 As String = Nothing, ByVal Optional matchVal2 As String = Nothing, ByVal Optional matchVal3 As String = Nothing, ByVal Optional orderBy1 As String = Nothing, ByVal Optional orderBy2 As String = Nothing, ByVal Optional orderBy3 As String = Nothing, ByVal Optional checkVisibility As Boolean = True) As IBookCodeList Implements IDataManager.GetBookCodes

        ' An empty or Nothing generic name returns Nothing at once, without a query and without a
        ' log entry.
        If String.IsNullOrEmpty(genericName) Then
            Return Nothing
        End If

        Dim modelList As IBookCodeList = Nothing

        Try
            ' The unfiltered list comes from GetBookCodesByGeneric; filtering always happens
            ' afterwards in GetFilteredList, never in the query.
            Dim dbList As IBookCodeList = GetBookCodesByGeneric(genericName)
            modelList = dbList.GetFilteredList(Me, operatingMode,
                                               entityId:=entityId,
                                               priceVersion:=priceVersion,
                                               sizeVal1:=sizeVal1, sizeVal1Min:=sizeVal1Min, sizeVal1Max:=sizeVal1Max,
                                               sizeVal2:=sizeVal2, sizeVal2Min:=sizeVal2Min, sizeVal2Max:=sizeVal2Max,
                                               sizeVal3:=sizeVal3, sizeVal3Min:=sizeVal3Min, sizeVal3Max:=sizeVal3Max,
                                               matchVal1:=matchVal1, matchVal2:=matchVal2, matchVal3:=matchVal3,
                                               checkVisibility:=checkVisibility)
        Catch ex As Exception
            ' Every filter argument is logged so a failing call can be reproduced; the bare Throw
            ' that follows keeps the original stack trace for the caller.
            m_logger.ErrorException($"genericName={genericName}, entityId={entityId}, priceVersion={priceVersion}, sizeVal1={sizeVal1}, sizeVal1Min={sizeVal1Min}, sizeVal1Max={sizeVal1Max}, sizeVal2={sizeVal2}, sizeVal2Min={sizeVal2Min}, sizeVal2Max={sizeVal2Max}, sizeVal3={sizeVal3}, sizeVal3Min={sizeVal3Min}, sizeVal3Max={sizeVal3Max}, matchVal1={matchVal1}, matchVal2={matchVal2}, matchVal3={matchVal3}, checkVisibility={checkVisibility}", ex)
            Throw
        End Try

        Return modelList

    End Function
    ''' <summary>
    ''' Fetch the Book Attributes info from the J_BOOK_ATTR table.
    ''' </summary>
    ''' <param name="genericName">The Generic Item Name.</param>
    ''' <returns>Returns the Book Attributes info.</returns>
    ''' <remarks>Implements the IDataManager Interface.</remarks>
    Public Function GetBookCodeAttributes(genericName As String) As IBookCodeAttributes Implements IDataManager.GetBookCodeAttributes

        ' Nothing in gives Nothing out, and nothing is cached for it.
        If String.IsNullOrEmpty(genericName) Then
            Return Nothing
        End If

        Dim model As BookCodeAttributes = Nothing
        Dim obj As Object

        obj = Nothing
        ' The cache key is the generic name itself, so each name is read from j_book_attr once and
        ' then served from memory.
        SyncLock m_cache
            If (m_cache.TryGetValue(DataManagerCache.CacheType.BookCodeAttributes, genericName, obj)) Then
                model = obj
            Else
                ' EscapeSqlText doubles any single quote before the name is placed inside the
                ' quoted literal, e.g. AB'C becomes AB''C.
                Dim sql As String = String.Format("SELECT * FROM j_book_attr WHERE generic_item_no = '{0}' ", EscapeSqlText(genericName))
                Using dr As IDataReader = CreateDataReaderFromText(sql)
                    ' Only the first matching row is used; with no row the model stays Nothing,
                    ' and that Nothing is still stored under the name at the Add below.
                    If dr IsNot Nothing AndAlso dr.Read Then
                        Dim dict As Dictionary(Of String, Integer) = Nothing
                        ' Key 0 of this cache type holds the column-ordinal map from the first
                        ' reader; later reads reuse it, which relies on SELECT * returning the
                        ' same column order every time.
                        If (m_cache.TryGetValue(DataManagerCache.CacheType.BookCodeAttributes, 0, obj)) Then
                            dict = obj
                        Else
                            dict = DataReaderFunctions.GetOrdinals(dr)
                            m_cache.Add(DataManagerCache.CacheType.BookCodeAttributes, 0, dict)
                        End If
                        Dim ordAttr1 As Integer = DataReaderFunctions.GetOrdinal(dict, "attr1")
                        Dim ordAttr2 As Integer = DataReaderFunctions.GetOrdinal(dict, "attr2")
                        Dim ordAttr3 As Integer = DataReaderFunctions.GetOrdinal(dict, "attr3")
                        Dim ordMatchAttr1 As Integer = DataReaderFunctions.GetOrdinal(dict, "match_attr1")
                        Dim ordMatchAttr2 As Integer = DataReaderFunctions.GetOrdinal(dict, "match_attr2")
                        Dim ordMatchAttr3 As Integer = DataReaderFunctions.GetOrdinal(dict, "match_attr3")
                        ' The three match_type columns are read as text and converted with CBool,
                        ' so "True", "False" or numeric text convert, while any other text throws
                        ' InvalidCastException out of this method.
                        Dim ordMatchType1 As Integer = DataReaderFunctions.GetOrdinal(dict, "match_type1")
                        Dim ordMatchType2 As Integer = DataReaderFunctions.GetOrdinal(dict, "match_type2")
                        Dim ordMatchType3 As Integer = DataReaderFunctions.GetOrdinal(dict, "match_type3")
                        Dim ordUseBookCode As Integer = DataReaderFunctions.GetOrdinal(dict, "use_bookcode")
                        model = New BookCodeAttributes(genericName,
                                                 DataReaderFunctions.GetStringFromDataReader(dr, ordAttr1),
                                                 DataReaderFunctions.GetStringFromDataReader(dr, ordAttr2),
                                                 DataReaderFunctions.GetStringFromDataReader(dr, ordAttr3),
                                                 DataReaderFunctions.GetStringFromDataReader(dr, ordMatchAttr1),
                                                 DataReaderFunctions.GetStringFromDataReader(dr, ordMatchAttr2),
                                                 DataReaderFunctions.GetStringFromDataReader(dr, ordMatchAttr3),
                                                 CBool(DataReaderFunctions.GetStringFromDataReader(dr, ordMatchType1)),
                                                 CBool(DataReaderFunctions.GetStringFromDataReader(dr, ordMatchType2)),
                                                 CBool(DataReaderFunctions.GetStringFromDataReader(dr, ordMatchType3)),
                                                 DataReaderFunctions.GetBooleanFromDataReader(dr, ordUseBookCode))
                    End If
                End Using
                ' The model is stored under the generic name whether or not a row was found.
                m_cache.Add(DataManagerCache.CacheType.BookCodeAttributes, genericName, model)
            End If
        End SyncLock

        Return model
    End Function
    ''' <summary>
    ''' Fetch the Cert Xref info from the DB.
    ''' </summary>
    ''' <param name="accumNum">The Accum Number.</param>
    ''' <param name="expirationDate">The Expiration Date.</param>
    ''' <param name="jwCpdNum">The jw_cpd_num.</param>
    ''' <returns>Returns the Cert Xref info.</returns>
    ''' <remarks>Implements the IDataManager Interface.</remarks>
    Public Function GetCertXref(ByVal accumNum As Integer, ByVal expirationDate As Date, ByVal jwCpdNum As String) As IDataReader Implements IDataManager.GetCertXref

        Try
            ' When the cert xref flag is False, Nothing is returned instead of a reader, so
            ' callers must handle a Nothing result.
            If (m_certXrefExists = False) Then
                Return Nothing
            End If

            ' The command object is built on the shared Connection with all three arguments and
            ' hands its reader straight back to the caller.
            Using cmd = New DataManagerCommands.GetCertXref(Connection, accumNum, expirationDate, jwCpdNum)
                Return cmd.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException($"accumNum={accumNum}, expirationDate={expirationDate}, jwCpdNum={jwCpdNum}", ex)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the records for the given entity and size.
    ''' </summary>
    ''' <remarks>Implements the IDataManager Interface.</remarks>
    Public Function GetCfgSprList(ByVal entityId As String, ByVal decSize As Double) As List(Of ICfgSpr) Implements IDataManager.GetCfgSprList

        Dim obj As Object
        Dim cfgSprList As List(Of Predicate(Of ICfgSpr))

        obj = Nothing
        Dim fullList As List(Of ICfgSpr) = Nothing
        SyncLock m_cache
            ' Unlike the other cache types, key 0 here holds the whole cfg_spr table as a list;
            ' every later call filters this one list in memory.
            If (m_cache.TryGetValue(DataManagerCache.CacheType.CfgSpr, 0, obj)) Then
                fullList = obj
            Else
                fullList = New List(Of ICfgSpr)
                Dim sql As String = "SELECT * FROM cfg_spr"
                Using dr As IDataReader = CreateDataReaderFromText(sql)
                    If dr IsNot Nothing Then
                        ' Ordinals are looked up once per load and not cached, because the full
                        ' table is only read the first time.
                        Dim dict As Dictionary(Of String, Integer) = DataReaderFunctions.GetOrdinals(dr)
                        Dim ordID As Integer = DataReaderFunctions.GetOrdinal(dict, "cfgsprID")
                        Dim ordEntity As Integer = DataReaderFunctions.GetOrdinal(dict, "entity")
                        Dim ordSpacerType As Integer = DataReaderFunctions.GetOrdinal(dict, "spacer_type")
                        Dim ordDecSize As Integer = DataReaderFunctions.GetOrdinal(dict, "dec_size")
                        Dim ordFracSize As Integer = DataReaderFunctions.GetOrdinal(dict, "frac_size")
                        Dim ordEntTypeConcat As Integer = DataReaderFunctions.GetOrdinal(dict, "ent_type_concat")
                        While dr.Read
                            Dim model As New CfgSpr(
                                DataReaderFunctions.GetStringFromDataReader(dr, ordID),
                                DataReaderFunctions.GetStringFromDataReader(dr, ordEntity),
                                DataReaderFunctions.GetStringFromDataReader(dr, ordSpacerType),
                                DataReaderFunctions.GetDoubleFromDataReader(dr, ordDecSize),
                                DataReaderFunctions.GetStringFromDataReader(dr, ordFracSize),
                                DataReaderFunctions.GetStringFromDataReader(dr, ordEntTypeConcat))
                            fullList.Add(model)
                        End While
                    End If
                End Using
                m_cache.Add(DataManagerCache.CacheType.CfgSpr, 0, fullList)
            End If
        End SyncLock

        ' Both predicates must hold: exact string equality on the entity and exact Double equality
        ' on the size. With entity "E1" and 0.25, a row for "E1" at 0.25 is kept, while one at
        ' 0.2500001 or for "e1" is not.
        cfgSprList = New List(Of Predicate(Of ICfgSpr))
        cfgSprList.Add(Function(x) entityId = x.EntityId)
        cfgSprList.Add(Function(y) decSize = y.DecSize)

        Return ListFunctions.FilterList(fullList, cfgSprList)

    End Function

    ''' <summary>
    ''' Finds the cust_ent row for a customer and entity, loading and caching every entity row of
    ''' that customer on first use; returns False when the table flag is off or no row exists for
    ''' the entity.
    ''' </summary>
    Private Function TryGetCustEnt(ByVal customerNumber As String, ByVal entityId As String, ByRef custEnt As CustEnt) As Boolean

        custEnt = Nothing
        ' custEnt is already cleared to Nothing above, so a False result always leaves it Nothing.
        If (m_custEntExists = False) Then
            Return False
        End If

        Try
            Dim dict As Dictionary(Of String, CustEnt)
            Dim obj As Object

            obj = Nothing
            dict = Nothing
            SyncLock m_cache

                ' The cache key is the customer number, and hit, miss and add counters record how
                ' often the database is avoided.
                If (m_cache.TryGetValue(DataManagerCache.CacheType.CustEnt, customerNumber, obj)) Then
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.custEnt, CachePerformanceCounterManager.CacheActionType.Hit)
                    dict = obj
                Else
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.custEnt, CachePerformanceCounterManager.CacheActionType.Miss)
                    ' Entity keys compare case-insensitively, so "ab" and "AB" reach the same
                    ' entry; Add throws ArgumentException if two rows share an entity code
                    ' differing only in case.
                    dict = New Dictionary(Of String, CustEnt)(StringComparer.OrdinalIgnoreCase)

                    Dim sql As String = $"SELECT * FROM cust_ent WHERE cust_no = '{EscapeSqlText(customerNumber)}'"
                    Using dr As IDataReader = CreateDataReaderFromText(sql)
                        If (dr IsNot Nothing) Then
                            Dim dict2 As Dictionary(Of String, Integer)
                            ' Key 0 of the CustEnt cache holds the shared column-ordinal map,
                            ' built from the first reader that reaches this point.
                            If (m_cache.TryGetValue(DataManagerCache.CacheType.CustEnt, 0, obj)) Then
                                dict2 = obj
                            Else
                                dict2 = DataReaderFunctions.GetOrdinals(dr)
                                m_cache.Add(DataManagerCache.CacheType.CustEnt, 0, dict2)
                            End If
                            Dim ordEntCode As Integer = DataReaderFunctions.GetOrdinal(dict2, "entity_code")
                            Dim ordCustCharge As Integer = DataReaderFunctions.GetOrdinal(dict2, "cust_charge_num")
                            While (dr.Read)
                                Dim tempCustEnt As New CustEnt(customerNumber,
                                        DataReaderFunctions.GetStringFromDataReader(dr, ordEntCode),
                                        DataReaderFunctions.GetStringFromDataReader(dr, ordCustCharge))
                                dict.Add(tempCustEnt.EntityId, tempCustEnt)
                            End While
                        End If
                    End Using
                    ' The per-customer dictionary is stored even when empty, and the add counter
                    ' is bumped after the store.
                    m_cache.Add(DataManagerCache.CacheType.CustEnt, customerNumber, dict)
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.custEnt, CachePerformanceCounterManager.CacheActionType.Add)
                End If
            End SyncLock

            ' The entity lookup runs outside the lock on the cached dictionary; a missing entity
            ' yields False and leaves custEnt Nothing.
            Return dict.TryGetValue(entityId, custEnt)

        Catch ex As Exception
            m_logger.ErrorException("customerNumber=" & customerNumber, ex)
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Looks up the billing customer number based on the customer number.
    ''' </summary>
    ''' <param name="customerNumber">The cust_no.</param>
    ''' <param name="entityId">The entity id.</param>
    ''' <returns>Returns the charge_cust.</returns>
    ''' <remarks>Implements the IDataManager Interface.</remarks>
    Public Function GetChargeCustForCustNo(ByVal customerNumber As String, ByVal entityId As String) As String

        ' An empty customer number skips every source and returns String.Empty.
        Try
            Dim retVal As String = String.Empty
            If (String.IsNullOrEmpty(customerNumber) = False) Then
                ' The in-memory m_custInfo copy wins whenever it holds data for this customer, and
                ' its answer is regularized without any database access.
                If m_custInfo.CustomerHasData(customerNumber) Then
                    Return StringFunctions.RegularizeCustNo(m_custInfo.GetChargeCustForCustNo(customerNumber, entityId))
                End If

                Dim custEnt As CustEnt = Nothing
                ' The cust_ent row for this exact entity comes next; the customer table's
                ' charge_cust is only the fallback when no such row exists.
                If (TryGetCustEnt(customerNumber, entityId, custEnt)) Then
                    retVal = custEnt.ChargeCustomerNumber
                Else
                    ' GetCustomerData returns the first customer row, or Nothing, in which case
                    ' retVal stays empty.
                    Dim customer As ICustomer = GetCustomerData(customerNumber)
                    If (customer IsNot Nothing) Then
                        retVal = customer.ChargeCustomerNumber
                    End If
                End If

                ' Regularizing is skipped for an empty result, so the method returns String.Empty
                ' rather than a regularized empty value.
                If (String.IsNullOrEmpty(retVal) = False) Then
                    retVal = StringFunctions.RegularizeCustNo(retVal)
                End If
            End If
            Return retVal
        Catch ex As Exception
            m_logger.ErrorException($"customerNumber={customerNumber}, entityId={entityId}", ex)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Fetch the Codex info from the DB.
    ''' </summary>
    ''' <param name="codeiden">The Codex identifier.</param>
    ''' <returns>Returns the Codex info.</returns>
    ''' <remarks>Used by the public DataManager class.</remarks>
    Friend Function GetCodex(codeiden As String) As Dictionary(Of String, Codex)

        Try
            ' The Friend wrapper only adds logging with the identifier before rethrowing; the
            ' dictionary comes straight from GetCodexByIdentifier.
            Return GetCodexByIdentifier(codeiden)
        Catch ex As Exception
            m_logger.ErrorException("codeiden=" & codeiden, ex)
            Throw
        End Try
    End Function


    Public Function GetCodexListByCodeIden(codeiden As String) As List(Of ICodex) Implements IDataManager.GetCodexListByCodeIden
        Try
            Dim dict As Dictionary(Of String, Codex) = GetCodexByIdentifier(codeiden)
            ' The values are copied into a new list, so adding to or removing from the returned
            ' list leaves the dictionary untouched; order follows the dictionary's enumeration.
            Return New List(Of ICodex)(dict.Values)
        Catch ex As Exception
            m_logger.ErrorException("codeiden=" & codeiden, ex)
            Throw
        End Try
    End Function

    Public Function GetCodexData(ByVal codeiden As String, ByVal codevalue As String) As ICodex Implements IDataManager.GetCodexData

        Try
            Dim dict As Dictionary(Of String, Codex) = GetCodexByIdentifier(codeiden)
            Dim model As Codex = Nothing
            ' A Nothing dictionary or an unknown code value both give Nothing rather than an
            ' exception.
            If ((dict IsNot Nothing) AndAlso dict.TryGetValue(codevalue, model)) Then
                Return model
            End If
            Return Nothing
        Catch ex As Exception
            m_logger.ErrorException($"codeiden={codeiden}, codevalue={codevalue}", ex)
            Throw
        End Try
    End Function

    Public Function GetCodexDataByDescription(ByVal codeiden As String, ByVal description As String) As ICodex Implements IDataManager.GetCodexDataByDescription

        Try
            Dim dict As Dictionary(Of String, Codex) = GetCodexByIdentifier(codeiden)
            ' A linear scan that returns the first entry whose description matches
            ' case-insensitively; if descriptions repeat, the one enumerated first wins.
            For Each keyval As KeyValuePair(Of String, Codex) In dict
                If String.Equals(keyval.Value.Description, description, StringComparison.OrdinalIgnoreCase) Then
                    Return keyval.Value
                End If
            Next
            Return Nothing
        Catch ex As Exception
            m_logger.ErrorException($"codeiden={codeiden}, description={description}", ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns every customer-table row for a customer number, reading them once and then serving
    ''' the same list instance from the cache.
    ''' </summary>
    Private Function GetCustomerList(ByVal customerNumber As String) As List(Of Customer)

        Dim retList As List(Of Customer) = Nothing
        Dim obj As Object

        obj = Nothing
        SyncLock m_cache

            ' Hit, miss and add counters track this cache type separately from the cust_ent cache.
            If (m_cache.TryGetValue(DataManagerCache.CacheType.Customer, customerNumber, obj)) Then
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customer, CachePerformanceCounterManager.CacheActionType.Hit)
                retList = obj
            Else
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customer, CachePerformanceCounterManager.CacheActionType.Miss)
                retList = New List(Of Customer)
                ' The quote-doubled customer number sits inside a quoted literal; all rows for
                ' that number are read.
                Dim sql As String = String.Format("SELECT * FROM customer WHERE cust_no = '{0}' ", EscapeSqlText(customerNumber))
                Using dr As IDataReader = CreateDataReaderFromText(sql)

                    If (dr IsNot Nothing) Then

                        Dim dict As Dictionary(Of String, Integer)
                        ' Key 0 of the Customer cache holds the shared column-ordinal map from the
                        ' first reader.
                        If (m_cache.TryGetValue(DataManagerCache.CacheType.Customer, 0, obj)) Then
                            dict = obj
                        Else
                            dict = DataReaderFunctions.GetOrdinals(dr)
                            m_cache.Add(DataManagerCache.CacheType.Customer, 0, dict)
                        End If
                        Dim ordAccumNum As Integer = DataReaderFunctions.GetOrdinal(dict, "accum_num")
                        Dim ordArea As Integer = DataReaderFunctions.GetOrdinal(dict, "area")
                        Dim ordChargeCust As Integer = DataReaderFunctions.GetOrdinal(dict, "charge_cust")
                        Dim ordStatsCust As Integer = DataReaderFunctions.GetOrdinal(dict, "stats_cust")
                        Dim ordCustResStr As Integer = DataReaderFunctions.GetOrdinal(dict, "cust_resstr")
                        Dim ordCountryCode As Integer = DataReaderFunctions.GetOrdinal(dict, "country_code")

                        While (dr.Read)
                            Dim tempCustomer As New Customer(customerNumber,
                                    DataReaderFunctions.GetStringFromDataReader(dr, ordChargeCust),
                                    DataReaderFunctions.GetStringFromDataReader(dr, ordCountryCode),
                                    DataReaderFunctions.GetStringFromDataReader(dr, ordCustResStr),
                                    DataReaderFunctions.GetIntegerFromDataReader(dr, ordAccumNum),
                                    DataReaderFunctions.GetStringFromDataReader(dr, ordStatsCust, customerNumber),
                                    DataReaderFunctions.GetStringFromDataReader(dr, ordArea))
                            retList.Add(tempCustomer)
                        End While
                    End If
                End Using
                ' The list is stored even when empty, so a customer with no rows is also kept as
                ' an empty list.
                m_cache.Add(DataManagerCache.CacheType.Customer, customerNumber, retList)
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.customer, CachePerformanceCounterManager.CacheActionType.Add)
            End If

        End SyncLock

        Return retList

    End Function

    Public Function GetCustomerData(ByVal customerNumber As String) As ICustomer Implements IDataManager.GetCustomerData

        Try
            ' If we ever find there are multiple sets for the same customer, then we need to convert GetCustomerList() to
            ' have a filter-by parameter for chargeCust.
            Dim customerList As List(Of Customer) = GetCustomerList(customerNumber)
            ' Only the first row is returned; the existing note explains when a filter by charge
            ' customer would be needed.
            If (customerList.Count > 0) Then
                Return customerList(0)
            End If
            Return Nothing
        Catch ex As Exception
            m_logger.ErrorException("customerNumber=" & customerNumber, ex)
            Throw
        End Try

    End Function

    Public Function GetCustomerData(ByVal customerNumber As String, ByVal chargeCustomerNumber As String) As ICustomer Implements IDataManager.GetCustomerData

        Try
            Dim customerList As List(Of Customer) = GetCustomerList(customerNumber)
            ' Prefers the row whose charge customer number matches case-insensitively; with no
            ' match the first row is returned, and with no rows Nothing.
            Dim customer = customerList.FirstOrDefault(Function(x) chargeCustomerNumber.Equals(x.ChargeCustomerNumber, StringComparison.OrdinalIgnoreCase))
            If (customer IsNot Nothing) Then
                Return customer
            ElseIf (customerList.Count > 0) Then
                Return customerList(0)
            End If
            Return Nothing
        Catch ex As Exception
            m_logger.ErrorException($"customerNumber={customerNumber}, chargeCustomerNumber={chargeCustomerNumber}", ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Builds a LIKE prefix pattern from stored text: stops at the first NUL character, wraps LIKE
    ''' wildcard characters in brackets, doubles single quotes, and ends with %. For example "a_b'c"
    ''' becomes "a[_]b''c%".
    ''' </summary>
    Private Function FormatEncryptedDataForLikeSearch(encryptedValue As String) As String
        Dim response As New StringBuilder(20)

        If Not String.IsNullOrEmpty(encryptedValue) Then
            ' This is not 100% accurate as the data may be encrypted with the 
            ' old encryption method which encoded some characters.  New data or
            ' data that has been saved will have the new encryption method
            For Each c As Char In encryptedValue
                Select Case c
                    ' A NUL ends the copy, so any characters after it are never added to the
                    ' pattern.
                    Case Chr(0)
                        'NULL char (we ran out of characters)
                        Exit For
                    ' Bracketing makes the LIKE search treat each of these characters as a
                    ' literal, e.g. "*" becomes "[*]".
                    Case "+", ".", "[", "]", "_", "*", "?", "#"
                        'These are special chars in a LIKE search statement
                        response.Append("[")
                        response.Append(c)
                        response.Append("]")
                    Case "'"
                        ' The format writes a quote before the character, turning one quote into
                        ' two for the SQL literal.
                        response.AppendFormat("'{0}", c)
                    Case Else
                        response.Append(c)
                End Select
            Next
        End If

        ' The trailing % is always appended, so an empty or Nothing input yields just "%", which
        ' matches any value.
        response.Append("%")

        Return response.ToString
    End Function

    ''' <summary>
    ''' Maps each disc_code to its disc_type; Add throws ArgumentException on a repeated code, and
    ''' GetString requires both columns to hold text.
    ''' </summary>
    Private Function GetDiscountTypeDictionary() As Dictionary(Of String, String)
        Dim response As New Dictionary(Of String, String)

        Using dr As IDataReader = CreateDataReaderFromText("SELECT disc_code, disc_type FROM Discount")
            If dr IsNot Nothing Then
                While dr.Read
                    response.Add(dr.GetString(0), dr.GetString(1))
                End While
            End If
        End Using

        Return response
    End Function
    ''' <summary>
    ''' Fetch the Disc_date from the DB.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This method uses the m_custInfo variable because it is a memory copy of the db.</remarks>
    Public Function GetDiscountDate(customerNumber As String) As Date Implements Interfaces.ProductCatalogs.IDataManager.GetDiscountDate

        ' The customer number is decrypted before m_custInfo is checked, and the in-memory copy's
        ' date is used only when it holds price discounts for that customer.
        If m_custInfo.CustomerHasPricDisc(Encryption.DecryptCustomerID(customerNumber)) Then
            Return m_custInfo.CustInfoDate
        End If

        ' Otherwise the database version date stands for the discount date.
        Return m_dbVersionDate
    End Function
    ''' <summary>
    ''' Fetch the Discount info from the DB.
    ''' </summary>
    ''' <param name="discountCode">The disc_code.</param>
    ''' <returns>Returns the Discount info.</returns>
    ''' <remarks>Implements the IDataManager Interface.</remarks>
    Public Function GetDiscountData(ByVal discountCode As String) As Interfaces.Model.IDiscount Implements IDataManager.GetDiscountData

        Dim model As Discount = Nothing
        ' The discount code is the cache key, and the lookup, query and store all run under one
        ' lock.
        SyncLock m_cache
            Dim obj As Object = Nothing
            If (m_cache.TryGetValue(DataManagerCache.CacheType.discount, discountCode, obj)) Then
                model = obj
            Else
                ' DISCOUNT_SELECT receives the quote-doubled code through its {0} placeholder.
                Dim sql As String = String.Format(DISCOUNT_SELECT, EscapeSqlText(discountCode))
                Using dr As IDataReader = CreateDataReaderFromText(sql)
                    ' Only the first row is used; with none, model stays Nothing and is cached as
                    ' Nothing.
                    If (dr IsNot Nothing) AndAlso (dr.Read) Then
                        model = New Discount(
                            discountCode,
                            DataReaderFunctions.GetStringFromDataReader(dr, "disc_type"),
                            DataReaderFunctions.GetDoubleFromDataReader(dr, "percent"),
                            DataReaderFunctions.GetStringFromDataReader(dr, "gl_sale", String.Empty))
                    End If
                End Using
                ' The model is stored whether or not a row was found.
                m_cache.Add(DataManagerCache.CacheType.discount, discountCode, model)
            End If
            Return model
        End SyncLock

    End Function
    ''' <summary>
    ''' Overloaded GetDiscountList Procedure
    ''' </summary>
    ''' <param name="pricingGroup">The pricing group (or "*")</param>
    ''' <param name="customerNumber">The customer number</param>
    ''' <returns></returns>
    Public Function GetDiscountList(pricingGroup As String, customerNumber As String) As List(Of IPricDisc) Implements Interfaces.ProductCatalogs.IDataManager.GetDiscountList
        'Returning the date range as today is a way to get all records that aren't expired
        Return GetDiscountList(pricingGroup, customerNumber, Now(), Now())
    End Function

    ''' <summary>
    ''' Returns the single GenRef dictionary kept under key 1, creating an empty case-insensitive
    ''' one on first call; every later call gets that same instance.
    ''' </summary>
    Private Function GetGenRefMasterList() As Dictionary(Of String, IGenRef)

        Dim dict As Dictionary(Of String, IGenRef) = Nothing
        Dim obj As Object

        obj = Nothing
        SyncLock m_cache

            If (m_cache.TryGetValue(DataManagerCache.CacheType.GenRef, 1, obj)) Then
                dict = obj
            Else
                dict = New Dictionary(Of String, IGenRef)(StringComparer.OrdinalIgnoreCase)
                m_cache.Add(DataManagerCache.CacheType.GenRef, 1, dict)
            End If

        End SyncLock

        Return dict

    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; Nothing is
    ''' returned as Nothing instead of throwing.
    ''' </summary>
    Private Shared Function EscapeSqlText(value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        Return value.Replace("'", "''")
    End Function

#End Region

#Region "GetDiscountList Methods"

    ''' <summary>
    ''' Fetch the Discount info from the DB.
    ''' </summary>
    ''' <param name="pricingGroup">The pricing group (or "*").</param>
    ''' <param name="customerNumber">The customer number.</param>
    ''' <returns>Returns the Discount info.</returns>
    Public Function GetDiscountList(pricingGroup As String, customerNumber As String, startDateToCheck? As Date, endDateToCheck? As Date) As List(Of IPricDisc) Implements Interfaces.ProductCatalogs.IDataManager.GetDiscountList

        ' The in-memory m_custInfo copy answers first, applying its own group and date filtering,
        ' and the cache below is skipped entirely.
        If m_custInfo.CustomerHasData(customerNumber) Then
            Return m_custInfo.GetDiscountDataByPricingGroup(pricingGroup, customerNumber, startDateToCheck, endDateToCheck)
        End If

        Dim retList As List(Of IPricDisc)

        ' One cache entry per customer and pricing group pair, e.g. "1001|G7", holding all dates;
        ' the date filter is applied on every call.
        Dim key As String = $"{customerNumber}|{pricingGroup}"
        Dim pricDiscList As List(Of IPricDisc) = Nothing

        SyncLock m_cache

            Dim obj As Object = Nothing
            If (m_cache.TryGetValue(DataManagerCache.CacheType.PricDisc, key, obj)) Then
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PricDisc, CachePerformanceCounterManager.CacheActionType.Hit)
                pricDiscList = obj
            Else

                pricDiscList = New List(Of IPricDisc)

                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PricDisc, CachePerformanceCounterManager.CacheActionType.Miss)
                ' Encryption applies only when the data is marked encrypted and the customer
                ' number is numeric, so "*" or other non-numeric numbers are queried as given.
                Dim encrypt As Boolean = (m_dataIsEncrypted AndAlso IsNumeric(customerNumber))
                Dim encCustomerNumber = customerNumber
                Dim encPricingGroup = pricingGroup
                If encrypt Then
                    encCustomerNumber = Encryption.EncryptCustomerID(customerNumber)
                    ' Encoded data uses EncryptAndEncode on the pricing group, raw encrypted data
                    ' uses EnDeCrypt; the customer number is encrypted the same way in both cases.
                    If m_dataIsEncoded Then
                        encPricingGroup = Encryption.EncryptAndEncode(pricingGroup, m_cryptoKey)
                    Else
                        encPricingGroup = Encryption.EnDeCrypt(pricingGroup, m_cryptoKey)
                    End If
                End If

                Using cmd As New GetDiscountDataByPricingGroup(Connection, encCustomerNumber, encPricingGroup)
                    Using dr As IDataReader = cmd.GetReader
                        If (dr IsNot Nothing) Then
                            ' For the "*" group only the first returned row becomes a discount;
                            ' for a named group every row is kept.
                            If pricingGroup.Equals("*") Then
                                If dr.Read Then
                                    Dim pdPercent As String = DataReaderFunctions.GetStringFromDataReader(dr, "percent")
                                    If encrypt Then
                                        If m_dataIsEncoded Then
                                            pdPercent = Encryption.DecodeAndDecrypt(pdPercent, m_cryptoKey)
                                        Else
                                            pdPercent = Encryption.EnDeCrypt(pdPercent, m_cryptoKey)
                                        End If
                                    End If
                                    ' Val reads the leading number of the decrypted text, so
                                    ' "12.5" gives 12.5 and text with no leading digits gives 0.
                                    Dim pdVal As Double = Val(pdPercent)
                                    Dim pricDiscItem As IPricDisc = New PricDisc(
                            customerNumber,
                            DataReaderFunctions.GetStringFromDataReader(dr, "disc_code"),
                            pricingGroup,
                            pdVal,
                            DataReaderFunctions.GetNullableDateFromDataReader(dr, "eff_start_date"),
                            DataReaderFunctions.GetNullableDateFromDataReader(dr, "eff_end_date"))
                                    pricDiscList.Add(pricDiscItem)
                                End If
                            Else
                                ' Each row keeps the caller's unencrypted customer number and
                                ' pricing group, not the values sent to the database.
                                While dr.Read
                                    Dim pdPercent As String = DataReaderFunctions.GetStringFromDataReader(dr, "percent")
                                    If encrypt Then
                                        If m_dataIsEncoded Then
                                            pdPercent = Encryption.DecodeAndDecrypt(pdPercent, m_cryptoKey)
                                        Else
                                            pdPercent = Encryption.EnDeCrypt(pdPercent, m_cryptoKey)
                                        End If
                                    End If
                                    Dim pdVal As Double = Val(pdPercent)
                                    Dim pricDiscItem As IPricDisc = New PricDisc(
                            customerNumber,
                            DataReaderFunctions.GetStringFromDataReader(dr, "disc_code"),
                            pricingGroup,
                            pdVal,
                            DataReaderFunctions.GetNullableDateFromDataReader(dr, "eff_start_date"),
                            DataReaderFunctions.GetNullableDateFromDataReader(dr, "eff_end_date"))
                                    pricDiscList.Add(pricDiscItem)
                                End While
                            End If

                        End If
                    End Using
                End Using
                ' An empty result is cached as Nothing, so later hits for this key also skip the
                ' date filter and return Nothing.
                If pricDiscList IsNot Nothing AndAlso pricDiscList.Count = 0 Then
                    pricDiscList = Nothing
                End If

                m_cache.Add(DataManagerCache.CacheType.PricDisc, key, pricDiscList)
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PricDisc, CachePerformanceCounterManager.CacheActionType.Add)
            End If

            retList = Nothing
            ' The list comes back Nothing only when no discounts exist. A date with no value leaves
            ' that side of the checked range open.
            ' Only the date filter runs here; customer and group were already narrowed by the
            ' query.
            If pricDiscList IsNot Nothing Then
                'this does the same as a sql call of
                'WHERE pricing_grp = @[pricingGroup]
                'AND (cust_no = @customerNumber OR cust_no = '*')
                'AND ((([eff_start_date] IS NULL OR [eff_start_date] <= @EnddateToCheck) AND ([eff_end_date] IS NULL OR [eff_end_date] >= @StartDateToCheck)))
                Dim predList As New List(Of Predicate(Of IPricDisc))
                ' A record passes when its start is missing or no later than endDateToCheck, and
                ' its end is missing or no earlier than startDateToCheck. With both dates today, a
                ' record that ended yesterday fails while one with no end date passes.
                predList.Add(Function(x) ((Not endDateToCheck.HasValue OrElse x.EffectiveStartDate Is Nothing OrElse (x.EffectiveStartDate IsNot Nothing AndAlso x.EffectiveStartDate <= endDateToCheck.Value)) AndAlso (Not startDateToCheck.HasValue OrElse x.EffectiveEndDate Is Nothing OrElse (x.EffectiveEndDate IsNot Nothing AndAlso x.EffectiveEndDate >= startDateToCheck.Value))))
                ' ListFunctions.FilterList applies the date predicate to the cached list, and its
                ' result is what the caller receives.
                retList = ListFunctions.FilterList(pricDiscList, predList)
            End If
        End SyncLock

        ' Nothing is returned when no discounts exist for this customer and group.
        Return retList

    End Function

#End Region

End Class
