#Region " Imports "

Imports System.Text
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs.Lookups
Imports EltaVex.Utility
Imports NLog


#End Region

Partial Public MustInherit Class DataManagerBase
	Implements Interfaces.ProductCatalogs.IDataManager

#Region " Fields "

#End Region

#Region " EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager (in alphabetical order) "

       Private Function GetMatchReferenceCollectionData() As IDataReader Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMatchReferenceCollectionData

           Try

               ' This returns every column of MatchReference, so callers should read columns by
               ' name.
               Dim sql As String = "SELECT * FROM MatchReference"
               Return Me.CreateDataReaderFromText(sql)

           Catch ex As Exception

               Throw

           End Try

       End Function

       Private Function GetMCAttributeDescriptionData() As IDataReader Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMCAttributeDescriptionData

           Try

               Using command As New EltaVex.QuickQuote.DataManagerCommands.GetJAttrDescData(Connection, m_languageXrefTableExists)

                   Return command.GetReader()

               End Using

           Catch ex As Exception

               Throw

           End Try

       End Function

       Private Function GetMCAttributeNamesData(ByVal attributeDescription As String) As IDataReader Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMCAttributeNamesData

           Try

               ' We need to narrow down the results of the sql statement.
               ' If we are running the sql statement to determine the attrname for a QuoteDetailAttributeDescription object, there exists the possibility that the object's AttributeDescription_lx_id
               ' has changed (if the language has changed for instance).  We need to find rows with a description (for the current language) that match the attributeDescription.
               ' If we are running the sql statement to determine the attrname for a PickOption object, the AttributeDescription_lx_id will always be for the current language.  Since we 
               ' don't store this id in memory with the PickOption object, we need to find rows with a description (for the current language) that match the attributeDescription.
               Dim reader As IDataReader = Nothing

               ' If the language xref table does not exist, we want to just use the first reader.  If we need to do the language filtering followng this reader and there
               ' are no description rows, then attrname will be a blank entry in the combo.  If we just use the first reader and there are no description rows, attrname will 
               ' be the old name for the quote in the combo.  Either way, the only scenario where the language filter matters is when the language is not English and the 
               ' language xref table does not exist.  In which case, the 'first' reader behavior is 'more correct' than the 'filtered' reader behavior.
               If Not m_languageXrefTableExists Then
                   Using command As New EltaVex.QuickQuote.DataManagerCommands.GetJAttrDescLine(Connection, m_languageXrefTableExists, attributeDescription)
                       reader = command.GetReader()
                   End Using
                   ' Without the language xref table, every row from the command comes back
                   ' unfiltered, and the result is not converted to Nothing when it is empty.
                   Return reader
               End If

               Dim dataTable As DataTable = Nothing
               Using command As New EltaVex.QuickQuote.DataManagerCommands.GetJAttrDescLine(Connection, m_languageXrefTableExists, attributeDescription)
                   dataTable = command.GetTable()
               End Using

               If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then

                   ' The current language id is read once and used for every row in the loop.
                   Dim languageId As Integer = GetLanguageId()

                   ' We need to narrow down the results.
                   ' If we are running the sql statement to determine the attrname for a QuoteDetailAttributeDescription object, there exists the possibility that the object's AttributeDescription_lx_id
                   ' has changed (if the language has changed for instance).  We need to find rows with a description (for the current language) that match the attributeDescription.
                   ' If we are running the sql statement to determine the attrname for a PickOption object, the AttributeDescription_lx_id will always be for the current language.  Since we 
                   ' don't store this id in memory with the PickOption object, we need to find rows with a description (for the current language) that match the attributeDescription.
                   Dim descriptionLxId As Integer = dataTable.Columns.IndexOf("AttributeDescription_lx_id")

                   For Each row As DataRow In dataTable.Rows
                       ' Delete the row if its description (for the current language) does not match, ignoring case.
                       If Not String.Equals(attributeDescription, GetStringForLxId(languageId, CInt(row.Item(descriptionLxId))), StringComparison.OrdinalIgnoreCase) Then
                           ' Delete marks the row as Deleted, and the reader created below skips
                           ' Deleted rows. The result holds only rows whose description in the
                           ' current language equals attributeDescription, ignoring case.
                           row.Delete()
                       End If
                   Next

                   ' Create a reader...
                   reader = dataTable.CreateDataReader()

                   Return reader
               Else
                   ' When the lookup returns no rows, this branch returns Nothing rather than an
                   ' empty reader, so callers must check for Nothing.
                   Return Nothing
               End If

           Catch ex As Exception

               ' The input is logged with the exception before it is rethrown.
               Me.m_logger.ErrorException("attributeDescription=" & attributeDescription, ex)

               Throw

           End Try

       End Function

	Private Function GetGenericMassChangeRules() As List(Of Interfaces.Model.IGenericMassChangeRule) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetGenericMassChangeRules

		Try

			Dim cacheValue As Object = Nothing
			Dim result As List(Of GenericMassChangeRule) = Nothing

			' The check and the load share one lock, so two threads missing at the same time
			' cannot both query and both Add key 21/0.
			SyncLock m_cache
				If m_cache.TryGetValue(21, 0, cacheValue) Then
					result = DirectCast(cacheValue, List(Of GenericMassChangeRule))
				Else
					result = New List(Of GenericMassChangeRule)

					' The list keeps this sort order, and callers receive it in the same
					' order.
					Dim sql As String = "SELECT * FROM GenericMassChangeRules ORDER BY FromGenericID, ToGenericID"

					Using reader As IDataReader = Me.CreateDataReaderFromText(sql)

						' If no reader comes back, an empty list is still cached below, so the
						' rules are not queried again while that cache entry lives.
						If reader IsNot Nothing Then
							' Retrieve all the ordinal values from the reader.
							Dim ordinals As Dictionary(Of String, Integer) = DataReaderFunctions.GetOrdinals(reader)

							' Determine the ordinals for the fields we will fetch from the record.
                               Dim fromGenericIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "FromGenericID")
                               Dim toGenericIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "ToGenericID")
                               Dim fromGenericTypeOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "FromGenericType")
                               Dim toGenericTypeOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "ToGenericType")

							While reader.Read

								Dim rule As New GenericMassChangeRule(DataReaderFunctions.GetStringFromDataReader(reader, fromGenericIdOrdinal),
																	  DataReaderFunctions.GetStringFromDataReader(reader, toGenericIdOrdinal),
																	  DataReaderFunctions.GetStringFromDataReader(reader, fromGenericTypeOrdinal),
																	  DataReaderFunctions.GetStringFromDataReader(reader, toGenericTypeOrdinal))

								result.Add(rule)

							End While

						End If

					End Using

					' Cache the data for sorted results.
					m_cache.Add(21, 0, result)

				End If

			End SyncLock

			' Notice that we create a List<IGenericMassChangeRule> from the list stored in memory.
			Return New List(Of Interfaces.Model.IGenericMassChangeRule)(result)

		Catch ex As Exception

			Throw

		End Try

	End Function

	Private Function GetMCTransformedAttributeValue(ByVal attrName As String, ByVal currentValue As String, ByVal proposedValue As String) As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMCTransformedAttributeValue

		Try

			Dim transformedAttributeValue As String = String.Empty

			Using command As New EltaVex.QuickQuote.DataManagerCommands.GetJAttrTrans(Connection, attrName, currentValue, proposedValue)

				Using reader As IDataReader = command.GetReader()

					' Only the first row is read. With no row, or with no reader, the result
					' is an empty string.
					If reader IsNot Nothing AndAlso reader.Read() Then
						transformedAttributeValue = DataReaderFunctions.GetStringFromDataReader(reader, "TransformedAttributeValue")

					End If

				End Using

			End Using

			Return transformedAttributeValue

		Catch ex As Exception

			m_logger.ErrorException(String.Format("attrName={0}, currentValue={1}, proposedValue={2}", attrName, currentValue, proposedValue), ex)

			Throw

		End Try

	End Function

	Private Function GetMullBookCodeDataByPrefix(ByVal operatingMode As OperatingModes, ByVal bookCodePrefix As String, ByVal productGroupId As String, ByVal genericName As String, ByVal matchVal1 As String, ByVal matchVal2 As String, ByVal matchVal3 As String, ByVal priceVersion As String) As IDataReader Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMullBookCodeDataByPrefix

		Try

			' Attempt to get the "valid generics" from the j_gensub table. If there are no "valid generics", then we will be using the default generic
			' (the "generic" passed down from the LineItemAttributer to the CodedChoice) to narrow our search for any books we may find.
			' Note that the "genericName" may need to be converted to lower, upper, or mixed case to find a match.
			Dim validGenerics As String = GetValidMullSublineGenerics(genericName, matchVal1, matchVal2, matchVal3)

			' Generate SQL code to fetch the parent records from the j_genprod table (as well as their children from the j_book table).
			Dim sql As New StringBuilder(1500)
			sql.Append("    SELECT j_book.bookcode, ")
			sql.Append("           j_book.generic_item_no, ")
			sql.Append("           j_book.attr_val1, ")
			sql.Append("           j_book.attr_val2, ")
			sql.Append("           j_book.attr_val3, ")
			sql.Append("           j_book.resstr, ")
			sql.Append("           j_book.match_val1, ")
			sql.Append("           j_book.match_val2, ")
			sql.Append("           j_book.match_val3, ")
			sql.Append("           j_book.MIDEVIOBookCodeSort, ")
			sql.Append("           j_book.MIDEVIOVisible, ")
               ' The select list varies with the schema flags, so readers of this result must
               ' look columns up by name, not by position.
               If m_titanVisibleExists Then sql.Append("           j_book.TitanVisible, ")
               If m_jGenProdMasterGenericExists Then sql.Append("           j_genprod.master_generic, ")
               ' With the xref table, the description arrives as an lx id to be resolved per
               ' language. Without it, the plain text column is read.
               If m_languageXrefTableExists Then
                   sql.Append("           j_genprod.MIDEVIODescription_lx_id, ")
               Else
                   sql.Append("           j_genprod.MIDEVIODescription, ")
               End If
               sql.Append("           j_genprod.MIDEVIOProductGroupID, ")
               sql.Append("           j_genprod.MIDEVIOValidEntities ")
               sql.Append("      FROM j_book INNER JOIN j_genprod ON j_book.generic_item_no = j_genprod.generic_item_no ")
               ' priceVersion is used as a LIKE pattern, so any % or _ it contains act as
               ' wildcards. Rows whose version_code is '*' match every price version. Single
               ' quotes are doubled so the value stays inside the string literal.
               sql.AppendFormat("     WHERE (j_book.version_code LIKE '{0}' OR j_book.version_code = '*') ", Replace(priceVersion, "'", "''"))
               sql.AppendFormat("       AND (j_genprod.MIDEVIOProductGroupID = '{0}') ", Replace(productGroupId, "'", "''"))
               ' This is a prefix match, so an empty bookCodePrefix matches every book code in
               ' the product group.
               sql.AppendFormat("       AND (j_book.bookcode LIKE '{0}%') ", Replace(bookCodePrefix, "'", "''"))

               ' The QuickQuote modes add no visibility filter. Every other mode filters on
               ' TitanVisible when that column exists, and on MIDEVIOVisible otherwise.
               Select Case operatingMode
                   Case OperatingModes.QuickQuote, OperatingModes.QuickQuoteLive
                   Case Else
                       If m_titanVisibleExists Then
                           sql.Append("     AND (j_book.TitanVisible <> 0) ")
                       Else
                           sql.Append("     AND (j_book.MIDEVIOVisible <> 0) ")
                       End If
               End Select

               ' validGenerics is a comma-separated list. For example, "A,B" becomes IN('A','B').
               ' Text is not trimmed, so "A, B" becomes 'A',' B'. An empty value or "*" leaves
               ' the generic unrestricted.
               If Not String.IsNullOrEmpty(validGenerics) AndAlso Not String.Equals("*", validGenerics) Then
                   sql.AppendFormat(" AND (j_book.generic_item_no IN('{0}')) ", Replace(Replace(validGenerics, "'", "''"), ",", "','"))
               End If
               sql.Append("  ORDER BY j_book.MIDEVIOBookCodeSort, j_book.bookcode ; ")

               ' Generate and return a reader.
               Return Me.CreateDataReaderFromText(sql.ToString())

           Catch ex As Exception

               m_logger.ErrorException(String.Format("bookCodePrefix={0}, productGroupId={1}, genericName={2}, matchVal1={3}, matchVal2={4}, matchVal3={5}", bookCodePrefix, productGroupId, genericName, matchVal1, matchVal2, matchVal3), ex)

               Throw

           End Try

       End Function

       Private Function GetMullBookCodeDataByProductGroup(ByVal productGroupId As String, ByVal genericName As String, ByVal matchVal1 As String, ByVal matchVal2 As String, ByVal matchVal3 As String, ByVal priceVersion As String) As IDataReader Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMullBookCodeDataByProductGroup

           Try

               ' Attempt to get the "valid generics" from the j_gensub table. If there are no "valid generics", then we will be using the default generic
               ' (the "generic" passed down from the LineItemAttributer to the CodedChoice) to narrow our search for any books we may find.
               ' Note that the "genericName" may need to be converted to lower, upper, or mixed case to find a match.
               Dim validGenerics As String = GetValidMullSublineGenerics(genericName, matchVal1, matchVal2, matchVal3)

               ' Generate SQL code to fetch the parent records from the j_genprod table (as well as their children from the j_book table).
               Dim sql As New StringBuilder(1500)
               sql.Append("    SELECT j_book.bookcode, ")
               sql.Append("           j_book.generic_item_no, ")
               sql.Append("           j_book.attr_val1, ")
               sql.Append("           j_book.attr_val2, ")
               sql.Append("           j_book.attr_val3, ")
               sql.Append("           j_book.resstr, ")
               sql.Append("           j_book.match_val1, ")
               sql.Append("           j_book.match_val2, ")
               sql.Append("           j_book.match_val3, ")
               sql.Append("           j_book.MIDEVIOBookCodeSort, ")
               sql.Append("           j_book.MIDEVIOVisible, ")
               If m_jGenProdMasterGenericExists Then sql.Append("       j_genprod.master_generic, ")
               If m_languageXrefTableExists Then
                   sql.Append("           j_genprod.MIDEVIODescription_lx_id, ")
               Else
                   sql.Append("           j_genprod.MIDEVIODescription, ")
               End If
               sql.Append("           j_genprod.MIDEVIOProductGroupID, ")
               sql.Append("           j_genprod.MIDEVIOValidEntities ")
               sql.Append("      FROM j_book INNER JOIN j_genprod ON j_book.generic_item_no = j_genprod.generic_item_no ")
               ' Unlike the prefix query, this one always filters on MIDEVIOVisible, whatever the
               ' TitanVisible flag, and it never selects TitanVisible.
               sql.Append("     WHERE (j_book.MIDEVIOVisible <> 0) ")
               sql.AppendFormat("       AND (j_book.version_code LIKE '{0}' OR j_book.version_code = '*') ", Replace(priceVersion, "'", "''"))
               sql.AppendFormat("       AND (j_genprod.MIDEVIOProductGroupID = '{0}') ", Replace(productGroupId, "'", "''"))

               If Not String.IsNullOrEmpty(validGenerics) AndAlso Not String.Equals(validGenerics, "*", StringComparison.OrdinalIgnoreCase) Then
                   sql.AppendFormat(" AND (j_book.generic_item_no IN('{0}')) ", Replace(Replace(validGenerics, "'", "''"), ",", "','"))
               End If
               sql.Append("  ORDER BY j_book.MIDEVIOBookCodeSort, j_book.bookcode ; ")

               ' Generate and return a reader.
               Return Me.CreateDataReaderFromText(sql.ToString())

           Catch ex As Exception

               m_logger.ErrorException(String.Format("productGroupId={0}, genericName={1}, matchVal1={2}, matchVal2={3}, matchVal3={4}", productGroupId, genericName, matchVal1, matchVal2, matchVal3), ex)

               Throw

           End Try

       End Function

       ''' <summary>
       ''' Gets the mulls item pattern code.
       ''' 
       ''' </summary>
       ''' <param name="entityId">The entity ID.</param>
       ''' <param name="genericName">Thescript name of the generic.</param>
       ''' <param name="mullPatternCode">RETURN: The mulls pattern code.</param>
       ''' <param name="mullPatternDescription">RETURN: The mulls pattern description.</param>
       ''' <returns>True if everything worked.</returns>
       Protected Overridable Function OnGetMullRulePatternCode(ByVal entityId As String, ByVal genericName As String,
                                                               ByRef mullPatternCode As String, ByRef mullPatternDescription As String) As Boolean
           ' The base version accepts the match and leaves both outputs as found.
           Return True ' This can be overridden in a derived class to perform any paranoia checks and/or specialized searches.
       End Function

       Private Function PopulateItemDataByEntityInCache(entityId As String) As List(Of Interfaces.Model.IItem)

           Dim result As New List(Of Interfaces.Model.IItem)

           ' Single quotes in entityId are doubled so it stays inside the string literal of
           ' ITEM_SELECT_BY_ENTITY.
           Dim sql As String = String.Format(ITEM_SELECT_BY_ENTITY, Replace(entityId, "'", "''"))
           Using reader As IDataReader = Me.CreateDataReaderFromText(sql)

               If reader IsNot Nothing Then

                   Dim ordinals As Dictionary(Of String, Integer) = DataReaderFunctions.GetOrdinals(reader)

                   ' Determine the ordinals for the fields we will fetch from the record.
                   Dim ordEntity As Integer = DataReaderFunctions.GetOrdinal(ordinals, "in_entity")
                   Dim ordItemNo As Integer = DataReaderFunctions.GetOrdinal(ordinals, "item_no")
                   Dim ordUomCode As Integer = DataReaderFunctions.GetOrdinal(ordinals, "uom_code")
                   Dim ordPricingGroup As Integer = DataReaderFunctions.GetOrdinal(ordinals, "pricing_grp")
                   Dim ordItemType As Integer = DataReaderFunctions.GetOrdinal(ordinals, "type")
                   Dim ordAttrStr As Integer = DataReaderFunctions.GetOrdinal(ordinals, "attr_str")
                   Dim ordGenericItemNo As Integer = DataReaderFunctions.GetOrdinal(ordinals, "generic_item_no")
                   Dim ordPatternCode As Integer = DataReaderFunctions.GetOrdinal(ordinals, "pattern_code")
                   Dim ordResStr As Integer = DataReaderFunctions.GetOrdinal(ordinals, "res_str")
                   Dim ordSortName As Integer = DataReaderFunctions.GetOrdinal(ordinals, "sort_name")
                   Dim ordLeadTime As Integer = DataReaderFunctions.GetOrdinal(ordinals, "lead_time")
                   Dim ordStatusCode As Integer = DataReaderFunctions.GetOrdinal(ordinals, "status_code")
                   Dim ordDescription1 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "description1_lx_id")
                   Dim ordDescription2 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "description2_lx_id")
                   Dim ordEquivalents As Integer = DataReaderFunctions.GetOrdinal(ordinals, "equivalents")
                   Dim ordMull As Integer = DataReaderFunctions.GetOrdinal(ordinals, "mull")
                   Dim ordLaborGroup As Integer = DataReaderFunctions.GetOrdinal(ordinals, "labor_group")
                   Dim ordMfgGroup As Integer = DataReaderFunctions.GetOrdinal(ordinals, "mfg_group")
                   Dim ordMli As Integer = DataReaderFunctions.GetOrdinal(ordinals, "mli")
                   Dim ordVendorCode As Integer = DataReaderFunctions.GetOrdinal(ordinals, "vendor_code")
                   Dim ordFullDesc As Integer = DataReaderFunctions.GetOrdinal(ordinals, "full_description")
                   Dim ordOpenings As Integer = DataReaderFunctions.GetOrdinal(ordinals, "openings")
                   Dim ordProdGroup As Integer = DataReaderFunctions.GetOrdinal(ordinals, "prod_group")
                   Dim ordSalesCategory As Integer = DataReaderFunctions.GetOrdinal(ordinals, "sales_category")
                   Dim ordActive As Integer = DataReaderFunctions.GetOrdinal(ordinals, "active")
                   Dim ordPurchCategory As Integer = DataReaderFunctions.GetOrdinal(ordinals, "purch_cat")
                   Dim ordRebateSalesCode As Integer = DataReaderFunctions.GetOrdinal(ordinals, "rebate_sales_code")
                   Dim ordIcBOM As Integer = DataReaderFunctions.GetOrdinal(ordinals, "ic_bom")

                   While reader.Read

                       ' Null columns fall back to defaults: empty strings, -1 for both
                       ' description lx ids, 0 for numbers and False for mull and active.
                       Dim item As New Item(Me,
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordEntity, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordItemNo, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordUomCode, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordPricingGroup, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordItemType, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordAttrStr, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordGenericItemNo, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordPatternCode, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordResStr, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordSortName, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordLeadTime, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordStatusCode, String.Empty),
                                            DataReaderFunctions.GetIntegerFromDataReader(reader, ordDescription1, -1),
                                            DataReaderFunctions.GetIntegerFromDataReader(reader, ordDescription2, -1),
                                            DataReaderFunctions.GetDoubleFromDataReader(reader, ordEquivalents, 0),
                                            DataReaderFunctions.GetBooleanFromDataReader(reader, ordMull, False),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordLaborGroup, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordMfgGroup, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordMli, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordVendorCode, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordFullDesc, String.Empty),
                                            DataReaderFunctions.GetDoubleFromDataReader(reader, ordOpenings, 0),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordProdGroup, String.Empty),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordSalesCategory, String.Empty),
                                            DataReaderFunctions.GetBooleanFromDataReader(reader, ordActive, False),
                                            DataReaderFunctions.GetIntegerFromDataReader(reader, ordPurchCategory, 0),
                                            DataReaderFunctions.GetIntegerFromDataReader(reader, ordRebateSalesCode, 0),
                                            DataReaderFunctions.GetStringFromDataReader(reader, ordIcBOM, String.Empty))
                       result.Add(item)
                   End While

               End If

           End Using

           ' This method does not lock. It is called here only from inside SyncLock m_cache. An
           ' entity with no items caches an empty list, so it is not queried again.
           m_cache.Add(DataManagerCache.CacheType.Item, entityId, result)
           Return result

       End Function

       ''' <summary>
       ''' Queries the database for items that contain the pattern code that contains the generic.
       ''' </summary>
       ''' <param name="entityId">The entity ID.</param>
       ''' <param name="genericName">Genric script name.</param>
       ''' <param name="mullPatternCode">RETURN: The mulls pattern code.</param>
       ''' <param name="mullPatternDescription">RETURN: The mulls pattern description.</param>
       ''' <returns>True if something was found.</returns>
       Private Function GetMullRulePatternCode(ByVal entityID As String, ByVal genericName As String, ByRef mullPatternCode As String, ByRef mullPatternDescription As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMullRulePatternCode
           Dim result As Boolean = False
           Dim cacheValue As Object = Nothing
           Dim itemData As List(Of Interfaces.Model.IItem) = Nothing
           Dim filteredList As List(Of Interfaces.Model.IItem)

           Try

               SyncLock m_cache
                   ' The lock covers only the cache lookup or load. The filtering below reads the
                   ' shared cached list outside the lock and only builds a new filtered list from
                   ' it.
                   If m_cache.TryGetValue(DataManagerCache.CacheType.Item, entityID, cacheValue) Then
                       itemData = DirectCast(cacheValue, List(Of Interfaces.Model.IItem))
                   Else
                       itemData = PopulateItemDataByEntityInCache(entityID)

                   End If
               End SyncLock

               Dim filters As New List(Of Predicate(Of Interfaces.Model.IItem))

               ' Generic names match ignoring case. Items with an empty Generic never match, so
               ' an empty genericName always yields no pattern code.
               filters.Add(Function(rec As Interfaces.Model.IItem) Not String.IsNullOrEmpty(rec.GenericName) AndAlso String.Equals(rec.GenericName, genericName, StringComparison.OrdinalIgnoreCase))
               filteredList = ListFunctions.FilterList(itemData, filters)

               If filteredList Is Nothing OrElse filteredList.Count = 0 Then
                   mullPatternCode = String.Empty
                   mullPatternDescription = String.Empty
                   result = False
               Else
                   ' ITEM_SELECT_BY_ENTITY has no ORDER BY, so when several items share the
                   ' generic, the database's row order decides which one supplies the pattern
                   ' code.
                   With filteredList(0)
                       mullPatternCode = .PatternCode
                       mullPatternDescription = .GetDescription1
                   End With

                   result = True
               End If

               ' This is after the result is already known
               '   this allows a custom Data Manager the chance to apply more sanity checks to the result.
               ' If needed, a derived Data Manager can use this hook.
               If result Then result = OnGetMullRulePatternCode(entityID, genericName, mullPatternCode, mullPatternDescription)

               Return result

           Catch ex As Exception

               m_logger.ErrorException(String.Format("entityID={0}, genericName={1}", entityID, genericName), ex)

               Throw

           End Try

       End Function

       Private Function GetMullRulesData(ByVal patternCode As String) As IDataReader Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMullRulesData

		Try

			Using command As New EltaVex.QuickQuote.DataManagerCommands.GetMullRulesData(Connection, patternCode)

				Return command.GetReader()

			End Using

		Catch ex As Exception

               m_logger.ErrorException("patternCode=" & patternCode, ex)

               Throw

           End Try

       End Function

       ''' <summary>
       ''' Indicates if the set of DLL that are based on this Data Manager
       '''    define Generic rules in the list of Mull Rules.
       ''' </summary>
       ''' <remarks>
       ''' When this property is False, the Data Manager expects the rules list to only contain
       '''    Pattern Codes.
       ''' When this property is True, the Data Manager overload GetMullRulesData(pattCode, genericName)
       ''' retrieves Mull Rules by the generic name instead of the pattern code.
       ''' </remarks>
       Protected Overridable ReadOnly Property GetMullRulesDataUsesGeneric As Boolean
		Get
			' Derived data managers override this to switch the two-argument GetMullRulesData
			' to lookups by generic name.
			Return False
		End Get
       End Property
       Private Function GetMullRulesData(patternCode As String, genericName As String) As IDataReader Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMullRulesData
           Try

               Using command As New EltaVex.QuickQuote.DataManagerCommands.GetMullRulesData(Connection,
                   ComparisonFunctions.IfElse(GetMullRulesDataUsesGeneric, genericName, patternCode))

                   Return command.GetReader()

               End Using

           Catch ex As Exception
               m_logger.ErrorException(String.Format("patternCode={0}, genericName={1}", patternCode, genericName), ex)

               Throw
           End Try
       End Function

       Private Function GetMullSubLineBookCodeData(ByVal bookcode As String) As IDataReader Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMullSubLineBookCodeData

           Try

               Using command As New EltaVex.QuickQuote.DataManagerCommands.GetMullBookCodeSubLineData(Connection, bookcode)

                   Return command.GetReader()

               End Using

           Catch ex As Exception

               m_logger.ErrorException("bookcode=" & bookcode, ex)

               Throw

           End Try

       End Function

       Private Sub GetMullSubLineData(ByVal genericName As String, ByVal matchVal1 As String, ByVal matchVal2 As String, ByVal matchVal3 As String, ByRef validGenerics As String, ByRef numberOfSubLines As String) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetMullSubLineData

           Try

               ' Initialize some variables...
               validGenerics = String.Empty
               numberOfSubLines = String.Empty

               Dim dataTable As DataTable = GetJMullSubData(genericName, matchVal1, matchVal2, matchVal3)

               ' We'll assume there was just one row returned.
               If dataTable IsNot Nothing AndAlso dataTable.Rows.Count > 0 Then

                   ' Only the first row is used, and any further rows are ignored.
                   Dim row As DataRow = dataTable.Rows(0)
                   validGenerics = DataRowFunctions.GetStringFromDataRow(row, "valid_generic")
                   numberOfSubLines = DataRowFunctions.GetStringFromDataRow(row, "num_subln")

               End If

           Catch ex As Exception

               Me.m_logger.ErrorException(String.Format("genericName={0}, matchVal1={1}, matchVal2={2}, matchVal3={3}, validGenerics={4}, numberOfSubLines={5}", genericName, matchVal1, matchVal2, matchVal3, validGenerics, numberOfSubLines), ex)

               Throw

           End Try

       End Sub

	Public Function GetPickAttributeData(ByVal pickCodeList As String) As List(Of Interfaces.Model.IPickOption) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager.GetPickAttributeData

           ' Null or empty input returns Nothing, not an empty list.
           If String.IsNullOrEmpty(pickCodeList) Then

               Return Nothing

           End If

           Try

			Dim result As New List(Of Interfaces.Model.IPickOption)
			Dim pickLists As IList(Of Interfaces.Model.IPickOptionList) = Me.GetPickOptionList(pickCodeList)
               ' GetPickOptionList is expected to return a non-null collection here. If it
               ' returns Nothing, the loop throws, and the exception is logged with pickCodeList.
               For Each pickList As Interfaces.Model.IPickOptionList In pickLists

                   ' Options are appended list by list, in the order GetPickOptionList returns
                   ' the lists.
                   result.AddRange(pickList.PickOptions)

               Next

               Return result

           Catch ex As Exception

               m_logger.ErrorException("pickCodeList=" & pickCodeList, ex)

               Throw

           End Try

	End Function

       ' replaces in QQ cached data table load to a dictionary list - savings and speed.
       Private Function GetPickCodeData(ByVal pickCode As String) As PickOptionList

           ' Null or empty pick codes return Nothing and never touch the cache or the counters.
           If String.IsNullOrEmpty(pickCode) Then

               Return Nothing

           End If

           Dim cacheValue As Object = Nothing
           Dim result As PickOptionList = Nothing

           SyncLock m_cache

               ' Every call counts as a Hit or a Miss, and each Miss that finishes loading also
               ' counts an Add.
               If m_cache.TryGetValue(DataManagerCache.CacheType.JAttrPick, pickCode, cacheValue) Then

                   CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_pick, CachePerformanceCounterManager.CacheActionType.Hit)
                   result = DirectCast(cacheValue, PickOptionList)
               Else

                   CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_pick, CachePerformanceCounterManager.CacheActionType.Miss)

                   result = New PickOptionList(pickCode)

                   ' Single quotes in pickCode are doubled so it stays inside the string literal
                   ' of the template.
                   Dim sql As String = String.Format(JATTRPICK_TEMPLATE, Replace(pickCode, "'", "''"))

                   Using reader As IDataReader = Me.CreateDataReaderFromText(sql)
                       If reader IsNot Nothing Then

                           ' Retrieve all the ordinal values from the reader.
                           Dim ordinals As Dictionary(Of String, Integer) = Nothing

                           ' Check the cache for an existing ordinal dictionary.
                           If m_cache.TryGetValue(DataManagerCache.CacheType.JAttrPick, 0, cacheValue) Then
                               ' The ordinal dictionary is cached once under JAttrPick key 0 and reused
                               ' for every pick code. This holds only because JATTRPICK_TEMPLATE
                               ' always selects * from the same table, so every reader has the
                               ' same column layout. Any change to that query's column list must
                               ' keep it identical for all pick codes.
                               ordinals = DirectCast(cacheValue, Dictionary(Of String, Integer))
                           Else
                               ordinals = DataReaderFunctions.GetOrdinals(reader)

                               m_cache.Add(DataManagerCache.CacheType.JAttrPick, 0, ordinals)
                           End If

                           ' Get the SetSeq, SetCode, descriptions and SetActive ordinals for all options from j_attr_pick.
                           Dim pickSetSeqOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "seq_no")
                           Dim pickSetCodeOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "set_code")
                           Dim setSettingLxIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "setting_lx_id")
                           Dim setFormalDescriptionLxIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "set_fdesc_lx_id")
                           Dim setShortDescriptionLxIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "set_sdesc_lx_id")
                           Dim setActiveOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "active")

                           ' Get the ValidEntity and Mask ordinal values.
                           Dim exclusionTypeOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "excl_type")
                           Dim exclusionMaskOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "excl_mask")
                           Dim exclusionEntityOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "val_entity")

                           ' Get the Comment (note) ordinal.
                           Dim exclusionCommentOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "excl_cmnt")

                           ' Get the Graphic, MIDEVIOVisible, TitanVisible, Brief and Tdesc ordinals.
                           Dim midevioGraphicOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "MIDEVIOGraphic")
                           Dim midevioVisibleOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "MIDEVIOVisible")
                           Dim titanVisibleOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "TitanVisible")
                           Dim setBriefDescriptionLxIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "set_bdesc_lx_id")
                           Dim setToolTipDescriptionLxIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "set_tdesc_lx_id")

                           While reader.Read

                               Dim pickSeq As Integer = DataReaderFunctions.GetIntegerFromDataReader(reader, pickSetSeqOrdinal, 0)
                               Dim pickCode1 As String = DataReaderFunctions.GetStringFromDataReader(reader, pickSetCodeOrdinal, String.Empty)
                               Dim settingLxId As Integer = DataReaderFunctions.GetIntegerFromDataReader(reader, setSettingLxIdOrdinal, 0)
                               Dim setFormalDescriptionLxId As Integer = DataReaderFunctions.GetIntegerFromDataReader(reader, setFormalDescriptionLxIdOrdinal, 0)
                               Dim setShortDescriptionLxId As Integer = DataReaderFunctions.GetIntegerFromDataReader(reader, setShortDescriptionLxIdOrdinal, 0)
                               Dim pickOptionActive As Boolean = DataReaderFunctions.GetBooleanFromDataReader(reader, setActiveOrdinal, False)

                               ' Fetch the exclusion information for the record.
                               Dim exclusionType As String = DataReaderFunctions.GetStringFromDataReader(reader, exclusionTypeOrdinal, String.Empty)
                               Dim exclusionMask As String = DataReaderFunctions.GetStringFromDataReader(reader, exclusionMaskOrdinal, String.Empty)
                               Dim exclusionEntity As String = DataReaderFunctions.GetStringFromDataReader(reader, exclusionEntityOrdinal, String.Empty)

                               ' Fetch the exclusion comment from the record.
                               Dim exclusionComment As String = DataReaderFunctions.GetStringFromDataReader(reader, exclusionCommentOrdinal, String.Empty)

                               ' Fetch the Graphic, MIDEVIOVisible, TitanVisible, Tdesc, and Brief description from the record.
                               Dim midevioGraphic As String = DataReaderFunctions.GetStringFromDataReader(reader, midevioGraphicOrdinal, String.Empty)
                               Dim midevioVisible As Boolean = DataReaderFunctions.GetBooleanFromDataReader(reader, midevioVisibleOrdinal, False)
                               Dim setBriefDescriptionLxId As Integer = DataReaderFunctions.GetIntegerFromDataReader(reader, setBriefDescriptionLxIdOrdinal, 0)
                               Dim setToolTipDescriptionLxId As Integer = DataReaderFunctions.GetIntegerFromDataReader(reader, setToolTipDescriptionLxIdOrdinal, 0)
                               ' A null TitanVisible defaults to True, while a null MIDEVIOVisible
                               ' defaults to False.
                               Dim titanVisible As Boolean = DataReaderFunctions.GetBooleanFromDataReader(reader, titanVisibleOrdinal, True)

                               result.PickOptions.Add(New PickOption(Me, pickOptionActive, setBriefDescriptionLxId, midevioGraphic, midevioVisible, exclusionComment, exclusionMask, exclusionType, setFormalDescriptionLxId, pickSeq, pickCode1, settingLxId, setShortDescriptionLxId, setToolTipDescriptionLxId, titanVisible, exclusionEntity))

                           End While

                       End If

                   End Using

                   sql = String.Format(JPICKHDR_TEMPLATE, Replace(pickCode, "'", "''"))
                   Using reader As IDataReader = Me.CreateDataReaderFromText(sql)
                       ' Only the first header row is read. With no header row, the list keeps no
                       ' header from this call.
                       If reader IsNot Nothing AndAlso reader.Read Then
                           ' Positions 0, 1 and 2 follow the select list in JPICKHDR_TEMPLATE.
                           ' Reordering that select list changes which value reaches each
                           ' PickOptionListHeader argument.
                           Dim ExclusionEntity As String = DataReaderFunctions.GetStringFromDataReader(reader, 0, String.Empty) ' ExCode
                           Dim ExclusionMask As String = DataReaderFunctions.GetStringFromDataReader(reader, 1, String.Empty) 'ExMask
                           Dim ExclusionType As String = DataReaderFunctions.GetStringFromDataReader(reader, 2, String.Empty) 'HdrExFormula	

                           result.SetHeader(New PickOptionListHeader(ExclusionType, ExclusionMask, ExclusionEntity))

                       End If

                   End Using
                   ' The list is cached even when no options or header were found, so unknown
                   ' pick codes are not queried again.
                   m_cache.Add(DataManagerCache.CacheType.JAttrPick, pickCode, result)
                   CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_pick, CachePerformanceCounterManager.CacheActionType.Add)
               End If

           End SyncLock

           Return result

       End Function
#End Region ' IDataManager (in alphabetical order)

#Region "Constants"
#Region " j_attr_pick "

#End Region '' j_attr_pick

#Region " Item Data Retrieval "

#End Region ' Item Data Retrieval
#End Region ' End Constants

End Class
