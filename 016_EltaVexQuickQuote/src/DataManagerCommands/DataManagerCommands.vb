' Defines the parameterized SQL lookups on the catalog tables, one command class for each query.
' Each constructor passes its fixed or assembled text to DataManagerCommandBase and then binds
' each argument under its placeholder's name without the @, so the text and those names must stay
' in step. Several queries also accept rows stored as '*' as a wildcard beside the exact value,
' and some compare with LIKE so callers can pass patterns. The caller runs the command with
' GetReader or GetTable and disposes it afterwards.
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces

Namespace DataManagerCommands

    ''' <summary>
    ''' Returns the standard values of one attribute for the given generic, together with those
    ''' stored under GenericItemID '*', which apply to every generic. Both sets come back merged in
    ''' SeqNo order, and only the GenericItemID column shows which set a row came from.
    ''' </summary>
    Friend Class GetAskAttributeStandardValues
        Inherits DataManagerCommandBase

        Public Sub New(connection As IJwDbConnection, genericItemId As String, attributeName As String)
            ' When a generic-specific row and a '*' row share a SeqNo, this text does not fix
            ' which of them comes first.
            MyBase.New(connection, "" &
                "    SELECT AttributeName, " &
                "           GenericItemID, " &
                "           SeqNo, " &
                "           StandardValue " &
                "      FROM AskAttributeStandardValues " &
                "     WHERE ( GenericItemID = @generic_item_no" &
                " OR GenericItemID = '*' ) " &
                "       AND ( AttributeName = @attribute_name ) " &
                "  ORDER BY SeqNo ")

            Me.AddParameterWithValue("generic_item_no", genericItemId)
            Me.AddParameterWithValue("attribute_name", attributeName)

        End Sub

    End Class

    ''' <summary>
    ''' Selects every column of j_attr for one generic, ordered by Attr_No; because of SELECT *,
    ''' readers receive whatever columns this catalog's j_attr has.
    ''' </summary>
    Friend Class GetAttributes
        Inherits DataManagerCommandBase

        Public Sub New(connection As IJwDbConnection, genericItemId As String)
            MyBase.New(connection, "" &
                "    SELECT * " &
                "      FROM j_attr " &
                "     WHERE generic_item_no = @generic_item_no " &
                "  ORDER BY Attr_No ")

            Me.AddParameterWithValue("generic_item_no", genericItemId)

        End Sub

    End Class

    ''' <summary>
    ''' Lists the book codes of one generic for the given version, including rows whose version_code
    ''' is '*', each joined to its j_genprod row. The four schema flags choose the optional columns,
    ''' the description column and the visibility filter.
    ''' </summary>
    Friend Class GetBookCodeByGeneric
        Inherits DataManagerCommandBase

        Public Sub New(connection As IJwDbConnection, operatingMode As OperatingModes, jBookEntityListExists As Boolean, jGenProdMasterGenericExists As Boolean, languageXrefTableExists As Boolean, titanVisibleExists As Boolean, versionCode As String, genericItemId As String)
            ' The text is built before MyBase.New runs because the base constructor needs the
            ' final text, which is why GetQueryText is Shared.
            MyBase.New(connection, GetQueryText(operatingMode, jBookEntityListExists, jGenProdMasterGenericExists, languageXrefTableExists, titanVisibleExists))

            Me.AddParameterWithValue("version_code", versionCode)
            Me.AddParameterWithValue("generic_item_no", genericItemId)

        End Sub

        ''' <summary>
        ''' The column list depends on which optional schema columns exist, so readers must look
        ''' columns up by name. For example, MIDEVIODescription is column 13 when neither Entity_List
        ''' nor master_generic is selected, and column 15 when both are.
        ''' </summary>
        Private Shared Function GetQueryText(operatingMode As OperatingModes, jBookEntityListExists As Boolean, jGenProdMasterGenericExists As Boolean, languageXrefTableExists As Boolean, titanVisibleExists As Boolean) As String
            ' 1500 is only the starting capacity; the builder grows if the text is longer.
            Dim queryText As New System.Text.StringBuilder(1500)

            queryText.Append("    SELECT j_book.bookcode, ")
            queryText.Append("           j_book.generic_item_no, ")
            queryText.Append("           j_book.attr_val1, ")
            queryText.Append("           j_book.attr_val2, ")
            queryText.Append("           j_book.attr_val3, ")
            queryText.Append("           j_book.resstr, ")
            queryText.Append("           j_book.match_val1, ")
            queryText.Append("           j_book.match_val2, ")
            queryText.Append("           j_book.match_val3, ")
            queryText.Append("           j_book.MIDEVIOBookCodeSort, ")
            queryText.Append("           j_book.MIDEVIOVisible, ")
            queryText.Append("           j_book.mask_list, ")
            queryText.Append("           j_book.mask_type, ")
            ' Each optional column is appended with a trailing comma, and the last fixed column,
            ' MIDEVIOValidEntities, has none, so optional columns must stay before it.
            If jBookEntityListExists Then
                queryText.Append("           j_book.Entity_List, ")
            End If

            If jGenProdMasterGenericExists Then
                queryText.Append("           j_genprod.master_generic, ")
            End If
            If languageXrefTableExists Then
                ' With the language cross-reference table, the description column is
                ' MIDEVIODescription_lx_id instead of MIDEVIODescription, so the name changes as well as
                ' the meaning.
                queryText.Append("       j_genprod.MIDEVIODescription_lx_id, ")
            Else
                queryText.Append("       j_genprod.MIDEVIODescription, ")
            End If
            queryText.Append("           j_genprod.MIDEVIOProductGroupID, ")
            queryText.Append("           j_genprod.MIDEVIOValidEntities ")
            queryText.Append("      FROM j_book INNER JOIN j_genprod ON j_book.generic_item_no = j_genprod.generic_item_no ")
            ' A '*' version_code matches every version, so a generic's rows under '*' and under
            ' the given version come back together.
            queryText.Append("     WHERE ( j_book.version_code = @version_code OR j_book.version_code = '*' ) ")
            queryText.Append("       AND ( j_book.generic_item_no = @generic_item_no ) ")

            ' QuickQuote modes always filter on MIDEVIOVisible. Other modes use TitanVisible only when
            ' that column exists and otherwise fall back to MIDEVIOVisible.
            Select Case operatingMode
                ' For example, QuickQuoteLive appends MIDEVIOVisible <> 0 whatever
                ' titanVisibleExists says, while any other mode with titanVisibleExists True
                ' appends TitanVisible <> 0 instead.
                Case OperatingModes.QuickQuote, OperatingModes.QuickQuoteLive
                    queryText.Append("       AND ( j_book.MIDEVIOVisible <> 0 ) ")
                Case Else
                    If titanVisibleExists Then
                        queryText.Append("       AND ( j_book.TitanVisible <> 0 ) ")
                    Else
                        queryText.Append("       AND ( j_book.MIDEVIOVisible <> 0 ) ")
                    End If
            End Select

            ' The sort uses MIDEVIOBookCodeSort first, with bookcode breaking ties so the order is
            ' stable.
            queryText.Append("  ORDER BY j_book.MIDEVIOBookCodeSort, j_book.bookcode ; ")

            Return queryText.ToString
        End Function

    End Class

    ''' <summary>
    ''' Uses the same column list, join, version rule and visibility rule as GetBookCodeByGeneric,
    ''' but selects across generics by a book code pattern and a product group pattern instead of by
    ''' one generic.
    ''' </summary>
    Friend Class GetBookCodeByPrefixProductGroup
        Inherits DataManagerCommandBase

        Public Sub New(connection As IJwDbConnection, operatingMode As OperatingModes, jBookEntityListExists As Boolean, jGenProdMasterGenericExists As Boolean, languageXrefTableExists As Boolean, titanVisibleExists As Boolean, versionCode As String, bookCodePrefix As String, productGroupId As String)
            MyBase.New(connection, GetQueryText(operatingMode, jBookEntityListExists, jGenProdMasterGenericExists, languageXrefTableExists, titanVisibleExists))

            Me.AddParameterWithValue("version_code", versionCode)
            ' Both values are compared with LIKE, so callers pass patterns such as a prefix
            ' followed by %; a value with no wildcard characters acts as an exact match.
            Me.AddParameterWithValue("book_code_prefix", bookCodePrefix)
            Me.AddParameterWithValue("product_group_id", productGroupId)

        End Sub

        ''' <summary>
        ''' The column list is the same as in GetBookCodeByGeneric.GetQueryText; only the WHERE
        ''' clause differs, so a change to either list belongs in both.
        ''' </summary>
        Private Shared Function GetQueryText(operatingMode As OperatingModes, jBookEntityListExists As Boolean, jGenProdMasterGenericExists As Boolean, languageXrefTableExists As Boolean, titanVisibleExists As Boolean) As String
            Dim queryText As New System.Text.StringBuilder(1500)

            queryText.Append("    SELECT j_book.bookcode, ")
            queryText.Append("           j_book.generic_item_no, ")
            queryText.Append("           j_book.attr_val1, ")
            queryText.Append("           j_book.attr_val2, ")
            queryText.Append("           j_book.attr_val3, ")
            queryText.Append("           j_book.resstr, ")
            queryText.Append("           j_book.match_val1, ")
            queryText.Append("           j_book.match_val2, ")
            queryText.Append("           j_book.match_val3, ")
            queryText.Append("           j_book.MIDEVIOBookCodeSort, ")
            queryText.Append("           j_book.MIDEVIOVisible, ")
            queryText.Append("           j_book.mask_list, ")
            queryText.Append("           j_book.mask_type, ")
            If jBookEntityListExists Then
                queryText.Append("           j_book.Entity_List, ")
            End If
            If jGenProdMasterGenericExists Then
                queryText.Append("           j_genprod.master_generic, ")
            End If
            If languageXrefTableExists Then
                queryText.Append("           j_genprod.MIDEVIODescription_lx_id, ")
            Else
                queryText.Append("           j_genprod.MIDEVIODescription, ")
            End If
            queryText.Append("           j_genprod.MIDEVIOProductGroupID, ")
            queryText.Append("           j_genprod.MIDEVIOValidEntities ")
            queryText.Append("      FROM j_book INNER JOIN j_genprod ON j_book.generic_item_no = j_genprod.generic_item_no ")
            queryText.Append("     WHERE ( j_book.version_code = @version_code OR j_book.version_code = '*' ) ")
            queryText.Append("       AND ( j_book.bookcode LIKE @book_code_prefix ) ")
            queryText.Append("       AND ( j_genprod.MIDEVIOProductGroupID LIKE @product_group_id ) ")

            ' The visibility filter follows the same mode and TitanVisible rules as the
            ' per-generic query.
            Select Case operatingMode
                Case OperatingModes.QuickQuote, OperatingModes.QuickQuoteLive
                    queryText.Append("       AND (j_book.MIDEVIOVisible <> 0) ")
                Case Else
                    If titanVisibleExists Then
                        queryText.Append("       AND (j_book.TitanVisible <> 0) ")
                    Else
                        queryText.Append("       AND (j_book.MIDEVIOVisible <> 0) ")
                    End If
            End Select

            queryText.Append("  ORDER BY j_book.MIDEVIOBookCodeSort, j_book.bookcode ; ")

            Return queryText.ToString
        End Function

    End Class

    ''' <summary>
    ''' Finds graphic file names for one generic where each of the three match columns equals the
    ''' given value or is '*'.
    ''' </summary>
    Friend Class GetBookCodeGraphic
        Inherits DataManagerCommandBase

        Public Sub New(connection As IJwDbConnection, genericItemId As String, matchVal1 As String, matchVal2 As String, matchVal3 As String)
            ' The ORDER BY sorts on the stored match values, so a '*' row and an exact row are
            ' ranked by how '*' compares with that value, not by which row is more specific.
            MyBase.New(connection, "" &
                "    SELECT GraphicFileName " &
                "      FROM BookCodeGraphicLookUp " &
                "     WHERE ( GenericID = @generic_item_no ) " &
                "       AND ( MatchVal1 = @match_val1 OR MatchVal1 = '*') " &
                "       AND ( MatchVal2 = @match_val2 OR MatchVal2 = '*') " &
                "       AND ( MatchVal3 = @match_val3 OR MatchVal3 = '*') " &
                "  ORDER BY MatchVal1, MatchVal2, MatchVal3; ")

            Me.AddParameterWithValue("generic_item_no", genericItemId)
            Me.AddParameterWithValue("match_val1", matchVal1)
            Me.AddParameterWithValue("match_val2", matchVal2)
            Me.AddParameterWithValue("match_val3", matchVal3)

        End Sub

    End Class

    ''' <summary>
    ''' Returns all j_book_attr rows of one generic; the text has no ORDER BY, so their order is not
    ''' fixed.
    ''' </summary>
    Friend Class GetBookCodeMatchData
        Inherits DataManagerCommandBase

        Public Sub New(connection As IJwDbConnection, genericItemId As String)
            MyBase.New(connection, "SELECT j_book_attr.* " &
                "  FROM j_book_attr " &
                " WHERE j_book_attr.generic_item_no = @generic_item_no ")

            Me.AddParameterWithValue("generic_item_no", genericItemId)

        End Sub

    End Class

    ''' <summary>
    ''' Unlike the book code queries, version_code must equal the given value exactly, with no '*'
    ''' row taken, and bookcode and add_desc must match exactly too.
    ''' </summary>
    Friend Class GetBookCodeAddCharges
        Inherits DataManagerCommandBase

        Public Sub New(connection As IJwDbConnection, bookcode As String, addDesc As String, versionCode As String)
            MyBase.New(connection, "" &
                "    SELECT * " &
                "      FROM j_book_add " &
                "     WHERE bookcode = @book_code " &
                "       AND add_desc = @add_desc " &
                "       AND version_code = @version_code ")

            Me.AddParameterWithValue("book_code", bookcode)
            Me.AddParameterWithValue("add_desc", addDesc)
            Me.AddParameterWithValue("version_code", versionCode)

        End Sub
    End Class

    ''' <summary>
    ''' Two bom_ref lookups, chosen by constructor overload: a LIKE search on concat_field that
    ''' returns full rows, and an exact four-field match that returns only deduction and stk_gls.
    ''' </summary>
    Friend Class GetBomRef
        Inherits DataManagerCommandBase

        Public Sub New(connection As IJwDbConnection, concatField As String)
            MyBase.New(connection, "" &
                "    SELECT * " &
                "      FROM bom_ref " &
                "     WHERE bom_ref.concat_field LIKE @concat_field " &
                "  ORDER BY bom_ref.concat_field ASC ")

            ' concatField is used as a LIKE pattern, so without % or _ it matches only that exact
            ' concat_field; results come sorted by concat_field ascending.
            Me.AddParameterWithValue("concat_field", concatField)

        End Sub

        ''' <summary>
        ''' Entity, series_name, config and code_name must all match exactly; zero, one or several
        ''' rows may come back, since the text adds no uniqueness condition of its own.
        ''' </summary>
        Public Sub New(connection As IJwDbConnection, entityId As String, seriesName As String, config As String, codeName As String)
            MyBase.New(connection, "" &
                "  SELECT deduction, " &
                "         stk_gls " &
                "    FROM bom_ref " &
                "   WHERE entity = @entity_id " &
                "     AND series_name = @series_name " &
                "     AND config = @config " &
                "     AND code_name = @code_name " &
                "")

            Me.AddParameterWithValue("entity_id", entityId)
            Me.AddParameterWithValue("series_name", seriesName)
            Me.AddParameterWithValue("config", config)
            Me.AddParameterWithValue("code_name", codeName)

        End Sub

    End Class

    ''' <summary>
    ''' The get cert xref command.
    ''' </summary>
    Friend Class GetCertXref
        Inherits DataManagerCommandBase

        ''' <summary>
        ''' Initializes a new instance of the GetCertXref class.
        ''' </summary>
        ''' <param name="connection">The connection to use.</param>
        ''' <param name="accumNum">The accum number.</param>
        ''' <param name="expirationDate">The expiration date.</param>
        ''' <param name="jwCpdNum">The JW CPD number can be 0.</param>
        Public Sub New(connection As IJwDbConnection, accumNum As Integer, expirationDate As Date, jwCpdNum As String)
            ' Returns cust_cpd_number for rows that match cust_accum_num and jw_cpd_number and
            ' whose expiration_date is on or after the given date; passing the current date
            ' therefore keeps only rows that have not yet expired.
            MyBase.New(connection, "" &
                "SELECT cust_cpd_number " &
                "  FROM cert_xref " &
                " WHERE cust_accum_num = @cust_accum_num " &
                "   AND jw_cpd_number = @jw_cpd_number " &
                "   AND expiration_date >= @expiration_date ")

            ' A Nothing number is replaced so that the parameter always carries a string value and
            ' the comparison is made against an empty string.
            If jwCpdNum Is Nothing Then jwCpdNum = String.Empty

            Me.AddParameterWithValue("cust_accum_num", accumNum)
            Me.AddParameterWithValue("jw_cpd_number", jwCpdNum)
            Me.AddDateTimeParameterWithValue("expiration_date", expirationDate)

        End Sub

    End Class

    ''' <summary>
    ''' The get cfg spr command.
    ''' </summary>
    Friend Class GetCfgSpr
        Inherits DataManagerCommandBase

        ''' <summary>
        ''' Initializes a new instance of the GetCfgSpr class.
        ''' Parameters are expected to be inserted in the order provided.
        ''' </summary>
        ''' <param name="connection">The connection to use.</param>
        ''' <param name="entityId">The entity id to search for.</param>
        ''' <param name="decSize">The decimal size to search for.</param>
        ''' <param name="spacerType">The spacer type to search for.</param>
        Public Sub New(connection As IJwDbConnection, entityId As String, decSize As Double, spacerType As String)
            ' Entity and dec_size must match exactly and spacer_type is compared with LIKE.
            ' Because dec_size is bound as a Double, equality needs the stored size and decSize to
            ' be the same value: 0.5 matches a stored 0.5 but not 0.50001.
            MyBase.New(connection, " SELECT * " &
                "   FROM cfg_spr " &
                "  WHERE entity = @entity_id " &
                "    AND dec_size = @dec_size " &
                "    AND spacer_type LIKE @spacer_type " &
                "")

            ' The three parameters are added in the order their placeholders appear in the text,
            ' as the class summary asks.
            Me.AddParameterWithValue("entity_id", entityId)
            Me.AddParameterWithValue("dec_size", decSize)
            Me.AddParameterWithValue("spacer_type", spacerType)

        End Sub

    End Class


    ''' <summary>
    ''' The get codex command.
    ''' </summary>
    Friend Class GetCodex
        Inherits DataManagerCommandBase

        ''' <summary>
        ''' Initializes a new instance of the GetCodex class.
        ''' </summary>
        ''' <param name="connection">The connection to use.</param>
        ''' <param name="codeiden">The code identifying value to search for.</param>
        Public Sub New(connection As IJwDbConnection, codeiden As String)
            ' Returns all codex rows for one codeiden, ordered so that the highest-sorting
            ' codevalue comes first.
            MyBase.New(connection, "" &
               "  SELECT * " &
               "    FROM codex " &
               "   WHERE codex.codeiden = @codeiden" &
               " ORDER BY codevalue DESC")

            Me.AddParameterWithValue("codeiden", codeiden)

        End Sub

        ''' <summary>
        ''' Initializes a new instance of the GetCodex class.
        ''' </summary>
        ''' <param name="connection">The connection to use.</param>
        ''' <param name="codeiden">The code identifying value to search for.</param>
        ''' <param name="codevalue">The code value to search for.</param>
        Public Sub New(connection As IJwDbConnection, codeiden As String, codevalue As String)
            ' Narrows the result to one codeiden and codevalue pair, so the descending ORDER BY
            ' matters only when several rows share that pair.
            MyBase.New(connection, "" &
                "  SELECT * " &
                "    FROM codex " &
                "   WHERE codex.codeiden = @codeiden " &
                "     AND codex.codevalue = @codevalue" &
                " ORDER BY codevalue DESC")

            Me.AddParameterWithValue("codeiden", codeiden)
            Me.AddParameterWithValue("codevalue", codevalue)

        End Sub

    End Class

End Namespace
