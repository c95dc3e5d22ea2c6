' Loads attribute definitions for a generic and answers the IDataManager lookups for BOM
' references, book codes, book-code graphics, drawing names, drawing masks, dynamic labels and
' Energy Star zones. Most lookups build a DataManagerCommands object on Me.Connection and hand its
' IDataReader back to the caller, who then owns and must dispose it. Attribute lists and Energy
' Star zones go through m_cache under SyncLock, so each key is read from the database once and
' later calls reuse the stored object. The drawing lookup reads up to four attribute names from a
' master row, matches the line item's values for them against detail rows, and retries with a
' looser filter when nothing matches.
Imports System.Text
Imports NLog
Imports EltaVex.Generics
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Partial Public MustInherit Class DataManagerBase
    Implements IDataManager

#Region "Constants and Data Types"

#End Region

#Region " Properties"

#End Region

#Region " Public Methods"

    ''' <summary>
    ''' Returns Nothing for a null or empty name. The lock on m_cache is held across the cache
    ''' check, the query and the insert, so concurrent callers for the same generic wait rather than
    ''' querying twice. The cached list itself is returned, not a copy, which is why
    ''' GetAttributeData copies it before handing it out.
    ''' </summary>
    Private Function GetAttributeListByGeneric(ByVal genericName As String) As List(Of Interfaces.Model.IAttribute)
        If String.IsNullOrEmpty(genericName) Then Return Nothing

        Dim cacheValue As Object = Nothing
        Dim resultList As List(Of Interfaces.Model.IAttribute)
        SyncLock m_cache
            ' Entries are keyed by the generic name exactly as passed; a hit skips the database
            ' entirely.
            If m_cache.TryGetValue(DataManagerCache.CacheType.AttributeGeneric, genericName, cacheValue) Then
                resultList = DirectCast(cacheValue, List(Of Interfaces.Model.IAttribute))
                m_logger.Debug("Retrieved {0} cached attribute records for generic '{1}'.", resultList.Count, genericName)
            Else
                resultList = New List(Of Interfaces.Model.IAttribute)

                ' Single quotes are doubled before the name is formatted into
                ' JATTR_SELECT_TEMPLATE, so "O'Brien" is written into the SQL as "O''Brien".
                Dim sql As String = String.Format(JATTR_SELECT_TEMPLATE, genericName.Replace("'", "''"))

                ' If no reader comes back, the loop is skipped and an empty list is still cached
                ' and returned further down.
                Dim reader As IDataReader = CreateDataReaderFromText(sql)
                Try
                    If reader IsNot Nothing Then
                        Dim genericItemNoOrdinal As Integer
                        Dim attrNoOrdinal As Integer
                        Dim attribOrdinal As Integer
                        Dim attrDescOrdinal As Integer
                        Dim attrDescLXIDOrdinal As Integer
                        Dim attrLenOrdinal As Integer
                        Dim attrTypeOrdinal As Integer
                        Dim formulaNameOrdinal As Integer
                        Dim minValueOrdinal As Integer
                        Dim maxValueOrdinal As Integer
                        Dim exclFormulaOrdinal As Integer
                        Dim frontDescOrdinal As Integer
                        Dim frontDescLXIDOrdinal As Integer
                        Dim backDescOrdinal As Integer
                        Dim backDescLXIDOrdinal As Integer
                        Dim valFormulaOrdinal As Integer
                        Dim activeOrdinal As Integer
                        Dim exclTypeOrdinal As Integer
                        Dim exclMaskOrdinal As Integer
                        Dim valEntityListOrdinal As Integer
                        Dim pickFormulaOrdinal As Integer
                        Dim attrDefaultOrdinal As Integer
                        Dim isVisibleOrdinal As Integer
                        Dim isTitanVisibleOrdinal As Integer
                        Dim midevioGroupNumberOrdinal As Integer
                        Dim midevioGroupOrdinal As Integer
                        Dim midevioGroupLXIDOrdinal As Integer
                        Dim groupSeqOrdinal As Integer
                        Dim intelliTypeOrdinal As Integer
                        Dim printlinenoOrdinal As Integer
                        Dim printlineSeqOrdinal As Integer
                        Dim useDynamicLabelForAttributeOrdinal As Integer
                        Dim helpFileOrdinal As Integer
                        Dim pertmitAttribInheritOrdinal As Integer
                        Dim permitPicklistDefaultOrdinal As Integer
                        Dim ruleCodeOrdinal As Integer
                        Dim validGenericsOrdinal As Integer
                        Dim textLengthOrdinal As Integer
                        Dim requiredOrdinal As Integer
                        Dim hideExclTypeOrdinal As Integer
                        Dim hideExclMaskOrdinal As Integer
                        Dim attrSpcOrdinal As Integer
                        Dim descSeqOrdinal As Integer
                        Dim canDefaultOrdinal As Integer
                        Dim ediCanDefaultOrdinal As Integer
                        Dim subLineDescFlagOrdinal As Integer

                        ' Column ordinals are cached once under the AttributeGeneric type with key
                        ' 0 and reused for every generic, so this depends on the template always
                        ' returning the same column layout.
                        Dim attributeOrdinals As Dictionary(Of String, Integer) = Nothing

                        If m_cache.TryGetValue(DataManagerCache.CacheType.AttributeGeneric, 0, cacheValue) Then
                            attributeOrdinals = DirectCast(cacheValue, Dictionary(Of String, Integer))
                        Else
                            ' First call only: the reader's column map is built and stored, so
                            ' later generics skip this step.
                            attributeOrdinals = DataReaderFunctions.GetOrdinals(reader)
                            m_cache.Add(DataManagerCache.CacheType.AttributeGeneric, 0, attributeOrdinals)
                        End If
                        ' Each ordinal is resolved by column name from the shared map rather than
                        ' the reader, so the lookups cost the same on cache hits and misses.
                        genericItemNoOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "generic_item_no")
                        attrNoOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "attr_no")
                        attribOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "attrib")
                        attrDescOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "attr_desc")
                        attrDescLXIDOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "attr_desc_lx_id")
                        attrLenOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "attr_len")
                        attrTypeOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "attr_type")
                        formulaNameOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "formula_name")
                        minValueOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "min_value")
                        maxValueOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "max_value")
                        exclFormulaOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "excl_formula")
                        frontDescOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "front_desc")
                        frontDescLXIDOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "front_desc_lx_id")
                        backDescOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "back_desc")
                        backDescLXIDOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "back_desc_lx_id")
                        valFormulaOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "val_formula")
                        activeOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "active")
                        exclTypeOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "excl_type")
                        exclMaskOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "excl_mask")
                        valEntityListOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "val_entity")
                        pickFormulaOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "pick_formula")
                        attrDefaultOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "attr_default")
                        isVisibleOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcvisible")
                        isTitanVisibleOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "TitanVisible")
                        midevioGroupNumberOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcgroupno")
                        midevioGroupOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcgroup")
                        midevioGroupLXIDOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcgroup_lx_id")
                        groupSeqOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcgroupseq")
                        intelliTypeOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcintellitype")
                        printlinenoOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcprintlineno")
                        printlineSeqOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcprintlineseq")
                        useDynamicLabelForAttributeOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "midevio_dynamic_label")
                        helpFileOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epchelpfile")
                        pertmitAttribInheritOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcpermitattribinherit")
                        permitPicklistDefaultOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "epcpermitpicklistdefault")
                        ruleCodeOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "rule_code")
                        validGenericsOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "valid_generics")
                        textLengthOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "text_length")
                        requiredOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "required")
                        hideExclTypeOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "hide_excl_type")
                        hideExclMaskOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "hide_excl_mask")
                        attrSpcOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "attr_spc")
                        descSeqOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "desc_seq")
                        canDefaultOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "can_default")
                        ediCanDefaultOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "edi_can_default")
                        subLineDescFlagOrdinal = DataReaderFunctions.GetOrdinal(attributeOrdinals, "subline_desc_flag")

                        ' One Attribute is built per row, in reader order. The third argument to
                        ' the reader helpers is used where a fallback is given: -1 for the LX id
                        ' and desc_seq columns, False for can_default and edi_can_default, True
                        ' for TitanVisible, and "D" for subline_desc_flag.
                        Do While reader.Read()
                            Dim result As Attribute = New Attribute(DataReaderFunctions.GetIntegerFromDataReader(reader, attrNoOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, attribOrdinal),
                                                DataReaderFunctions.GetStringFromDataReader(reader, attrTypeOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, attrDescOrdinal), DataReaderFunctions.GetIntegerFromDataReader(reader, attrDescLXIDOrdinal, -1),
                                                DataReaderFunctions.GetIntegerFromDataReader(reader, descSeqOrdinal, -1), DataReaderFunctions.GetStringFromDataReader(reader, attrSpcOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, genericItemNoOrdinal),
                                                DataReaderFunctions.GetBooleanFromDataReader(reader, activeOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, attrDefaultOrdinal), DataReaderFunctions.GetIntegerFromDataReader(reader, attrLenOrdinal),
                                                DataReaderFunctions.GetStringFromDataReader(reader, backDescOrdinal), DataReaderFunctions.GetIntegerFromDataReader(reader, backDescLXIDOrdinal, -1), DataReaderFunctions.GetBooleanFromDataReader(reader, canDefaultOrdinal, False),
                                                DataReaderFunctions.GetBooleanFromDataReader(reader, ediCanDefaultOrdinal, False), DataReaderFunctions.GetStringFromDataReader(reader, midevioGroupOrdinal), DataReaderFunctions.GetIntegerFromDataReader(reader, midevioGroupLXIDOrdinal, -1),
                                                DataReaderFunctions.GetIntegerFromDataReader(reader, midevioGroupNumberOrdinal), DataReaderFunctions.GetIntegerFromDataReader(reader, groupSeqOrdinal), DataReaderFunctions.GetBooleanFromDataReader(reader, useDynamicLabelForAttributeOrdinal),
                                                DataReaderFunctions.GetStringFromDataReader(reader, helpFileOrdinal), DataReaderFunctions.GetBooleanFromDataReader(reader, intelliTypeOrdinal), DataReaderFunctions.GetBooleanFromDataReader(reader, pertmitAttribInheritOrdinal),
                                                DataReaderFunctions.GetBooleanFromDataReader(reader, permitPicklistDefaultOrdinal), DataReaderFunctions.GetIntegerFromDataReader(reader, printlinenoOrdinal), DataReaderFunctions.GetIntegerFromDataReader(reader, printlineSeqOrdinal),
                                                DataReaderFunctions.GetBooleanFromDataReader(reader, isVisibleOrdinal), DataReaderFunctions.GetBooleanFromDataReader(reader, isTitanVisibleOrdinal, True), DataReaderFunctions.GetStringFromDataReader(reader, exclFormulaOrdinal),
                                                DataReaderFunctions.GetStringFromDataReader(reader, exclMaskOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, exclTypeOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, frontDescOrdinal),
                                                DataReaderFunctions.GetIntegerFromDataReader(reader, frontDescLXIDOrdinal, -1), DataReaderFunctions.GetStringFromDataReader(reader, hideExclMaskOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, hideExclTypeOrdinal),
                                                DataReaderFunctions.GetDoubleFromDataReader(reader, maxValueOrdinal), DataReaderFunctions.GetDoubleFromDataReader(reader, minValueOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, pickFormulaOrdinal),
                                                DataReaderFunctions.GetBooleanFromDataReader(reader, requiredOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, ruleCodeOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, formulaNameOrdinal),
                                                DataReaderFunctions.GetIntegerFromDataReader(reader, textLengthOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, valFormulaOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, valEntityListOrdinal),
                                                DataReaderFunctions.GetStringFromDataReader(reader, validGenericsOrdinal), DataReaderFunctions.GetStringFromDataReader(reader, subLineDescFlagOrdinal, "D"))
                            resultList.Add(result)
                        Loop 'reader.Read
                    End If 'reader IsNot Nothing
                Finally
                    ' Runs even if building an Attribute throws; in that case the Add below is
                    ' never reached, so no partial list is cached, and SyncLock still releases the
                    ' lock.
                    If reader IsNot Nothing Then
                        reader.Dispose()
                    End If
                End Try

                ' Empty results are cached too, so a generic with no rows is not queried again on
                ' later calls.
                m_cache.Add(DataManagerCache.CacheType.AttributeGeneric, genericName, resultList)
                m_logger.Debug("Retrieved and cached {0} attribute records from the database for generic '{1}'.", resultList.Count, genericName)
            End If
        End SyncLock
        Return resultList
    End Function


#Region " IDataManager Interface"

    ''' <summary>
    ''' Resolves the generic to its master through GetMasterGeneric and falls back to the given name
    ''' when that comes back null or empty. The attribute list is then fetched from the cache-backed
    ''' loader.
    ''' </summary>
    Private Function GetAttributeData(genericName As String) As List(Of Interfaces.Model.IAttribute) Implements IDataManager.GetAttributeData
        Try
            Dim masterGeneric As String = GetMasterGeneric(genericName)
            ' For example, a generic whose master lookup yields "" resolves to the generic itself,
            ' while one with a master "ABC" uses "ABC" and shares that cache entry.
            Dim resultGeneric As String = ComparisonFunctions.IfElse(Not String.IsNullOrEmpty(masterGeneric), masterGeneric, genericName)

            Dim atts As List(Of Interfaces.Model.IAttribute) = GetAttributeListByGeneric(resultGeneric)

            ' Copying means callers can add or remove entries without changing the cached list,
            ' though the Attribute objects are shared. An empty resolved name makes atts Nothing,
            ' and the List constructor then throws ArgumentNullException, which is logged and
            ' rethrown.
            Return New List(Of Interfaces.Model.IAttribute)(atts)
        Catch ex As Exception
            m_logger.ErrorException("genericName=" & genericName, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The reader is returned from inside the Using block, so the command is disposed as the method
    ''' returns and the caller owns the reader.
    ''' </summary>
    Private Function GetBomRefData(ByVal concatField As String) As IDataReader Implements IDataManager.GetBomRefData
        Try
            Using command As New DataManagerCommands.GetBomRef(Me.Connection, concatField)
                Return command.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException("concatField=" & concatField, ex)
            Throw
        End Try
    End Function

    Private Function GetBookCodeCount() As Integer Implements IDataManager.GetBookCodeCount
        Try
            ' Counts every row of j_book; CType converts the scalar result to Integer.
            Return CType(Me.Connection.ExecuteScalar("SELECT COUNT(*) FROM j_book"), Integer)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Passes the mode, price version and generic together with the table and column existence
    ''' flags held on this instance; the caller owns the returned reader.
    ''' </summary>
    Private Function GetBookCodeDataByGeneric(ByVal operatingMode As OperatingModes, ByVal genericName As String, ByVal priceVersion As String) As IDataReader Implements IDataManager.GetBookCodeDataByGeneric
        Try
            Using command As New DataManagerCommands.GetBookCodeByGeneric(Me.Connection, operatingMode, m_jBookEntityListExists, m_jGenProdMasterGenericExists, m_languageXrefTableExists, m_titanVisibleExists, priceVersion, genericName)
                Return command.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("genericName={0}, priceVersion={1}", genericName, priceVersion), ex)
            Throw
        End Try
    End Function

    Private Function GetBookCodeDataByPrefix(ByVal operatingMode As OperatingModes, ByVal bookCodePrefix As String, ByVal priceVersion As String, Optional ByVal productGroupId As String = Nothing) As IDataReader Implements IDataManager.GetBookCodeDataByPrefix
        Try
            ' The prefix is trimmed and given a trailing % wildcard, so " AB " becomes "AB%". A
            ' null or empty productGroupId becomes "%". Trim of Nothing yields "", so a missing
            ' prefix becomes "%" as well.
            Using command As New DataManagerCommands.GetBookCodeByPrefixProductGroup(Me.Connection, operatingMode, m_jBookEntityListExists, m_jGenProdMasterGenericExists, m_languageXrefTableExists, m_titanVisibleExists, priceVersion, $"{Trim(bookCodePrefix)}%", ComparisonFunctions.IfElse(String.IsNullOrEmpty(productGroupId), "%", productGroupId))
                Return command.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("bookCodePrefix={0}, priceVersion={1}, productGroupId={2}", bookCodePrefix, priceVersion, productGroupId), ex)
            Throw
        End Try
    End Function

    Private Function GetBookCodeDataByProductGroup(ByVal operatingMode As OperatingModes, ByVal productGroupId As String, ByVal priceVersion As String) As IDataReader Implements IDataManager.GetBookCodeDataByProductGroup
        Try
            ' Every book code prefix is allowed through "%". Unlike the prefix lookup,
            ' productGroupId is passed exactly as given, with no "%" substitution for an empty
            ' value.
            Using command As New DataManagerCommands.GetBookCodeByPrefixProductGroup(Connection, operatingMode, m_jBookEntityListExists, m_jGenProdMasterGenericExists, m_languageXrefTableExists, m_titanVisibleExists, priceVersion, "%", productGroupId)
                Return command.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("productGroupId={0}, priceVersion={1}", productGroupId, priceVersion), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only the first row's GraphicFileName is used. The result stays String.Empty when there is no
    ''' reader or no row.
    ''' </summary>
    Private Function GetBookCodeGraphicName(genericName As String, matchVal1 As String, matchVal2 As String, matchVal3 As String) As String Implements IDataManager.GetBookCodeGraphicName
        Try
            Dim result As String = String.Empty
            Using command As New DataManagerCommands.GetBookCodeGraphic(Me.Connection, genericName, matchVal1, matchVal2, matchVal3)
                Using reader As IDataReader = command.GetReader()
                    If reader IsNot Nothing AndAlso reader.Read() Then
                        result = DataReaderFunctions.GetStringFromDataReader(reader, "GraphicFileName")
                    End If
                End Using
            End Using

            Return result
        Catch ex As Exception
            m_logger.ErrorException(String.Format("genericName={0}, matchVal1={1}, matchVal2={2}, matchVal3={3}", genericName, matchVal1, matchVal2, matchVal3), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works in two passes. A master row for the generic names up to four attributes. The line
    ''' item's values for those attributes are then matched exactly against drawing_xref_detail. If
    ''' that yields no drawing name, a second query also accepts a run of '#' or NULL in each
    ''' column.
    ''' </summary>
    Private Function GetDrawingName(lineitem As ILineItem) As String Implements IDataManager.GetDrawingName
        Try
            Dim drawingName As String = String.Empty
            ' A Nothing lineitem throws here; the Catch below logs it as "lineitem=Nothing" before
            ' rethrowing.
            Dim genericItemId As String = Trim(lineitem.GenericItemID)

            ' An upper bound of 3 gives four slots, indexes 0 to 3, matching attr_name_1 to
            ' attr_name_4.
            Dim attrNames() As String = New String(3) {}
            Dim attrfound As Boolean = False
            Using command As New DataManagerCommands.GetDrawingMaster(Me.Connection, genericItemId)
                Using dr1 As IDataReader = command.GetReader()
                    If dr1 IsNot Nothing Then
                        ' Only the first master row is read. Without one, attrfound stays False
                        ' and the method returns an empty string.
                        If dr1.Read() Then
                            attrNames(0) = Trim(DataReaderFunctions.GetStringFromDataReader(dr1, "attr_name_1"))
                            attrNames(1) = Trim(DataReaderFunctions.GetStringFromDataReader(dr1, "attr_name_2"))
                            attrNames(2) = Trim(DataReaderFunctions.GetStringFromDataReader(dr1, "attr_name_3"))
                            attrNames(3) = Trim(DataReaderFunctions.GetStringFromDataReader(dr1, "attr_name_4"))
                            attrfound = True
                        Else
                            ' Accessories and mulls are not logged when the master row is missing.
                            If Not lineitem.IsAccessory AndAlso Not lineitem.IsMull Then
                                m_logger.Info("DRAWING LOOKUP ERROR1: Drawing_xref_master record not found for this generic!")
                            End If
                        End If
                    End If
                End Using
            End Using

            If attrfound Then
                Dim sb As New StringBuilder(1500)
                sb.Append("SELECT drawing_xref_detail.drawing_name ")
                ' The generic item id is quote-doubled and forms the base filter. Each attribute
                ' with a value then adds one AND clause.
                sb.Append($"FROM drawing_xref_detail WHERE drawing_xref_detail.generic_item_no = '{genericItemId.Replace("'", "''")}' ")

                Dim qualifier1 As String
                Dim attrValue, attrValue2 As String
                ' Slot i maps to column attr_val_(i+1). A slot with a blank name or an empty line
                ' item value adds no clause, leaving that column unconstrained.
                For i As Integer = 0 To attrNames.Length - 1
                    qualifier1 = String.Empty
                    attrValue2 = String.Empty
                    attrValue = String.Empty
                    If Not String.IsNullOrEmpty(attrNames(i)) Then
                        attrValue = GetAttributeValue(lineitem, attrNames(i))
                        If Not String.IsNullOrEmpty(attrValue) Then
                            ' Slashes and spaces are removed only for this test. "36 1/2" tests as
                            ' "3612" and is numeric, "36" is numeric, and "White" is not.
                            If IsNumeric(Replace(Replace(attrValue, "/", ""), " ", "")) Then
                                ' A numeric value with a slash matches either its text as written
                                ' or the value produced by
                                ' ConversionFunctions.ConvertValueToDecimal. Other values must
                                ' match exactly.
                                If attrValue.Contains("/") Then
                                    qualifier1 = " AND ((attr_val_{0} = '{1}') OR (attr_val_{0} = '{2}')) "
                                    attrValue2 = ConversionFunctions.ConvertValueToDecimal(attrValue)
                                Else
                                    qualifier1 = " AND (attr_val_{0} = '{1}') "
                                End If
                            Else
                                qualifier1 = " AND (attr_val_{0} = '{1}') "
                            End If
                            ' {0} receives i + 1 and {1} receives the quote-doubled value. {2}
                            ' receives attrValue2, which is empty and ignored when the
                            ' single-value format has no {2}.
                            sb.AppendFormat(qualifier1, i + 1, attrValue.Replace("'", "''"), attrValue2)
                        End If
                    End If
                Next

                ' The sort fixes which row comes first when several match, since only the first
                ' drawing_name is used.
                sb.AppendFormat(" ORDER BY attr_val_1, attr_val_2, attr_val_3, attr_val_4 ")

                Dim sql As String = sb.ToString
                sb = Nothing

                Using dr2 As IDataReader = CreateDataReaderFromText(sql)
                    If dr2 IsNot Nothing Then
                        ' The first row supplies the drawing name; a second Read is done only to
                        ' log that the match was ambiguous.
                        If dr2.Read Then
                            drawingName = DataReaderFunctions.GetStringFromDataReader(dr2, "drawing_name")
                            If dr2.Read Then
                                m_logger.Info("DRAWING LOOKUP ERROR3a: Multiple Drawing_xref_detail records found for this generic!")
                            End If
                        End If
                    End If
                End Using

                ' Reached when the exact query found no row or its drawing_name was empty.
                If String.IsNullOrEmpty(drawingName) Then
                    Dim sb2 As New StringBuilder(1500)
                    sb2.Append("SELECT drawing_xref_detail.drawing_name ")
                    sb2.Append($"FROM drawing_xref_detail WHERE drawing_xref_detail.generic_item_no = '{genericItemId.Replace("'", "''")}' ")

                    Dim qualifier As String
                    ' Each attribute column in this pass may equal the line item's value, a run of
                    ' '#' as long as that attribute's AttributeStringLength, or NULL. For a length
                    ' of 4 that is "####". The fraction-to-decimal alternative from the first pass
                    ' is not used here.
                    For i As Integer = 0 To attrNames.Length - 1
                        qualifier = String.Empty
                        attrValue2 = String.Empty
                        attrValue = String.Empty
                        If Not String.IsNullOrEmpty(attrNames(i)) Then
                            attrValue = GetAttributeValue(lineitem, attrNames(i))
                            If Not String.IsNullOrEmpty(attrValue) Then
                                ' The attribute name must be a key in lineitem.MIDEVIOAttributes; it
                                ' is read here only when the line item returned a non-empty value
                                ' for it.
                                sb2.AppendFormat(" AND ((attr_val_{0} = '{1}') OR (attr_val_{0} = '{2}') OR (attr_val_{0} IS NULL)) ", (i + 1), attrValue.Replace("'", "''"), New String("#"c, lineitem.MIDEVIOAttributes(attrNames(i)).AttributeStringLength))
                            End If
                        End If
                    Next

                    sql = sb2.ToString
                    sb2 = Nothing

                    Using dr2 As IDataReader = Me.CreateDataReaderFromText(sql)
                        If dr2 IsNot Nothing Then
                            ' Again the first row wins, and a second row only causes a log entry.
                            If dr2.Read Then
                                drawingName = DataReaderFunctions.GetStringFromDataReader(dr2, "drawing_name")
                                If dr2.Read Then
                                    m_logger.Info("DRAWING LOOKUP ERROR3b: Multiple Drawing_xref_detail records found for this generic!")
                                End If
                            Else
                                ' A missing detail row is logged only for items that are neither
                                ' accessories nor mulls, matching the master-row check.
                                If Not lineitem.IsAccessory AndAlso Not lineitem.IsMull Then
                                    m_logger.Info("DRAWING LOOKUP ERROR2: Drawing_xref_detail not found for this generic!")
                                End If
                            End If
                        End If
                    End Using
                End If
            End If
            ' Empty when the master row was missing or neither query produced a name.
            Return drawingName
        Catch ex As Exception
            If lineitem Is Nothing Then
                m_logger.ErrorException("lineitem=Nothing", ex)
            Else
                ' Both ids are logged to identify the failing item before the exception is
                ' rethrown unchanged.
                m_logger.ErrorException(String.Format("lineitem.LineItemID={0}, lineitem.GenericItemID={1}", lineitem.LineItemID, lineitem.GenericItemID), ex)
            End If
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both outputs are cleared first, so callers get empty strings when there is no data or no
    ''' qualifying row. The rows come from GetJDrwgReqData.
    ''' </summary>
    Private Sub GetDrawingRequiredData(entityId As String, genericName As String, ByRef maskType As String, ByRef mask As String) Implements IDataManager.GetDrawingRequiredData
        Try
            maskType = String.Empty
            mask = String.Empty
            Dim dt As DataTable = GetJDrwgReqData(entityId, genericName)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim dr As DataRow = Nothing
                ' When the rec_type column exists, the first row whose rec_type is 'd', NULL or
                ' empty is used. Otherwise the first row of the table is used without filtering.
                If m_jDrwgReqRecTypeExists = True Then
                    ' DataTable.Select evaluates this filter expression in memory over the rows
                    ' already loaded.
                    Dim drows() As DataRow = dt.Select(" rec_type = 'd' OR rec_type IS NULL OR rec_type = '' ")
                    If drows.Length > 0 Then dr = drows(0)
                Else
                    dr = dt.Rows(0)
                End If
                If dr IsNot Nothing Then
                    maskType = DataRowFunctions.GetStringFromDataRow(dr, "mask_type")
                    mask = DataRowFunctions.GetStringFromDataRow(dr, "mask")
                End If
            End If
        Catch ex As Exception
            ' The outputs are logged with whatever values they held when the failure happened.
            m_logger.ErrorException(String.Format("entityId={0}, genericName={1}, maskType={2}, mask={3}", entityId, genericName, maskType, mask), ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Hands back the command's reader for the generic and attribute pair; the caller owns and must
    ''' dispose it.
    ''' </summary>
    Private Function GetDynamicLabelData(genericName As String, attributeName As String) As IDataReader Implements IDataManager.GetDynamicLabelData
        Try
            Using command As New DataManagerCommands.GetDynamicLabel(Me.Connection, genericName, attributeName)
                Return command.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("genericName={0}, attributeName={1}", genericName, attributeName), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True with the zone code and elevation when a zone is found. Otherwise it returns
    ''' False with the code set to Nothing and the elevation to Integer.MinValue.
    ''' </summary>
    Private Function GetEnergyStarZoneData(zipCode As String, ByRef energyStarZoneCode As String, ByRef zipCodeElevation As Integer) As Boolean Implements IDataManager.GetEnergyStarZoneData
        Try
            Dim estarZone As EstarZone = Nothing

            ' Skips the lookup when the zone table flag is off or the zip code is blank. estarZone
            ' then stays Nothing and the False branch below runs.
            If m_estarZonesExists AndAlso Not String.IsNullOrWhiteSpace(zipCode) Then 'table might not exist
                Dim cacheValue As Object = Nothing
                SyncLock m_cache
                    ' The key is the zip code exactly as passed, untrimmed, so "12345" and "
                    ' 12345" are cached separately.
                    If m_cache.TryGetValue(DataManagerCache.CacheType.EnergyStarZones, zipCode, cacheValue) Then
                        estarZone = DirectCast(cacheValue, EstarZone)
                    Else
                        Using command As New DataManagerCommands.GetEnergyStarZoneData(Me.Connection, zipCode)
                            Using reader As IDataReader = command.GetReader()
                                If reader IsNot Nothing AndAlso reader.Read() Then
                                    ' Missing values fall back to Nothing for estar_zone and
                                    ' Integer.MinValue for zip_elevation, the same values the
                                    ' method reports for a zip that is not found.
                                    estarZone = New EstarZone(zipCode,
                                              DataReaderFunctions.GetStringFromDataReader(reader, "estar_zone", Nothing),
                                              DataReaderFunctions.GetIntegerFromDataReader(reader, "zip_elevation", Integer.MinValue))
                                End If
                            End Using
                        End Using

                        ' A zip with no row is added as well, with Nothing as its value.
                        m_cache.Add(DataManagerCache.CacheType.EnergyStarZones, zipCode, estarZone)
                    End If
                End SyncLock
            End If

            ' A Nothing zone covers a disabled table, a blank zip, no matching row or a cached
            ' miss, and all of these report False.
            If estarZone Is Nothing Then
                energyStarZoneCode = Nothing
                zipCodeElevation = Integer.MinValue
                Return False
            Else
                energyStarZoneCode = estarZone.ZoneCode
                zipCodeElevation = estarZone.Elevation
                Return True
            End If
        Catch ex As Exception
            ' The ByRef outputs are logged as they stood at the failure, which may be their values
            ' from the caller.
            m_logger.ErrorException(String.Format("zipCode={0}, energyStarZoneCode={1}, zipCodeElevation={2}", zipCode, energyStarZoneCode, zipCodeElevation), ex)
            Throw
        End Try
    End Function

#End Region

#End Region

End Class
