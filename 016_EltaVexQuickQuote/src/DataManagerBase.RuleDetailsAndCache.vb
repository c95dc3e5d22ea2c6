' Reads rule detail and rule value rows, looks up codes, masks, substitutions and customer
' restriction data, and clears the in-memory caches that sit in front of these queries. Queries go
' through CreateDataReaderFromText, which returns Nothing instead of an empty reader, so every
' reader consumer checks for Nothing before reading. Most lookups first check m_cache or a
' dedicated dictionary while holding a SyncLock on it. On a miss they query the database, store
' the result, and bump the matching hit, miss or add performance counter. The ClearCache overloads
' drop cached entries by category, by changed table rows, or all at once.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.Common
Imports EltaVex.QuickQuote.DataManagerCommands
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports NLog

Partial Public MustInherit Class DataManagerBase
	Implements IDataManager

	''' <summary>
	''' Gets the rule details of a particular rule
	''' </summary>
	''' <param name="headerId">Rule Id</param>
	''' <param name="parentId">Parent Rule Id</param>
	''' <returns> The rule details </returns>
	Public Function GetRuleDetails(headerId As String, parentId As Integer) As List(Of IRuleDetail) Implements IDataManager.GetRuleDetails
		' Any failure is logged together with both arguments, and then rethrown by a bare Throw so
		' the original stack trace is kept.
		Try
			Dim ruleDetails As New List(Of IRuleDetail)
			' Only headerId is text, so only it is escaped and quoted. parentId is an Integer and
			' is formatted straight into the statement.
			Dim strCriteria As String = String.Format("SELECT * FROM j_rules_dtl WHERE hdr_id = '{0}' AND iparent_id = {1} ORDER BY node_seq ", _
				EscapeSqlLiteral(headerId), parentId)
			Using reader As IDataReader = Me.CreateDataReaderFromText(strCriteria)
				' The reader is Nothing when the query returns no rows, so the method then returns
				' an empty list rather than Nothing.
				If reader IsNot Nothing Then
					Dim ruleIdOrdinal As Integer
					Dim conditionOrdinal As Integer
					Dim valIdOrdinal As Integer
					Dim inodeOrdinal As Integer
					Dim nodeSeqOrdinal As Integer
					Dim hdrIdOrdinal As Integer
					' Column positions are resolved once, before the loop, so each row is read by
					' index instead of by name lookup.
					Dim ordinals As Dictionary(Of String, Integer) = DataReaderFunctions.GetOrdinals(reader)
					ruleIdOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "rule_id")
					conditionOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "condition")
					valIdOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "val_id")
					inodeOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "inode_id")
					nodeSeqOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "node_seq")
					hdrIdOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "hdr_id")
					While reader.Read()
						' parentId is passed from the argument instead of being read from the
						' iparent_id column. For rule_id, -1 is given as the default argument of
						' the typed read. Rows reach the list in node_seq order.
						Dim ruleDetail As New RuleDetail(Me, DataReaderFunctions.GetValueFromDataReader(Of Integer)(reader, ruleIdOrdinal, -1), DataReaderFunctions.GetStringFromDataReader(reader, conditionOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, valIdOrdinal), parentId, DataReaderFunctions.GetIntegerFromDataReader(reader, inodeOrdinal), DataReaderFunctions.GetIntegerFromDataReader(reader, nodeSeqOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, hdrIdOrdinal))
						ruleDetails.Add(ruleDetail)
					End While
				End If
			End Using

			Return ruleDetails
		Catch ex As Exception
			Dim msg As String = String.Format("headerId={0}, parentId={1}", headerId, parentId)
			m_logger.ErrorException(msg, ex)
			Throw
		End Try
	End Function

	''' <summary>
	''' Gets the rule value records of a particular rules
	''' </summary>
	''' <param name="headerId">Rule Id</param>
	''' <param name="valueId">Value Id</param>
	''' <returns> The rule value </returns>
	Public Function GetRuleValues(headerId As String, valueId As String) As List(Of IRuleValue) Implements IDataManager.GetRuleValues
		Try
			Dim ruleValues As New List(Of IRuleValue)
			' Both filters are text columns, so both values are escaped and wrapped in quotes.
			Dim strCriteria As String = String.Format("SELECT * FROM j_rules_val WHERE hdr_id = '{0}' AND val_id = '{1}'", _
				EscapeSqlLiteral(headerId), EscapeSqlLiteral(valueId))
			Using reader As IDataReader = Me.CreateDataReaderFromText(strCriteria)
				If reader IsNot Nothing Then
					Dim ruleIdOrdinal As Integer
					Dim valPrefixOrdinal As Integer
					Dim finalValueOrdinal As Integer
					Dim valTypeOrdinal As Integer
					Dim valOpOrdinal As Integer
					Dim hdrIdOrdinal As Integer
					Dim ordinals As Dictionary(Of String, Integer) = DataReaderFunctions.GetOrdinals(reader)
					ruleIdOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "rule_id")
					valPrefixOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "val_prefix")
					finalValueOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "final_value")
					valTypeOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "val_type")
					valOpOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "val_op")
					hdrIdOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "hdr_id")
					While reader.Read()
						' valueId comes from the argument instead of the row, just as parentId
						' does in GetRuleDetails.
						Dim ruleValue As New RuleValue( _
							DataReaderFunctions.GetValueFromDataReader(Of Integer)(reader, ruleIdOrdinal, -1), _
							DataReaderFunctions.GetStringFromDataReader(reader, valPrefixOrdinal), _
							DataReaderFunctions.GetStringFromDataReader(reader, finalValueOrdinal), _
							DataReaderFunctions.GetStringFromDataReader(reader, valTypeOrdinal), _
							valueId, DataReaderFunctions.GetStringFromDataReader(reader, valOpOrdinal), _
							DataReaderFunctions.GetStringFromDataReader(reader, hdrIdOrdinal))
						ruleValues.Add(ruleValue)
					End While
				End If
			End Using

			Return ruleValues
		Catch ex As Exception
			' The log labels headerId as ruleId, so search for that name when matching log entries
			' to calls.
			Dim msg As String = String.Format("ruleId={0}, valueId={1}", headerId, valueId)
			m_logger.ErrorException(msg, ex)
			Throw
		End Try
	End Function

	''' <summary>
	''' Removes only the CustInfo category from the shared cache. Other categories stay cached.
	''' </summary>
	Private Sub ClearCustomerInfoFromCache()
		SyncLock m_cache
			m_cache.Clear(DataManagerCache.CacheType.CustInfo)
		End SyncLock
	End Sub

	Private Sub IDataManager_ClearCustomerInfo() Implements IDataManager.ClearCustomerInfo
		Try
			' The cached entries are dropped before the customer data itself is cleared.
			Me.ClearCustomerInfoFromCache()
			m_custInfo.Clear()
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Private Sub IDataManager_LoadCustomerInfo(customerInfoXml As String) Implements IDataManager.LoadCustomerInfo
		Try
			' The cache is cleared even when the XML is null or empty. In that case m_custInfo
			' keeps whatever it already held, and nothing new is loaded.
			Me.ClearCustomerInfoFromCache()
			If (Not String.IsNullOrEmpty(customerInfoXml)) Then
				m_custInfo.LoadCustomerInfoData(customerInfoXml)
			End If
		Catch ex As Exception
			m_logger.ErrorException("customerInfoXml=" & customerInfoXml, ex)
			Throw
		End Try
	End Sub

	''' <summary>
	''' Builds the command on the current Connection. The caller owns the command and disposes it,
	''' as CreateDataTableFromText does.
	''' </summary>
	Protected Function CreateCommandFromText(sqlStmt As String) As IDbCommand
		Return Connection.CreateCommand(sqlStmt)
	End Function

	Protected Function CreateDataReaderFromCommand(cmd As IDbCommand) As IDataReader
		Dim reader As IDataReader = Connection.ExecuteReader(cmd)
		Dim dbReader As DbDataReader = TryCast(reader, DbDataReader)
		' An empty DbDataReader is disposed here, so callers never receive an open reader with no
		' rows to read.
		If (dbReader IsNot Nothing AndAlso Not dbReader.HasRows) Then
			reader = Nothing
			dbReader.Dispose()
			dbReader = Nothing
		End If
		' The value returned is the cast reference, which is Nothing once the empty reader has
		' been disposed.
		Return dbReader
	End Function

	Protected Function CreateDataReaderFromText(sqlStmt As String) As IDataReader
		Dim rdr As IDataReader = Connection.ExecuteReader(sqlStmt)
		Dim dbReader As DbDataReader = TryCast(rdr, DbDataReader)
		' Same empty check as CreateDataReaderFromCommand. For example, a query that matches zero
		' rows disposes its reader and returns Nothing, which is why GetRuleDetails, GetRuleValues
		' and GetCodexByIdentifier test for Nothing first.
		If (dbReader IsNot Nothing AndAlso Not dbReader.HasRows) Then
			rdr = Nothing
			dbReader.Dispose()
			dbReader = Nothing
		End If

		Return rdr
	End Function

	''' <summary>
	''' Returns Nothing, not an empty DataTable, when the command yields no rows, because the reader
	''' comes back as Nothing in that case.
	''' </summary>
	Protected Function CreateDataTableFromCommand(cmd As IDbCommand) As DataTable
		Dim dt As DataTable = Nothing

		Using rdr As IDataReader = Me.CreateDataReaderFromCommand(cmd)
			If (rdr IsNot Nothing) Then
				dt = New DataTable
				dt.Load(rdr)
			End If
		End Using

		Return dt
	End Function

	Protected Function CreateDataTableFromText(sqlStmt As String) As DataTable
		' Returning from inside the Using block still disposes the command, after the table has
		' been fully loaded.
		Using cmd As IDbCommand = Me.CreateCommandFromText(sqlStmt)
			Return Me.CreateDataTableFromCommand(cmd)
		End Using
	End Function

	Private Function IDataManager_GetCustomerHasPricDisc(customerNumber As String) As Boolean Implements IDataManager.GetCustomerHasPricDisc
		Try
			Dim custHasData As Boolean = False
			' A null or empty customer number returns False without touching the cache or the
			' counters.
			If (Not String.IsNullOrEmpty(customerNumber)) Then
				' The lock stays held across the database query. Concurrent callers therefore wait
				' rather than query twice, and the Add below cannot meet an existing key.
				SyncLock m_cacheCustomerHasPricDisc
					If (Not m_cacheCustomerHasPricDisc.TryGetValue(customerNumber, custHasData)) Then
						CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PricDisc, CachePerformanceCounterManager.CacheActionType.Miss)

						' Customer data loaded through LoadCustomerInfo takes precedence. The
						' pric_disc table is queried only for customers that data does not cover.
						If (m_custInfo.CustomerHasData(customerNumber)) Then
							custHasData = m_custInfo.CustomerHasPricDisc(customerNumber)
						Else
							' The table is searched with the customer number regularized and then
							' encrypted, while the cache key stays the raw number the caller
							' passed.
							Dim criteria As String = String.Format("SELECT cust_no FROM pric_disc WHERE cust_no = '{0}'", EscapeSqlLiteral(Encryption.EncryptCustomerID(StringFunctions.RegularizeCustNo(customerNumber))))
							Dim dr As IDataReader = Me.CreateDataReaderFromText(criteria)
							Using dr
								' True only when at least one matching row exists. A Nothing
								' reader, meaning no rows, gives False.
								custHasData = (dr IsNot Nothing AndAlso dr.Read())
							End Using
						End If

						' False results are cached as well, so a customer with no records is not
						' queried again until ClearCache(PricDisc) runs.
						m_cacheCustomerHasPricDisc.Add(customerNumber, custHasData)
						CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PricDisc, CachePerformanceCounterManager.CacheActionType.Add)
					Else
						CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PricDisc, CachePerformanceCounterManager.CacheActionType.Hit)
					End If
				End SyncLock
			End If
			Return custHasData
		Catch ex As Exception
			m_logger.ErrorException("customerNumber=" & customerNumber, ex)
			Throw
		End Try
	End Function

	''' <summary>
	''' Returns the attribute's response text, or for ask attributes its raw Value. A missing
	''' attribute yields an empty string. lineItem must not be Nothing.
	''' </summary>
	Private Function GetAttributeValue(lineItem As ILineItem, attributeName As String) As String
		Dim attr As Interfaces.Attributer.IAttribute = Nothing
		Dim value As String = String.Empty
		If (lineItem.MIDEVIOAttributes.TryGetValue(attributeName, attr)) Then
			If (attr.AttributeTypeValue <> Attributer.AttributeTypeValues.AskAttribute) Then
				value = attr.ResponseStringValue
			Else
				value = attr.Value
			End If
		End If
		Return value
	End Function

	''' <summary>
	''' Maps a property-style name to its database column, for example MatchVal2 to match_val2. Any
	''' name outside these six returns an empty string, so callers must handle an empty column name.
	''' </summary>
	Private Function GetBookCodeOrderByColumn(columnName As String) As String
		Dim col As String = String.Empty
		Select Case columnName
			Case "AttrVal1"
				col = "attr_val1"
			Case "AttrVal2"
				col = "attr_val2"
			Case "AttrVal3"
				col = "attr_val3"
			Case "MatchVal1"
				col = "match_val1"
			Case "MatchVal2"
				col = "match_val2"
			Case "MatchVal3"
				col = "match_val3"
		End Select
		Return col
	End Function

	Public Sub ClearCache() Implements IDataManager.ClearCache
		Try
			'Reset Cache
			ClearCache(DataCategoryTypes.JPriceVal)
			ClearCache(DataCategoryTypes.PricDisc)

			SyncLock m_cache
				m_cache.Clear()
			End SyncLock

			' Reset Performance Counters
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_askattr)
			' Only these counter categories are reset here. Counters not listed keep their totals.
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_book)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.cfg_spr)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.customer)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_price_promo)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_price_drv)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_rules_dtl)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_rules_hdr)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_rules_val)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_mullsub)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.codex)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_drwg_req)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_attr_line)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_attr_pick)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.j_askattr_std)
			CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.addit_charge_midevio)
		Catch ex As Exception
			Throw
		End Try
	End Sub

	Public Sub ClearCache(category As DataCategoryTypes) Implements IDataManager.ClearCache
		Try
			' NotSet clears nothing and returns at once.
			If (category = DataCategoryTypes.NotSet) Then
				Exit Sub
			End If

			'--- Special Clear Cache Logic ---

			'Clear cached Price Values
			If (category = DataCategoryTypes.JPriceVal) Then
				' JPriceVal has no Exit Sub. After the price value dictionary is emptied,
				' execution continues to the standard clear with the same category value.
				SyncLock m_cachedPriceValues
					m_cachedPriceValues.Clear()
				End SyncLock
			End If

			' PricDisc clears both the customer flag dictionary here and the price/discount record
			' dictionary below. Discount clears only the records.
			If (category = DataCategoryTypes.PricDisc) Then
				SyncLock m_cacheCustomerHasPricDisc
					m_cacheCustomerHasPricDisc.Clear()
				End SyncLock
			End If

			'Clear cached Price/Discount Records
			If (category = DataCategoryTypes.PricDisc OrElse _
			category = DataCategoryTypes.Discount) Then
				SyncLock m_cachePricDiscRecords
					m_cachePricDiscRecords.Clear()
				End SyncLock
			End If

			'Clear cached Price Adjustment Records.
			If (category = DataCategoryTypes.JAControl) Then
				m_cache.Clear(DataManagerCache.CacheType.JAControl)
			End If

			'Clear cached rules
			If (category = DataCategoryTypes.JRulesHdr OrElse _
			category = DataCategoryTypes.JRulesDtl OrElse _
			category = DataCategoryTypes.JRulesVal) Then
				' Header, detail and value rules are cleared together whichever of the three
				' categories is given. The Exit Sub then skips the standard clear.
				SyncLock m_cache
					m_cache.Clear(DataManagerCache.CacheType.RulesHeader)
					m_cache.Clear(DataManagerCache.CacheType.RulesDetail)
					m_cache.Clear(DataManagerCache.CacheType.RulesValue)
				End SyncLock

				Exit Sub
			End If

			'--- Standard Clear Cache Logic ---

			SyncLock m_cache
				' This cast assumes each remaining DataCategoryTypes value has the same
				' numeric value as the matching DataManagerCache.CacheType member. Adding a
				' category without a matching ObjectType value would clear the wrong cache or
				' none.
				m_cache.Clear(CType(category, DataManagerCache.CacheType))
			End SyncLock
		Catch ex As Exception
			' The category is logged by its numeric value, since CStr on an enum gives the number.
			m_logger.ErrorException("category=" & CStr(category), ex)
			Throw
		End Try
	End Sub

	''' <summary>
	''' Each row's table name decides the category. Rows from unrecognized tables are skipped.
	''' Several rows from one table clear the same category once per row.
	''' </summary>
	Public Sub ClearCache(ByVal rows() As DataRow) Implements IDataManager.ClearCache
		Dim category As DataCategoryTypes

		For Each row As DataRow In rows
			If (DataCategoryTypeFunctions.TryGetCategoryFromTableName(row.Table.TableName, category)) Then
				Me.ClearCache(category)
			End If
		Next row
	End Sub

	Private Function GetJMullSubData(genericName As String, matchVal1 As String, matchVal2 As String, matchVal3 As String) As DataTable
		Const keyFormat As String = "{0}-{1}-{2}-{3}"
		' The key joins all four arguments with hyphens. For example, genericName G with match
		' values A, empty and C gives G-A--C.
		Dim key As String = String.Format(keyFormat, genericName, matchVal1, matchVal2, matchVal3)
		Dim value As Object = Nothing
		Dim table As DataTable = Nothing
		SyncLock m_cache
			If (Not m_cache.TryGetValue(DataManagerCache.CacheType.JMullSub, key, value)) Then
				CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_mullsub, CachePerformanceCounterManager.CacheActionType.Miss)
				Using cmd As New GetJMullSub(Me.Connection, genericName, matchVal1, matchVal2, matchVal3)
					table = cmd.GetTable()
				End Using

				' Whatever GetTable returns is cached under the key, and later hits return that
				' same cached object.
				m_cache.Add(DataManagerCache.CacheType.JMullSub, key, table)
				CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_mullsub, CachePerformanceCounterManager.CacheActionType.Add)
			Else
				CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_mullsub, CachePerformanceCounterManager.CacheActionType.Hit)
				table = CType(value, DataTable)
			End If
		End SyncLock
		Return table
	End Function

	Private Function GetValidMullSublineGenerics(genericName As String, matchVal1 As String, matchVal2 As String, matchVal3 As String) As String Implements IDataManager.GetValidMullSublineGenerics
		Try
			Dim table As DataTable = GetJMullSubData(genericName, matchVal1, matchVal2, matchVal3)
			' Only the first row is used. No table or no rows gives an empty string.
			If (table IsNot Nothing AndAlso table.Rows.Count > 0) Then
				Return DataRowFunctions.GetStringFromDataRow(table.Rows(0), "valid_generic", String.Empty)
			End If

			Return String.Empty
		Catch ex As Exception
			m_logger.ErrorException(String.Format("genericName={0}, matchVal1={1}, matchVal2={2}, matchVal3={3}", genericName, matchVal1, matchVal2, matchVal3), ex)
			Throw
		End Try
	End Function

	Private Function IDataManager_GetChargeCustForCustNo(customerNumber As String, entityId As String) As String Implements IDataManager.GetChargeCustForCustNo
		Try
			Return Me.GetChargeCustForCustNo(customerNumber, entityId)
		Catch ex As Exception
			m_logger.ErrorException(String.Format("customerNumber={0}, entityId={1}", customerNumber, entityId), ex)
			Throw
		End Try
	End Function

	Private Function GetCodexByIdentifier(codeId As String) As Dictionary(Of String, Codex)
		' A null or empty identifier returns Nothing without touching the cache.
		' GetCodexDescription treats that as not found.
		If (String.IsNullOrEmpty(codeId)) Then
			Return Nothing
		End If

		Dim cache As Object = Nothing
		Dim codes As Dictionary(Of String, Codex) = Nothing
		SyncLock m_cache
			If (Not m_cache.TryGetValue(DataManagerCache.CacheType.Codex, codeId, cache)) Then
				' Case-insensitive keys let GetCodexDescription match code values regardless of
				' letter case.
				codes = New Dictionary(Of String, Codex)(StringComparer.OrdinalIgnoreCase)

				Dim criteria As String = String.Format(CODEX_SELECT_BY_IDENTIFIER, EscapeSqlLiteral(codeId))
				Using dr As IDataReader = Me.CreateDataReaderFromText(criteria)
					If (dr IsNot Nothing) Then
						While (dr.Read())
							' Columns are read by position 0, 1 and 2, so this depends on the
							' column order in CODEX_SELECT_BY_IDENTIFIER.
							Dim code As Codex = New Codex(DataReaderFunctions.GetStringFromDataReader(dr, 0, String.Empty),
												 DataReaderFunctions.GetStringFromDataReader(dr, 1, String.Empty),
												 DataReaderFunctions.GetStringFromDataReader(dr, 2, String.Empty))
							' When two rows share a value, differing only in case for example, the
							' first row read is kept.
							If (Not codes.ContainsKey((code.Value))) Then
								codes.Add(code.Value, code)
							End If
						End While
					End If
				End Using

				' An identifier with no rows is cached as an empty dictionary, so later calls do
				' not query again.
				m_cache.Add(DataManagerCache.CacheType.Codex, codeId, codes)
			Else
				codes = CType(cache, Dictionary(Of String, Codex))
			End If
		End SyncLock

		Return codes
	End Function

	Private Function IDataManager_GetCodexDescription(codeId As String, codeValue As String) As String Implements IDataManager.GetCodexDescription
		Try
			Dim codes As Dictionary(Of String, Codex) = GetCodexByIdentifier(codeId)
			Dim code As Codex = Nothing
			' An empty string is returned when the identifier is empty, has no codes, or lacks
			' this code value.
			If (codes IsNot Nothing AndAlso codes.TryGetValue(codeValue, code)) Then
				Return code.Description
			End If

			Return String.Empty
		Catch ex As Exception
			m_logger.ErrorException(String.Format("codeId={0}, codeValue={1}", codeId, codeValue), ex)
			Throw
		End Try
	End Function

	Private Function GetJDrwgReqData(entityId As String, genericName As String) As DataTable
		' The key joins entityId and genericName with a hyphen. For example, E1 and GEN gives
		' E1-GEN.
		Dim key As String = String.Format("{0}-{1}", entityId, genericName)
		Dim value As Object = Nothing
		Dim table As DataTable = Nothing

		SyncLock m_cache
			If (Not m_cache.TryGetValue(DataManagerCache.CacheType.JDrwgReq, key, value)) Then
				CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_drwg_req, CachePerformanceCounterManager.CacheActionType.Miss)
				Using cmd As New GetJDrwgReq(Me.Connection, entityId, genericName)
					table = cmd.GetTable()
				End Using
				CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_drwg_req, CachePerformanceCounterManager.CacheActionType.Add)
				m_cache.Add(DataManagerCache.CacheType.JDrwgReq, key, table)
			Else
				CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_drwg_req, CachePerformanceCounterManager.CacheActionType.Hit)
				table = CType(value, DataTable)
			End If
		End SyncLock
		Return table
	End Function

	Private Sub IDataManager_GetCustomPriceRequiredData(entityId As String, genericName As String, ByRef maskType As String, ByRef mask As String) Implements IDataManager.GetCustomPriceRequiredData
		Try
			' Both outputs are reset first, so they come back empty when the feature flag is off,
			' no data exists, or no row matches.
			maskType = String.Empty
			mask = String.Empty
			' m_jDrwgReqRecTypeExists gates the whole lookup. When it is False, nothing is queried
			' or cached.
			If (m_jDrwgReqRecTypeExists) Then
				Dim data As DataTable = Me.GetJDrwgReqData(entityId, genericName)
				If (data IsNot Nothing AndAlso data.Rows.Count > 0) Then
					' Only rows whose rec_type is p or b qualify, and the first of them supplies
					' both mask_type and mask.
					Dim rows As DataRow() = data.Select(" rec_type = 'p' OR rec_type = 'b' ")
					If (rows.Length > 0) Then
						Dim row As DataRow = rows(0)
						maskType = DataRowFunctions.GetStringFromDataRow(row, "mask_type")
						mask = DataRowFunctions.GetStringFromDataRow(row, "mask")
					End If
				End If
			End If
		Catch ex As Exception
			' The log shows the output values as they stood when the failure happened.
			m_logger.ErrorException(String.Format("entityId={0}, genericName={1}, maskType={2}, mask={3}", entityId, genericName, maskType, mask), ex)
			Throw
		End Try
	End Sub

	Friend Function GetCustomerResstrAttributesAndValues(customerNumber As String, chargeCustomerNumber As String) As Dictionary(Of String, String) Implements IDataManager.GetCustomerResstrAttributesAndValues
		Try
			Dim items As Dictionary(Of String, String) = GetResstrItemsForCustNo(customerNumber, chargeCustomerNumber)

			' The keys are copied to an array first because removing entries while enumerating the
			' dictionary's own Keys collection would throw.
			Dim keys(items.Keys.Count - 1) As String
			items.Keys.CopyTo(keys, 0)

			For Each key As String In keys
				' Keys starting with a bracket hold non-attribute entries, such as the excluded
				' generics entry that GetExcludedGenericsByCustomer reads. For example, keys [X]
				' and Color leave only Color.
				If (key.StartsWith("[")) Then
					'This key does not contain an attribute name. Just remove it and move on.
					items.Remove(key)
				End If
			Next

			Return items
		Catch ex As Exception
			m_logger.ErrorException("customerNumber=" & customerNumber, ex)
			Throw
		End Try
	End Function

	Private Function IDataManager_GetDescriptionByPricingGroup(pricingGroup As String) As String Implements IDataManager.GetDescriptionByPricingGroup
		Try
			Dim value As String = String.Empty
			Using cmd As New GetDescriptionByPricingGroup(Me.Connection, pricingGroup)
				Using r As IDataReader = cmd.GetReader()
					' Only the first row is read. No row or a Nothing reader leaves the empty
					' string.
					If (r IsNot Nothing AndAlso r.Read()) Then
						value = DataReaderFunctions.GetStringFromDataReader(r, "Description", String.Empty)
					End If
				End Using
			End Using
			Return value
		Catch ex As Exception
			m_logger.ErrorException("pricingGroup=" & pricingGroup, ex)
			Throw
		End Try
	End Function

	Private Function IDataManager_GetExcludedGenericsByCustomer(customerNumber As String, chargeCustomerNumber As String) As String Implements IDataManager.GetExcludedGenericsByCustomer
		Try
			Dim items As Dictionary(Of String, String) = GetResstrItemsForCustNo(customerNumber, chargeCustomerNumber)
			' The excluded generics list is stored under the catalog id wrapped in square
			' brackets.
			Dim key As String = "[" & m_catalogMidevioId & "]"
			Dim excludedGenericsValue As String = String.Empty
			' When the key is absent, TryGetValue overwrites the variable with Nothing, so Nothing
			' is returned rather than the initial empty string.
			If (items.TryGetValue(key, excludedGenericsValue)) Then
				' Colon separators become commas. For example, A:B:C becomes A,B,C.
				excludedGenericsValue = excludedGenericsValue.Replace(":"c, ","c)
			End If

			Return excludedGenericsValue
		Catch ex As Exception
			m_logger.ErrorException("customerNumber=" & customerNumber, ex)
			Throw
		End Try
	End Function

	Private Function IDataManager_GetAddItChargeData() As IDataReader Implements IDataManager.GetAddItChargeData
		Try
			' Rows come ordered by sort_seq. The result is Nothing when the table is empty, and
			' the caller owns and disposes any reader returned.
			Return CreateDataReaderFromText("SELECT * FROM addit_charge ORDER BY sort_seq")
		Catch ex As Exception
			Throw
		End Try
	End Function

	Private Function IDataManager_GetAskAttributeStandardValueData(genericName As String, attributeName As String) As IDataReader Implements IDataManager.GetAskAttributeStandardValueData
		Try
			' Standard values are looked up under the master generic when one exists, otherwise
			' under the given generic name.
			Dim masterGeneric As String = GetMasterGeneric(genericName)
			Dim generic As String = ComparisonFunctions.IfElse(String.IsNullOrEmpty(masterGeneric), genericName, masterGeneric)
			Using cmd As New GetAskAttributeStandardValues(Connection, generic, attributeName)
				' The command is disposed when this Return leaves the Using block. The caller
				' receives the reader and is responsible for disposing it.
				Return cmd.GetReader()
			End Using
		Catch ex As Exception
			m_logger.ErrorException(String.Format("genericName={0}, attributeName={1}", genericName, attributeName), ex)
			Throw
		End Try
	End Function

End Class
