' Builds, once, every database command the order engine runs against the quotes database, and
' stores each in a class field so it can be reused. Each command gets its SQL text in one of two
' ways: spelled out here from StringBuilder fragments, or generated by
' CreateStandardInsertCommandText or CreateStandardUpdateCommandText from the parameters already
' declared on it. Placeholders are written as @ plus a parameter-name constant, and the same
' constant is passed to the Add...ParameterToCommand call, so the two must stay paired. Only text
' and parameter declarations are set here; no value is assigned and nothing is executed. One
' handler at the end catches errors from the whole build.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Partial Friend Class CDBDriver
    Implements IDisposable

	''' <summary>
	''' The mcmd fields are assigned in the order below. If an error reaches the handler and
	''' ErrMustStop returns False, control leaves the method after ErrorIn, and no field after the
	''' failing statement is reassigned. Code that uses these fields therefore depends on this
	''' method having run to the end.
	''' </summary>
	Private Sub CreateQuotesDbCommands()
		' Any runtime error in the body jumps to ErrorHandler. There is no Try block, so this
		' single handler covers every CreateCommand and every parameter call in the method.
		On Error GoTo ErrorHandler

		' Every command below is created on this one connection object, taken from the owning
		' order engine. The With block that follows lets each bare .CreateCommand and
		' .AddParameterToCommand call refer to it.
		Dim oQuotesDb As IJwDbConnection = mrOrderEngine.QuotesDbConnection

		' The nested With oQuotesDb blocks further down name this same object, so a leading dot
		' means the same connection inside and outside them.
		With oQuotesDb

			' Disocunts
			CreateDbCommandsForDiscounts(oQuotesDb, DiscountTableTypes.QuoteDiscounts)
			' This is a second call to the helper used on the line above, now with the line-item
			' table type. Quote-level and line-item-level discount commands come from the same
			' routine and differ only in the table type passed in.
			CreateDbCommandsForDiscounts(oQuotesDb, DiscountTableTypes.LineItemDiscounts)

			' List SoldTo Customers
			mcmdListSoldToCustomers = .CreateCommand("SELECT DISTINCT SoldToName FROM Quote WHERE Len(SoldToName) > 0 AND SoldToName IS NOT NULL")

			' Retrieve Details Count
			Dim sbQuery As New System.Text.StringBuilder
			' With no format arguments, AppendFormat acts like Append. Each fragment is padded
			' with spaces so that joined fragments keep keywords apart, and any new fragment must
			' keep that spacing. AppendFormat reads braces as format items, so a literal brace in
			' SQL text would have to be doubled.
			sbQuery.AppendFormat("  SELECT COUNT(*) ")
			sbQuery.AppendFormat("    FROM LineItem ")
			' {0} is replaced by the value of PARAM_QUOTEITEMID, which gives a placeholder of @
			' followed by that value. The parameter added to the command must use the same
			' constant, or the value will not bind to this placeholder.
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			' Counts the LineItem rows of one quote. COUNT(*) always returns exactly one row, so a
			' quote with no lines yields 0 rather than an empty result.
			mcmdRetrieveDetailCount = .CreateCommand(sbQuery.ToString)
			' No DbType or size is passed, so the parameter takes whatever type
			' AddParameterToCommand uses by default. Every ID and whole-number parameter in this
			' method is declared in this same short form.
			.AddParameterToCommand(mcmdRetrieveDetailCount, PARAM_QUOTEITEMID)

			' Retrieve Print Details Count
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT COUNT(*) ")
			sbQuery.AppendFormat("    FROM LineItemPrintDetails ")
			' The filter uses ParentLineItemID, so the value bound here is a line item's ID, not
			' the quote's ID used by the count above.
			sbQuery.AppendFormat("   WHERE ParentLineItemID = @{0} ", PARAM_PARENTLINEITEMID)
			mcmdRetrievePrintDetailCount = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrievePrintDetailCount, PARAM_PARENTLINEITEMID)

			' Retrieve Detail Count Of Invalid Prices
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT COUNT(*) ")
			sbQuery.AppendFormat("    FROM LineItem ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			' Only rows whose PriceValid equals 0 are counted. A row with a NULL PriceValid fails
			' the comparison and is not counted either, so a result of 0 does not show that every
			' line has its flag set.
			sbQuery.AppendFormat("     AND PriceValid = 0 ")
			mcmdRetrieveDetailCountOfInvalidPrices = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveDetailCountOfInvalidPrices, PARAM_QUOTEITEMID)

			' Retrieve Detail Response Strings
			sbQuery = New System.Text.StringBuilder
			' Returns three columns for each line item of the quote. The query has no ORDER BY, so
			' rows can come back in any order, and ItemID, not row position, ties a response
			' string to its line.
			sbQuery.AppendFormat("  SELECT ItemID, ")
			sbQuery.AppendFormat("         ResString, ")
			sbQuery.AppendFormat("         ItemType ")
			sbQuery.AppendFormat("    FROM LineItem ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			mcmdRetrieveDetailResponseStrings = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveDetailResponseStrings, PARAM_QUOTEITEMID)

			' Retrieve Detail First Entity
			sbQuery = New System.Text.StringBuilder
			' TOP 1 with no ORDER BY returns whichever matching row the database produces first.
			' When lines of one quote hold different Entity values, which one comes back is not
			' fixed. A quote with no lines returns no row.
			sbQuery.AppendFormat("  SELECT TOP 1 Entity ")
			sbQuery.AppendFormat("    FROM LineItem ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			mcmdRetrieveDetailFirstEntity = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveDetailFirstEntity, PARAM_QUOTEITEMID)

			' Check if quote already exists
			sbQuery = New System.Text.StringBuilder
			' Returns the ItemID of every Quote row with the given number, or no row when the
			' number is unused. One call therefore gives the caller both whether the quote exists
			' and the key needed to load or update it.
			sbQuery.AppendFormat("  SELECT ItemID ")
			sbQuery.AppendFormat("    FROM Quote ")
			sbQuery.AppendFormat("   WHERE QuoteNumber = @{0} ", PARAM_QUOTENUMBER)
			mcmdQuoteExists = .CreateCommand(sbQuery.ToString)
			' The quote number is declared as a 20-character AnsiString, the same width used in
			' the quote insert, update and retrieve-by-number commands. The sixth argument is True
			' here and on the project GUID parameters below, and is left at its default everywhere
			' else.
			.AddParameterToCommand(mcmdQuoteExists, PARAM_QUOTENUMBER, DbType.AnsiString, 20, , True)

			' Retrieve Max NextQuote Counter
			mcmdRetrieveNextQuoteCounter = .CreateCommand("SELECT MAX(NextQuote) AS NextQuote FROM NextQuote")

			' Update NextQuote Counter
			sbQuery = New System.Text.StringBuilder
			' This is a compare-and-set on the counter: the row changes only while its NextQuote
			' still equals the value bound to PARAM_QUOTENUMBER. Example: a caller that read 1041
			' binds 1041 and 1042, and the row becomes 1042. If another writer has already set it
			' to 1042, nothing matches and 0 rows are affected.
			sbQuery.AppendFormat("UPDATE NextQuote ")
			sbQuery.AppendFormat("   SET NextQuote = @{0} ", PARAM_NEXTQUOTENUMBER)
			sbQuery.AppendFormat(" WHERE NextQuote = @{0} ", PARAM_QUOTENUMBER)
			' Pairs with the MAX(NextQuote) query above. On an empty NextQuote table that query
			' still returns one row, but its value is NULL, and this update then finds no row to
			' change.
			mcmdUpdateNextQuoteCounter = .CreateCommand(sbQuery.ToString)
			' The parameters are added in the order their placeholders appear: the SET value
			' first, then the WHERE value. Binding by name and binding by position therefore give
			' the same result.
			.AddParameterToCommand(mcmdUpdateNextQuoteCounter, PARAM_NEXTQUOTENUMBER)
			.AddParameterToCommand(mcmdUpdateNextQuoteCounter, PARAM_QUOTENUMBER)

			' Retrieve Countries
			mcmdRetrieveCountries = .CreateCommand("SELECT * FROM Country")

			' Retrieve Detail By Quote ID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM LineItem ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			' Rows are sorted by LineNumber, then MullParentID, then MullLineNumber, so all rows
			' of one LineNumber stay together. Example: stored rows (2,0,0), (1,0,0), (2,5,1) come
			' back as (1,0,0), (2,0,0), (2,5,1).
			sbQuery.AppendFormat("ORDER BY LineNumber, MullParentID, MullLineNumber ")
			mcmdRetrieveDetailsByQuoteID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveDetailsByQuoteID, PARAM_QUOTEITEMID)

			' Retrieve Print Details By Detail ID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM LineItemPrintDetails ")
			sbQuery.AppendFormat("   WHERE ParentLineItemID = @{0} ", PARAM_PARENTLINEITEMID)
			' A line item's print details come back in DetailLineNumber order. The print-detail
			' insert takes this same number, and the single-row print-detail delete below matches
			' on it.
			sbQuery.AppendFormat("ORDER BY DetailLineNumber ")
			mcmdRetrievePrintDetailsByItemID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrievePrintDetailsByItemID, PARAM_PARENTLINEITEMID)

			' Create Print Detail 
			With oQuotesDb
				' The command is created without SQL text. Its INSERT text is produced by
				' CreateStandardInsertCommandText only after all three parameters are declared.
				mcmdInsertPrintDetail = .CreateCommand
				.AddParameterToCommand(mcmdInsertPrintDetail, PARAM_PARENTLINEITEMID)
				.AddParameterToCommand(mcmdInsertPrintDetail, PARAM_DETAILLINENUMBER)
				' The detail text is declared through AddLongTextParameterToCommand with no size,
				' unlike the fixed-width AnsiString fields in this method.
				.AddLongTextParameterToCommand(mcmdInsertPrintDetail, PARAM_DETAIL)
			End With
			' The generator receives only the command and a table name, so the column list of the
			' INSERT can only come from the parameters already on the command. That is why this
			' call follows the parameter declarations.
			CreateStandardInsertCommandText(mcmdInsertPrintDetail, "LineItemPrintDetails")

			' Create Detail 
			With oQuotesDb
				' Declares one parameter for each LineItem column written on insert. The same
				' names, types, sizes and order are repeated for mcmdUpdateDetail below, so a
				' column added to one list belongs in the other as well.
				mcmdInsertDetail = .CreateCommand
				' ATTRSTRING, COMMENTS, LONGDESCRIPTION, RESSTRING, BLRADIUSLITES, DRAWINGXML and
				' PERFECTFITDATA all go through the long-text helper with no size. The other
				' strings are AnsiString with an explicit width.
				.AddLongTextParameterToCommand(mcmdInsertDetail, PARAM_ATTRSTRING)
				' Base, quantity, customer net and custom list prices use DbType.Currency, a
				' fixed-point type. They are not held as binary floating point, unlike the Double
				' picture coordinates further down.
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BASELISTPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BASENETPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BOOKCODE, DbType.AnsiString, 24)
				.AddLongTextParameterToCommand(mcmdInsertDetail, PARAM_COMMENTS)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_DRAWINGNUMBER, DbType.AnsiString, 15)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_DRAWINGREQUIRED, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_ENTITY, DbType.AnsiString, 5)
				' EPCDBVersion is declared as a Single, the same type the quote-settings insert
				' and update give it.
				.AddParameterToCommand(mcmdInsertDetail, PARAM_EPCDBVERSION, DbType.Single)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_GENERICCODE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_GENERIC, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_ITEMNUMBER, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_ITEMTYPE, DbType.AnsiString, 2)
				' LineNumber, MullParentID, Quantity, MullLineNumber and ParentLineNumber use the
				' default type. These same columns drive the ordering, sub-line and last-number
				' queries in this method.
				.AddParameterToCommand(mcmdInsertDetail, PARAM_LINENUMBER)
				.AddLongTextParameterToCommand(mcmdInsertDetail, PARAM_LONGDESCRIPTION)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_MULLLOCATION, DbType.AnsiString, 2)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_MULLPARENTID)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_MULLPATTERN, DbType.AnsiString, 3)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_QTYLISTPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_QTYNETPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_QUANTITY)
				.AddLongTextParameterToCommand(mcmdInsertDetail, PARAM_RESSTRING)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_SHORTDESCRIPTION, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_SYMBOL, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_ROUGHOPENING, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_MULLLINENUMBER)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_PARENTLINENUMBER)
				' The lettered BL dimension fields are all 25-character strings. The lettered
				' lites and SMR high and wide fields are only 5 characters. Nothing in this method
				' checks value lengths against these sizes.
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLDIMENSIONA, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLDIMENSIONB, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLDIMENSIONC, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLDIMENSIOND, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLDIMENSIONE, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLDIMENSIONF, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLDIMENSIONV, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLDRAWFLAG, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLDRAWNAME, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLEXTTRIM, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLGLAZING, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLHANDING1, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLHANDING2, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLHANDING3, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLHANDING4, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLHANDING5, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLHANDING6, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITESHIGHA, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITESHIGHB, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITESHIGHC, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITESHIGHD, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITESPEC, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITESWIDEA, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITESWIDEB, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITESWIDEC, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITESWIDED, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLLITETYPE, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRHIGHA, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRHIGHB, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRHIGHC, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRHIGHD, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRSPEC, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRWIDEA, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRWIDEB, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRWIDEC, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRWIDED, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLSMRTYPE, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLMETAFILE, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLMODIFYDIM, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLQUOTENUMBER, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLQUOTEREF, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLROFLAG, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLTOTALLITES, DbType.AnsiString, 50)
				' The two picture fields are binary and are declared through
				' AddLongBinaryParameterToCommand. The X and Y values on the following lines are
				' Doubles.
				.AddLongBinaryParameterToCommand(mcmdInsertDetail, PARAM_PICTUREDXF)
				.AddLongBinaryParameterToCommand(mcmdInsertDetail, PARAM_PICTUREWMF)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_PICTUREX, DbType.Double)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_PICTUREY, DbType.Double)
				.AddLongTextParameterToCommand(mcmdInsertDetail, PARAM_BLRADIUSLITES)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_PRINTSIZELABEL, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_PRINTSIZEDESC1, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_PRINTSIZEDESC2, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_USESTAX1, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_USESTAX2, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLRAILARRAY, DbType.AnsiString, 250)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_ISMULL, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_ISACCESSORY, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_CUSTOMERNETPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_INUSE, DbType.AnsiString, 20)
				' QuoteItemID links each line item to its quote. Every by-quote query on LineItem
				' in this method filters on this column.
				.AddParameterToCommand(mcmdInsertDetail, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_STOCKNUMBER, DbType.AnsiString, 40)
				' The catalog ID is a Guid here, as in the quote-settings and incident commands.
				.AddParameterToCommand(mcmdInsertDetail, PARAM_CATALOGID, DbType.Guid)
				.AddLongTextParameterToCommand(mcmdInsertDetail, PARAM_DRAWINGXML)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_LEADTIME)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLHANDING7, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_BLHANDING8, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_STATUSCODE, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_PRICEVALID, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_SERIALNUMBER, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_USESCUSTOMPRICING, DbType.Boolean)
				' Every date in this method goes through AddDateTimeParameterToCommand rather than
				' AddParameterToCommand.
				.AddDateTimeParameterToCommand(mcmdInsertDetail, PARAM_CUSTOMPRICEEXPDATE)
				.AddParameterToCommand(mcmdInsertDetail, PARAM_CUSTOMLISTPRICE, DbType.Currency)
				.AddLongTextParameterToCommand(mcmdInsertDetail, PARAM_PERFECTFITDATA)
				.AddDateTimeParameterToCommand(mcmdInsertDetail, PARAM_MODIFIEDDATE)
			End With
			' Generates the INSERT for LineItem from the full parameter list above, which is
			' complete at this point.
			CreateStandardInsertCommandText(mcmdInsertDetail, "LineItem")

			' Update Detail 
			With oQuotesDb
				' Uses the same parameter list, in the same order, as mcmdInsertDetail. Only the
				' text generator and the trailing key parameter differ.
				mcmdUpdateDetail = .CreateCommand
				.AddLongTextParameterToCommand(mcmdUpdateDetail, PARAM_ATTRSTRING)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BASELISTPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BASENETPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BOOKCODE, DbType.AnsiString, 24)
				.AddLongTextParameterToCommand(mcmdUpdateDetail, PARAM_COMMENTS)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_DRAWINGNUMBER, DbType.AnsiString, 15)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_DRAWINGREQUIRED, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_ENTITY, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_EPCDBVERSION, DbType.Single)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_GENERICCODE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_GENERIC, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_ITEMNUMBER, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_ITEMTYPE, DbType.AnsiString, 2)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_LINENUMBER)
				.AddLongTextParameterToCommand(mcmdUpdateDetail, PARAM_LONGDESCRIPTION)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_MULLLOCATION, DbType.AnsiString, 2)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_MULLPARENTID)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_MULLPATTERN, DbType.AnsiString, 3)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_QTYLISTPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_QTYNETPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_QUANTITY)
				.AddLongTextParameterToCommand(mcmdUpdateDetail, PARAM_RESSTRING)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_SHORTDESCRIPTION, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_SYMBOL, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_ROUGHOPENING, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_MULLLINENUMBER)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_PARENTLINENUMBER)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLDIMENSIONA, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLDIMENSIONB, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLDIMENSIONC, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLDIMENSIOND, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLDIMENSIONE, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLDIMENSIONF, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLDIMENSIONV, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLDRAWFLAG, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLDRAWNAME, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLEXTTRIM, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLGLAZING, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLHANDING1, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLHANDING2, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLHANDING3, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLHANDING4, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLHANDING5, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLHANDING6, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITESHIGHA, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITESHIGHB, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITESHIGHC, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITESHIGHD, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITESPEC, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITESWIDEA, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITESWIDEB, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITESWIDEC, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITESWIDED, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLLITETYPE, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRHIGHA, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRHIGHB, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRHIGHC, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRHIGHD, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRSPEC, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRWIDEA, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRWIDEB, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRWIDEC, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRWIDED, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLSMRTYPE, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLMETAFILE, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLMODIFYDIM, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLQUOTENUMBER, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLQUOTEREF, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLROFLAG, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLTOTALLITES, DbType.AnsiString, 50)
				.AddLongBinaryParameterToCommand(mcmdUpdateDetail, PARAM_PICTUREDXF)
				.AddLongBinaryParameterToCommand(mcmdUpdateDetail, PARAM_PICTUREWMF)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_PICTUREX, DbType.Double)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_PICTUREY, DbType.Double)
				.AddLongTextParameterToCommand(mcmdUpdateDetail, PARAM_BLRADIUSLITES)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_PRINTSIZELABEL, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_PRINTSIZEDESC1, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_PRINTSIZEDESC2, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_USESTAX1, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_USESTAX2, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLRAILARRAY, DbType.AnsiString, 250)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_ISMULL, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_ISACCESSORY, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_CUSTOMERNETPRICE, DbType.Currency)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_INUSE, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_STOCKNUMBER, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_CATALOGID, DbType.Guid)
				.AddLongTextParameterToCommand(mcmdUpdateDetail, PARAM_DRAWINGXML)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_LEADTIME)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLHANDING7, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_BLHANDING8, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_STATUSCODE, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_PRICEVALID, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_SERIALNUMBER, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_USESCUSTOMPRICING, DbType.Boolean)
				.AddDateTimeParameterToCommand(mcmdUpdateDetail, PARAM_CUSTOMPRICEEXPDATE)
				.AddParameterToCommand(mcmdUpdateDetail, PARAM_CUSTOMLISTPRICE, DbType.Currency)
				.AddLongTextParameterToCommand(mcmdUpdateDetail, PARAM_PERFECTFITDATA)
				.AddDateTimeParameterToCommand(mcmdUpdateDetail, PARAM_MODIFIEDDATE)
			End With
			' The generator is given the key's name separately, before any parameter with that
			' name exists on the command. As a result the key is not among the column parameters
			' present when the UPDATE text is built.
			CreateStandardUpdateCommandText(mcmdUpdateDetail, "LineItem", PARAM_ITEMID)
			' The key parameter is added after the text is generated so its placeholder can bind.
			' Each standard update in this method follows the same two steps: generate the text,
			' then add the key.
			.AddParameterToCommand(mcmdUpdateDetail, PARAM_ITEMID)

			' Retrieve Detail by QuoteID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("SELECT * ")
			sbQuery.AppendFormat("  FROM LineItem ")
			sbQuery.AppendFormat(" WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			sbQuery.AppendFormat("   AND LineNumber = @{0} ", PARAM_LINENUMBER)
			sbQuery.AppendFormat("   AND MullLineNumber = @{0} ", PARAM_MULLLINENUMBER)
			sbQuery.AppendFormat("   AND MullParentID = @{0} ", PARAM_MULLPARENTID)
			sbQuery.AppendFormat("   AND SerialNumber = @{0} ", PARAM_SERIALNUMBER)
			' All five conditions use =, so a row whose MullLineNumber, MullParentID or
			' SerialNumber is NULL never matches, even when NULL is bound. The five parameters
			' below are added in the same order as their placeholders.
			mcmdRetrieveDetailByQuoteID = .CreateCommand(sbQuery.ToString)
			With oQuotesDb
				.AddParameterToCommand(mcmdRetrieveDetailByQuoteID, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdRetrieveDetailByQuoteID, PARAM_LINENUMBER)
				.AddParameterToCommand(mcmdRetrieveDetailByQuoteID, PARAM_MULLLINENUMBER)
				.AddParameterToCommand(mcmdRetrieveDetailByQuoteID, PARAM_MULLPARENTID)
				' SerialNumber keeps the 30-character width it has in the line-item insert and
				' update.
				.AddParameterToCommand(mcmdRetrieveDetailByQuoteID, PARAM_SERIALNUMBER, DbType.AnsiString, 30)
			End With

			' Delete Print Details By Item ID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM LineItemPrintDetails ")
			sbQuery.AppendFormat(" WHERE ParentLineItemID = @{0} ", PARAM_PARENTLINEITEMID)
			' Removes every print-detail row of one line item in a single statement. The next
			' command removes only the row with a given DetailLineNumber.
			mcmdDeletePrintDetailsByItemID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeletePrintDetailsByItemID, PARAM_PARENTLINEITEMID)

			' Delete Print Details By Item ID And Detail Number
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM LineItemPrintDetails ")
			sbQuery.AppendFormat(" WHERE ParentLineItemID = @{0} ", PARAM_PARENTLINEITEMID)
			sbQuery.AppendFormat(" AND DetailLineNumber = @{0} ", PARAM_DETAILLINENUMBER)
			' Both conditions must hold, so only the one detail line of the given parent is
			' removed. The parameters follow placeholder order.
			mcmdDeletePrintDetailsByItemIDDetailNum = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeletePrintDetailsByItemIDDetailNum, PARAM_PARENTLINEITEMID)
			.AddParameterToCommand(mcmdDeletePrintDetailsByItemIDDetailNum, PARAM_DETAILLINENUMBER)

			' Delete Detail Components
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM LineItemComponent ")
			sbQuery.AppendFormat(" WHERE ItemID = @{0} ", PARAM_ITEMID)
			' Clears all LineItemComponent rows for one line item ID. When the item has no
			' components, the statement affects 0 rows, which is not an error.
			mcmdDeleteDetailComponents = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeleteDetailComponents, PARAM_ITEMID)

			' Create DetailComponent
			mcmdInsertDetailComponent = .CreateCommand
			With oQuotesDb
				.AddParameterToCommand(mcmdInsertDetailComponent, PARAM_ITEMID)
				.AddParameterToCommand(mcmdInsertDetailComponent, PARAM_DESCRIPTION, DbType.AnsiString, 90)
				.AddParameterToCommand(mcmdInsertDetailComponent, PARAM_PRICE, DbType.Currency)
			End With
			' Each component row carries its line item's ID, a description of up to 90 characters
			' and a Currency price. The INSERT text is generated from these three parameters.
			CreateStandardInsertCommandText(mcmdInsertDetailComponent, "LineItemComponent")

			' Retrieve Detail by ItemID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("SELECT * ")
			sbQuery.AppendFormat("  FROM LineItem ")
			sbQuery.AppendFormat(" WHERE ItemID = @{0} ", PARAM_ITEMID)
			' Selects a single line item by its own ItemID, unlike the earlier queries that select
			' every line of a quote.
			mcmdRetrieveDetailByItemID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveDetailByItemID, PARAM_ITEMID)

			' Retrieve Detail Components
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("SELECT * ")
			sbQuery.AppendFormat("  FROM LineItemComponent ")
			sbQuery.AppendFormat(" WHERE ItemID = @{0} ", PARAM_ITEMID)
			' Returns every component of one line item. The same ItemID is what the component
			' delete above matches on.
			mcmdRetrieveDetailComponents = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveDetailComponents, PARAM_ITEMID)

			' Retrieve MullSubLines by QuoteID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM LineItem ")
			sbQuery.AppendFormat("   WHERE ParentLineNumber = @{0} ", PARAM_PARENTLINENUMBER)
			sbQuery.AppendFormat("     AND QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			' Sub-lines are selected by the parent's line number within one quote and returned in
			' ItemID order. Both parameters are bound, in the same order as their placeholders.
			sbQuery.AppendFormat("ORDER BY ItemID ")
			mcmdRetrieveDetailMullSubLines = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveDetailMullSubLines, PARAM_PARENTLINENUMBER)
			.AddParameterToCommand(mcmdRetrieveDetailMullSubLines, PARAM_QUOTEITEMID)

			' Delete Detail
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM LineItem ")
			sbQuery.AppendFormat(" WHERE ItemID = @{0} ", PARAM_ITEMID)
			' Deletes only the LineItem row itself. Its print details, components and notes live
			' in other tables, and this statement does not touch them.
			mcmdDeleteDetail = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeleteDetail, PARAM_ITEMID)

			' Retrieve Last MullLineNumber
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT MAX(MullLineNumber) AS LastMullLineNumber, ")
			sbQuery.AppendFormat("         ParentLineNumber ")
			sbQuery.AppendFormat("    FROM LineItem ")
			sbQuery.AppendFormat("GROUP BY ParentLineNumber, QuoteItemID ")
			' The filters sit in HAVING on grouped columns, so they act after grouping. Only the
			' one group for this parent and quote survives.
			sbQuery.AppendFormat("  HAVING ParentLineNumber = @{0} ", PARAM_PARENTLINENUMBER)
			sbQuery.AppendFormat("     AND QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			mcmdRetrieveLastMullLineNumber = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveLastMullLineNumber, PARAM_PARENTLINENUMBER)
			.AddParameterToCommand(mcmdRetrieveLastMullLineNumber, PARAM_QUOTEITEMID)

			' Retrieve Last LineNumber
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT MAX(LineNumber) AS LastLineNumber ")
			sbQuery.AppendFormat("    FROM LineItem ")
			sbQuery.AppendFormat("GROUP BY QuoteItemID ")
			sbQuery.AppendFormat("  HAVING QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			mcmdRetrieveLastLineNumber = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveLastLineNumber, PARAM_QUOTEITEMID)

			' Create Log
			mcmdInsertLog = .CreateCommand
			With oQuotesDb
				' A log row records a date, salesman, quote number, catalog ID, a one-character
				' operation type and a success flag. Here the catalog ID is a 38-character
				' AnsiString, not the Guid used by the line-item and settings commands.
				.AddDateTimeParameterToCommand(mcmdInsertLog, PARAM_LOGDATE)
				.AddParameterToCommand(mcmdInsertLog, PARAM_SALESMAN, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertLog, PARAM_QUOTENUMBER, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertLog, PARAM_CATALOGID, DbType.AnsiString, 38)
				.AddParameterToCommand(mcmdInsertLog, PARAM_OPTYPE, DbType.AnsiString, 1)
				.AddParameterToCommand(mcmdInsertLog, PARAM_SUCCESS, DbType.Boolean)
			End With
			CreateStandardInsertCommandText(mcmdInsertLog, "OperationLog")

			' Retrieve Log 
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("SELECT * ")
			sbQuery.AppendFormat("  FROM OperationLog ")
			' Finds log rows only by an exact match on all four values. LogDate is compared with
			' =, so the bound date must equal the stored value exactly. Several rows sharing the
			' four values all come back.
			sbQuery.AppendFormat(" WHERE LogDate = @{0} ", PARAM_LOGDATE)
			sbQuery.AppendFormat("   AND QuoteNumber = @{0} ", PARAM_QUOTENUMBER)
			sbQuery.AppendFormat("   AND OpType = @{0} ", PARAM_OPTYPE)
			sbQuery.AppendFormat("   AND Success = @{0} ", PARAM_SUCCESS)
			mcmdRetrieveLog = .CreateCommand(sbQuery.ToString)
			With oQuotesDb
				.AddDateTimeParameterToCommand(mcmdRetrieveLog, PARAM_LOGDATE)
				.AddParameterToCommand(mcmdRetrieveLog, PARAM_QUOTENUMBER, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdRetrieveLog, PARAM_OPTYPE, DbType.AnsiString, 1)
				.AddParameterToCommand(mcmdRetrieveLog, PARAM_SUCCESS, DbType.Boolean)
			End With

			' Create LogDetail
			mcmdInsertLogDetail = .CreateCommand
			With oQuotesDb
				' Detail rows belong to a log through LogID. The description is capped at 255
				' characters here and in the lookup below.
				.AddParameterToCommand(mcmdInsertLogDetail, PARAM_LOGID)
				.AddParameterToCommand(mcmdInsertLogDetail, PARAM_DESCRIPTION, DbType.AnsiString, 255)
			End With
			CreateStandardInsertCommandText(mcmdInsertLogDetail, "OperationDetails")

			' Retrieve LogDetail By Operation/Description
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("SELECT * ")
			sbQuery.AppendFormat("  FROM OperationDetails ")
			sbQuery.AppendFormat(" WHERE LogID = @{0} ", PARAM_LOGID)
			sbQuery.AppendFormat("   AND Description = @{0} ", PARAM_DESCRIPTION)
			' Matches one log's details by exact description. Identical descriptions under the
			' same LogID all come back.
			mcmdRetrieveLogDetailByDescription = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveLogDetailByDescription, PARAM_LOGID)
			.AddParameterToCommand(mcmdRetrieveLogDetailByDescription, PARAM_DESCRIPTION, DbType.AnsiString, 255)

			' Retrieve LogDetails by Operation
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT DetailID, ")
			sbQuery.AppendFormat("         Description ")
			sbQuery.AppendFormat("    FROM OperationDetails ")
			sbQuery.AppendFormat("   WHERE LogID = @{0} ", PARAM_LOGID)
			' Returns a log's details in DetailID order. This final fragment has no trailing
			' space, so anything appended after it would need a leading one.
			sbQuery.AppendFormat("ORDER BY DetailID")
			mcmdRetrieveLogDetails = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveLogDetails, PARAM_LOGID)

			' Delete LogDetails for operation
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM OperationDetails ")
			sbQuery.AppendFormat(" WHERE LogID = @{0} ", PARAM_LOGID)
			' Removes every detail of one log. Running it before the log delete that follows
			' leaves no detail row pointing at a LogID that no longer exists.
			mcmdDeleteLogDetails = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeleteLogDetails, PARAM_LOGID)

			' Delete Log from Operation
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM OperationLog ")
			sbQuery.AppendFormat(" WHERE LogID = @{0} ", PARAM_LOGID)
			' Removes the log row itself by its LogID. Its details are removed separately by the
			' command above.
			mcmdDeleteLog = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeleteLog, PARAM_LOGID)

			' Create Payments 
			mcmdInsertPayments = .CreateCommand
			With oQuotesDb
				' Payment rows belong to a quote through QuoteItemID. The deposit amount is
				' Currency, and the card expiry date goes through the date helper.
				.AddParameterToCommand(mcmdInsertPayments, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_PAYMENTTYPE)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_PAYMENTMETHOD, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_CARDTYPE)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_CARDLASTDIGITS)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_CARDSECURITYCODE, DbType.AnsiString, 5)
				.AddDateTimeParameterToCommand(mcmdInsertPayments, PARAM_CARDEXPIRYDATE)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_CARDBILLINGADDRESS, DbType.AnsiString, 250)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_CARDBILLINGZIPCODE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_AUTHORIZATIONNUMBER, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_CHECKNUMBER)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_CUSTOMERBANKINFO, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertPayments, PARAM_DEPOSITAMOUNT, DbType.Currency)
			End With
			CreateStandardInsertCommandText(mcmdInsertPayments, "Payments")

			' Update Payments 
			mcmdUpdatePayments = .CreateCommand
			With oQuotesDb
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_PAYMENTTYPE)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_PAYMENTMETHOD, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_CARDTYPE)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_CARDLASTDIGITS)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_CARDSECURITYCODE, DbType.AnsiString, 5)
				.AddDateTimeParameterToCommand(mcmdUpdatePayments, PARAM_CARDEXPIRYDATE)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_CARDBILLINGADDRESS, DbType.AnsiString, 250)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_CARDBILLINGZIPCODE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_AUTHORIZATIONNUMBER, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_CHECKNUMBER)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_CUSTOMERBANKINFO, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdatePayments, PARAM_DEPOSITAMOUNT, DbType.Currency)
			End With
			' Payments are updated one row at a time by PaymentID. As with the other standard
			' updates, the key parameter follows the generated text.
			CreateStandardUpdateCommandText(mcmdUpdatePayments, "Payments", PARAM_PAYMENTID)
			.AddParameterToCommand(mcmdUpdatePayments, PARAM_PAYMENTID)

			' Delete Payments
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM Payments ")
			sbQuery.AppendFormat("      WHERE PaymentID = @{0} ", PARAM_PAYMENTID)
			mcmdDeletePayments = .CreateCommand(sbQuery.ToString)
			' Deletes a single payment by its own ID, not all payments of a quote.
			.AddParameterToCommand(mcmdDeletePayments, PARAM_PAYMENTID)

			' Retrieve Payments by QuoteID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM Payments ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			' A quote's payments come back in PaymentID order.
			sbQuery.AppendFormat("ORDER BY PaymentID ")
			mcmdRetrievePaymentsByQuoteID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrievePaymentsByQuoteID, PARAM_QUOTEITEMID)

			' Create ProdIncident 
			mcmdInsertProdIncident = .CreateCommand
			With oQuotesDb
				' Incident rows carry the quote ID, a Guid catalog ID and a line number. Entity is
				' a 4-character string here, where the line-item commands use 5 and the
				' quote-settings commands use 2.
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_CATALOGID, DbType.Guid)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_PARTID, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_FAILURECODE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_ORDERNUMBER, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_LINENUMBER)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_PRODUCTGROUP, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_INCIDENTMETHODID, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_LOCATION, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_INCIDENTQUANTITY)
				.AddDateTimeParameterToCommand(mcmdInsertProdIncident, PARAM_INSTALLATIONDATE)
				.AddParameterToCommand(mcmdInsertProdIncident, PARAM_ENTITY, DbType.AnsiString, 4)
				.AddLongTextParameterToCommand(mcmdInsertProdIncident, PARAM_COMMENTS)
			End With
			CreateStandardInsertCommandText(mcmdInsertProdIncident, "ProdIncident")

			' Update ProdIncident 
			mcmdUpdateProdIncident = .CreateCommand
			With oQuotesDb
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_CATALOGID, DbType.Guid)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_PARTID, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_FAILURECODE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_ORDERNUMBER, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_LINENUMBER)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_PRODUCTGROUP, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_INCIDENTMETHODID, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_LOCATION, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_INCIDENTQUANTITY)
				.AddDateTimeParameterToCommand(mcmdUpdateProdIncident, PARAM_INSTALLATIONDATE)
				.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_ENTITY, DbType.AnsiString, 4)
				.AddLongTextParameterToCommand(mcmdUpdateProdIncident, PARAM_COMMENTS)
			End With
			' Incidents are updated one row at a time by PARAM_PRODINCIDENTID, and that key
			' parameter is added right after the text.
			CreateStandardUpdateCommandText(mcmdUpdateProdIncident, "ProdIncident", PARAM_PRODINCIDENTID)
			.AddParameterToCommand(mcmdUpdateProdIncident, PARAM_PRODINCIDENTID)

			' Delete ProdIncident
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM ProdIncident ")
			sbQuery.AppendFormat("      WHERE ProdIncidentID = @{0} ", PARAM_PRODINCIDENTID)
			mcmdDeleteProdIncident = .CreateCommand(sbQuery.ToString)
			' Deletes a single incident by its own ID.
			.AddParameterToCommand(mcmdDeleteProdIncident, PARAM_PRODINCIDENTID)

			' Retrieve ProdIncident by QuoteID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM ProdIncident ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			' A quote's incidents come back in ProdIncidentID order.
			sbQuery.AppendFormat("ORDER BY ProdIncidentID ")
			mcmdRetrieveProdIncidentsByQuoteID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveProdIncidentsByQuoteID, PARAM_QUOTEITEMID)

			'Create QuoteProject
			mcmdInsertQuoteProject = .CreateCommand
			With oQuotesDb
				' Project fields use DbType.String, the Unicode string type, rather than
				' AnsiString, and no sizes are given. The project GUID is passed as a string as
				' well.
				.AddParameterToCommand(mcmdInsertQuoteProject, PARAM_PROJECTID, DbType.String)
				.AddParameterToCommand(mcmdInsertQuoteProject, PARAM_PROJECTGUID, DbType.String, , , True)
				.AddParameterToCommand(mcmdInsertQuoteProject, PARAM_NUMBEROFFLOORS)
				.AddParameterToCommand(mcmdInsertQuoteProject, PARAM_APPROVALSTATUS)
				.AddParameterToCommand(mcmdInsertQuoteProject, PARAM_QUOTENUM, DbType.String)
				.AddParameterToCommand(mcmdInsertQuoteProject, PARAM_ASGNUMBER, DbType.String)
				.AddParameterToCommand(mcmdInsertQuoteProject, PARAM_BUILDINGTYPE)
				.AddParameterToCommand(mcmdInsertQuoteProject, PARAM_ORDERAPPROVALREQUESTGUID, DbType.String)
			End With
			CreateStandardInsertCommandText(mcmdInsertQuoteProject, "QuoteProject")

			'Update QuoteProject
			mcmdUpdateQuoteProject = .CreateCommand
			' Uses the same eight parameters, in the same order, as the insert, added directly on
			' the outer With block instead of a nested one.
			.AddParameterToCommand(mcmdUpdateQuoteProject, PARAM_PROJECTID, DbType.String)
			.AddParameterToCommand(mcmdUpdateQuoteProject, PARAM_PROJECTGUID, DbType.String, , , True)
			.AddParameterToCommand(mcmdUpdateQuoteProject, PARAM_NUMBEROFFLOORS)
			.AddParameterToCommand(mcmdUpdateQuoteProject, PARAM_APPROVALSTATUS)
			.AddParameterToCommand(mcmdUpdateQuoteProject, PARAM_QUOTENUM, DbType.String)
			.AddParameterToCommand(mcmdUpdateQuoteProject, PARAM_ASGNUMBER, DbType.String)
			.AddParameterToCommand(mcmdUpdateQuoteProject, PARAM_BUILDINGTYPE)
			.AddParameterToCommand(mcmdUpdateQuoteProject, PARAM_ORDERAPPROVALREQUESTGUID, DbType.String)
			' The project row is updated by PARAM_PROJECUNIQUEID, which is added only after the
			' text is generated.
			CreateStandardUpdateCommandText(mcmdUpdateQuoteProject, "QuoteProject", PARAM_PROJECUNIQUEID)
			.AddParameterToCommand(mcmdUpdateQuoteProject, PARAM_PROJECUNIQUEID)

			'Delete QuoteProject
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM QuoteProject ")
			sbQuery.AppendFormat("      WHERE QuoteNum = @{0} ", PARAM_QUOTENUM)
			' Deletes every QuoteProject row carrying the given quote number, not a single project
			' by its key. Here QuoteNum is bound as AnsiString with no size.
			mcmdDeleteQuoteProject = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeleteQuoteProject, PARAM_QUOTENUM, DbType.AnsiString)

			'Retrieve QuoteProject
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM QuoteProject ")
			sbQuery.AppendFormat("   WHERE QuoteNum = @{0} ", PARAM_QUOTENUM)
			sbQuery.AppendFormat("ORDER BY QuoteNum ")
			' Returns all projects of one quote number. Every returned row shares the filtered
			' QuoteNum, so the ORDER BY leaves their relative order to the database.
			mcmdRetrieveQuoteProjectByQuoteID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveQuoteProjectByQuoteID, PARAM_QUOTENUM, DbType.AnsiString)

			' Create Quote 
			mcmdInsertQuote = .CreateCommand
			With oQuotesDb
				' Declares the Quote columns written on insert. These sizes set the widths, for
				' example 2 for state codes, 10 for zip codes and 14 for phone and fax numbers.
				' The update command below repeats this list in the same order.
				.AddParameterToCommand(mcmdInsertQuote, PARAM_QUOTENUMBER, DbType.AnsiString, 20)
				.AddLongTextParameterToCommand(mcmdInsertQuote, PARAM_COMMENTS)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_CONSTRUCTIONTYPE)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_CUSTOMERPO, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_INUSEBY, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_JOBNAME, DbType.AnsiString, 25)
				.AddDateTimeParameterToCommand(mcmdInsertQuote, PARAM_MODIFIEDDATE)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_NETTOTAL, DbType.Currency)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_PROJECT, DbType.AnsiString, 100)
				.AddDateTimeParameterToCommand(mcmdInsertQuote, PARAM_QUOTEDATE)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_REFERENCE, DbType.AnsiString, 100)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SALESMAN, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_STATUS, DbType.AnsiString, 1)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_TAXRATE1, DbType.Single)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_TAXRATE2, DbType.Single)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_TAXDESC1, DbType.AnsiString, 24)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_TAXDESC2, DbType.AnsiString, 24)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_ACCRUETAX2TOTAX1, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTONAME, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTOADDRESS, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTOCITY, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTOSTATE, DbType.AnsiString, 2)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTOZIP, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTOCOUNTRY, DbType.AnsiString, 48)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTOCONTACT, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTOPHONE, DbType.AnsiString, 14)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTONAME, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOADDRESS, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOCITY, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOSTATE, DbType.AnsiString, 2)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOZIP, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOCOUNTRY, DbType.AnsiString, 48)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOCONTACT, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOPHONE, DbType.AnsiString, 14)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOFAX, DbType.AnsiString, 14)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOITEMID)
				' SOLDTOFOOTER is an AnsiString with no size, unlike the other string fields of
				' the quote.
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOFOOTER, DbType.AnsiString)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_ENDCUSTNO, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_PHASE, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_MODEL, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_ELEVATION, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_LOTNO, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_CONTRACTNO, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_ORDERCODE, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPPINGMETHOD)
				.AddDateTimeParameterToCommand(mcmdInsertQuote, PARAM_AVAILABILITYDATE)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOEMAILADDRESS, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTOEMAILADDRESS, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SOLDTOCELLPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SHIPTOCELLPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_STORENUMBER, DbType.AnsiString, 30)
				' StoreDeposit, like NetTotal, is Currency. TotalDiscount and TotalGross, a few
				' lines below, are Doubles and so are held as binary floating point values.
				.AddParameterToCommand(mcmdInsertQuote, PARAM_STOREDEPOSIT, DbType.Currency)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_TITANORDERNUMBER, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_THDORDERNUMBER, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_USEENDCUSTDISCOUNT, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_REPRICEQUOTE, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_TOTALDISCOUNT, DbType.Double)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_TOTALGROSS, DbType.Double)
				.AddParameterToCommand(mcmdInsertQuote, PARAM_SDACode, DbType.AnsiString, 15)
			End With
			' Generates the Quote INSERT from the full parameter list above.
			CreateStandardInsertCommandText(mcmdInsertQuote, "Quote")

			' Update Quote 
			mcmdUpdateQuote = .CreateCommand
			With oQuotesDb
				' Uses the same parameter list and order as mcmdInsertQuote. The key is appended
				' after the text is generated.
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_QUOTENUMBER, DbType.AnsiString, 20)
				.AddLongTextParameterToCommand(mcmdUpdateQuote, PARAM_COMMENTS)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_CONSTRUCTIONTYPE)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_CUSTOMERPO, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_INUSEBY, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_JOBNAME, DbType.AnsiString, 25)
				.AddDateTimeParameterToCommand(mcmdUpdateQuote, PARAM_MODIFIEDDATE)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_NETTOTAL, DbType.Currency)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_PROJECT, DbType.AnsiString, 100)
				.AddDateTimeParameterToCommand(mcmdUpdateQuote, PARAM_QUOTEDATE)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_REFERENCE, DbType.AnsiString, 100)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SALESMAN, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_STATUS, DbType.AnsiString, 1)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_TAXRATE1, DbType.Single)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_TAXRATE2, DbType.Single)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_TAXDESC1, DbType.AnsiString, 24)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_TAXDESC2, DbType.AnsiString, 24)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_ACCRUETAX2TOTAX1, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTONAME, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTOADDRESS, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTOCITY, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTOSTATE, DbType.AnsiString, 2)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTOZIP, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTOCOUNTRY, DbType.AnsiString, 48)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTOCONTACT, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTOPHONE, DbType.AnsiString, 14)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTONAME, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOADDRESS, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOCITY, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOSTATE, DbType.AnsiString, 2)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOZIP, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOCOUNTRY, DbType.AnsiString, 48)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOCONTACT, DbType.AnsiString, 40)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOPHONE, DbType.AnsiString, 14)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOFAX, DbType.AnsiString, 14)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOITEMID)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOFOOTER, DbType.AnsiString)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_ENDCUSTNO, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_PHASE, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_MODEL, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_ELEVATION, DbType.AnsiString, 5)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_LOTNO, DbType.AnsiString, 25)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_CONTRACTNO, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_ORDERCODE, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPPINGMETHOD)
				.AddDateTimeParameterToCommand(mcmdUpdateQuote, PARAM_AVAILABILITYDATE)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOEMAILADDRESS, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTOEMAILADDRESS, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SOLDTOCELLPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SHIPTOCELLPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_STORENUMBER, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_STOREDEPOSIT, DbType.Currency)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_TITANORDERNUMBER, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_THDORDERNUMBER, DbType.AnsiString, 10)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_USEENDCUSTDISCOUNT, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_REPRICEQUOTE, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_TOTALDISCOUNT, DbType.Double)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_TOTALGROSS, DbType.Double)
				.AddParameterToCommand(mcmdUpdateQuote, PARAM_SDACode, DbType.AnsiString, 15)
			End With
			' The update targets a single Quote row, identified by ItemID.
			CreateStandardUpdateCommandText(mcmdUpdateQuote, "Quote", PARAM_ITEMID)
			.AddParameterToCommand(mcmdUpdateQuote, PARAM_ITEMID)

			' Retrieve Quote By Number
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("SELECT * ")
			sbQuery.AppendFormat("  FROM Quote ")
			sbQuery.AppendFormat(" WHERE QuoteNumber = @{0} ", PARAM_QUOTENUMBER)
			' Returns every column of the Quote rows with the given number. The number uses the
			' same 20-character AnsiString width as the existence check.
			mcmdRetrieveQuoteByQuoteNumber = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveQuoteByQuoteNumber, PARAM_QUOTENUMBER, DbType.AnsiString, 20)

			' Retrieve LineItem (or note) Total
			sbQuery = New System.Text.StringBuilder
			' Adds up the list and net prices of a quote's lines whose MullLineNumber is 0 or
			' NULL. Example: a line at 100 plus two rows with nonzero MullLineNumber at 40 and 60
			' gives 100. When no row qualifies, both sums are NULL, not 0.
			sbQuery.AppendFormat("SELECT SUM(QtyListPrice) AS QtyListPrice, ")
			sbQuery.AppendFormat("       SUM(QtyNetPrice) AS QtyNetPrice ")
			sbQuery.AppendFormat("  FROM LineItem ")
			sbQuery.AppendFormat(" WHERE (MullLineNumber = 0 OR MullLineNumber IS NULL) ")
			sbQuery.AppendFormat("   AND (QuoteItemID = @{0}) ", PARAM_QUOTEITEMID)
			mcmdRetrieveLineItemTotal = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveLineItemTotal, PARAM_QUOTEITEMID)

			' Unlock Quote
			sbQuery = New System.Text.StringBuilder
			' Writes an empty string, not NULL, into InUseBy for the single quote whose ItemID
			' matches.
			sbQuery.AppendFormat("UPDATE Quote ")
			sbQuery.AppendFormat("   SET InUseBy = '' ")
			sbQuery.AppendFormat(" WHERE ItemID = @{0} ", PARAM_ITEMID)
			mcmdUnlockQuote = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdUnlockQuote, PARAM_ITEMID)

			'********************************************
			' Retrieve Quote Template
			sbQuery = New System.Text.StringBuilder
			' Append is used instead of AppendFormat because this text has no placeholders.
			' QuoteNumber and Status are fixed literals, and the command takes no parameters.
			sbQuery.Append("SELECT * ")
			sbQuery.Append("  FROM Quote ")
			sbQuery.Append(" WHERE QuoteNumber = 'TEMPLATE' ")
			sbQuery.Append("   AND Status = 'X' ")
			mcmdRetrieveQuoteTemplate = .CreateCommand(sbQuery.ToString)

			' Retrieve Quote Temaplate Exists
			sbQuery = New System.Text.StringBuilder
			' COUNT(*) always yields one row, so 0 means no template row. A count above 1 means
			' several rows match both literals.
			sbQuery.Append("SELECT COUNT(*) ")
			sbQuery.Append("  FROM Quote ")
			sbQuery.Append(" WHERE QuoteNumber = 'TEMPLATE' ")
			sbQuery.Append("   AND Status = 'X' ")
			mcmdQuoteTemplateExists = .CreateCommand(sbQuery.ToString)

			' Create QuoteTemplate
			sbQuery = New System.Text.StringBuilder
			' Inserts only QuoteNumber and Status, with Status fixed at 'X'. The two queries above
			' find the row only when the number bound here is 'TEMPLATE'. All other Quote columns
			' are left to the table's defaults.
			sbQuery.AppendFormat("INSERT INTO Quote(QuoteNumber,Status) ")
			sbQuery.AppendFormat("VALUES(@{0},'X') ", PARAM_QUOTENUMBER)
			mcmdInsertQuoteTemplate = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdInsertQuoteTemplate, PARAM_QUOTENUMBER, DbType.AnsiString, 20)
			'********************************************

			' Delete Quote Discounts
			sbQuery = New System.Text.StringBuilder
			' Removes every QuoteDiscounts row with the given ItemID.
			sbQuery.AppendFormat("DELETE FROM QuoteDiscounts ")
			sbQuery.AppendFormat(" WHERE ItemID = @{0} ", PARAM_ITEMID)
			mcmdDeleteQuoteDiscounts = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeleteQuoteDiscounts, PARAM_ITEMID)

			' Retrieve Quote Settings by Item ID
			sbQuery = New System.Text.StringBuilder
			' The columns are listed explicitly, so readers get exactly these ten and no others
			' from QuoteSettings.
			sbQuery.AppendFormat("SELECT QuoteItemID, ")
			sbQuery.AppendFormat("       CatalogID, ")
			sbQuery.AppendFormat("       TemplateItemID, ")
			sbQuery.AppendFormat("       Entity, ")
			sbQuery.AppendFormat("       PriceVersion, ")
			sbQuery.AppendFormat("       SoldToPriceLevel, ")
			sbQuery.AppendFormat("       EPCDBVersion, ")
			sbQuery.AppendFormat("       CustomColourCharge, ")
			sbQuery.AppendFormat("       NetCustomColourCharge, ")
			sbQuery.AppendFormat("       CustPricingGrp ")
			sbQuery.AppendFormat("  FROM QuoteSettings ")
			sbQuery.AppendFormat(" WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			' Returns the settings rows of one quote, one for each catalog it holds settings for.
			mcmdRetrieveQuoteSettingsByItemID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveQuoteSettingsByItemID, PARAM_QUOTEITEMID)

			' Delete Quote Settings by Item ID
			sbQuery = New System.Text.StringBuilder
			' Removes the settings of every catalog for one quote. The next command removes only
			' the row for one catalog; settings rows are identified by QuoteItemID together with
			' CatalogID, as the update below shows.
			sbQuery.AppendFormat("DELETE FROM QuoteSettings ")
			sbQuery.AppendFormat(" WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			mcmdDeleteQuoteSettingsByItemID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeleteQuoteSettingsByItemID, PARAM_QUOTEITEMID)

			' Delete Quote Settings by Item ID And Catalog ID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM QuoteSettings ")
			sbQuery.AppendFormat(" WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			sbQuery.AppendFormat("   AND CatalogID = @{0} ", PARAM_CATALOGID)
			mcmdDeleteQuoteSettingsByItemIDCatalogID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdDeleteQuoteSettingsByItemIDCatalogID, PARAM_QUOTEITEMID)
			' The catalog ID is a Guid here, matching the settings insert and update.
			.AddParameterToCommand(mcmdDeleteQuoteSettingsByItemIDCatalogID, PARAM_CATALOGID, DbType.Guid)

			' Create Quote Settings Command
			mcmdInsertQuoteSettings = .CreateCommand
			With oQuotesDb
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_CATALOGID, DbType.Guid)
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_TEMPLATEITEMID)
				' In the settings commands Entity is a 2-character string, and the sold-to price
				' level is a single character.
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_ENTITY, DbType.AnsiString, 2)
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_PRICEVERSION, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_SOLDTOPRICELEVEL, DbType.AnsiString, 1)
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_EPCDBVERSION, DbType.Single)
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_CUSTOMCOLOURCHARGE, DbType.Currency)
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_NETCUSTOMCOLOURCHG, DbType.Currency)
				.AddParameterToCommand(mcmdInsertQuoteSettings, PARAM_CUSTPRICINGGRP, DbType.AnsiString, 20)
			End With
			' Generates the QuoteSettings INSERT from the ten parameters above, including both
			' identifying columns.
			CreateStandardInsertCommandText(mcmdInsertQuoteSettings, "QuoteSettings")

			' Update Quote Settings Command
			sbQuery = New System.Text.StringBuilder
			' The text is written out in full: the row is located by two columns, QuoteItemID and
			' CatalogID, and neither appears in the SET list. Example: for a quote with two
			' catalogs, binding one catalog's ID updates only that catalog's row.
			sbQuery.AppendFormat("UPDATE QuoteSettings ")
			sbQuery.AppendFormat("   SET TemplateItemID = @{0}, ", PARAM_TEMPLATEITEMID)
			sbQuery.AppendFormat("       Entity = @{0}, ", PARAM_ENTITY)
			sbQuery.AppendFormat("       PriceVersion = @{0}, ", PARAM_PRICEVERSION)
			sbQuery.AppendFormat("       SoldToPriceLevel = @{0}, ", PARAM_SOLDTOPRICELEVEL)
			sbQuery.AppendFormat("       EPCDBVersion = @{0}, ", PARAM_EPCDBVERSION)
			sbQuery.AppendFormat("       CustomColourCharge = @{0}, ", PARAM_CUSTOMCOLOURCHARGE)
			sbQuery.AppendFormat("       NetCustomColourCharge = @{0}, ", PARAM_NETCUSTOMCOLOURCHG)
			sbQuery.AppendFormat("       CustPricingGrp = @{0} ", PARAM_CUSTPRICINGGRP)
			sbQuery.AppendFormat(" WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			sbQuery.AppendFormat("   AND CatalogID = @{0} ", PARAM_CATALOGID)
			mcmdUpdateQuoteSettings = .CreateCommand(sbQuery.ToString)
			' The parameters follow placeholder order: the eight SET values first, then the two
			' WHERE keys. Binding by name or by position therefore gives the same result.
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_TEMPLATEITEMID)
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_ENTITY, DbType.AnsiString, 2)
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_PRICEVERSION, DbType.AnsiString, 20)
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_SOLDTOPRICELEVEL, DbType.AnsiString, 1)
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_EPCDBVERSION, DbType.Single)
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_CUSTOMCOLOURCHARGE, DbType.Currency)
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_NETCUSTOMCOLOURCHG, DbType.Currency)
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_CUSTPRICINGGRP, DbType.AnsiString, 20)
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_QUOTEITEMID)
			.AddParameterToCommand(mcmdUpdateQuoteSettings, PARAM_CATALOGID, DbType.Guid)

			'ServiceCase
			mcmdInsertServiceCase = .CreateCommand
			With oQuotesDb
				' A service case is linked to a quote by QuoteItemID. ShipTo is declared as a
				' Single; the structure, owner, builder and contact fields are sized AnsiStrings.
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_BUILDER, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_BUILDERPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_BUILDERCELLPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_BUILDEREMAIL, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_CONTACTFIRSTNAME, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_CONTACTLASTNAME, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_CONTACTDAYPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_CONTACTEMAILADDRESS, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_INSPECTIONREQUESTED, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_INSTALLED, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_OWNERFIRSTNAME, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_OWNERLASTNAME, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_OWNERDAYPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_OWNEREVEPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_OWNEREMAIL, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_SHIPTO, DbType.Single)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_STRUCTADDRESS, DbType.AnsiString, 100)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_STRUCTCITY, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_STRUCTSTATE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_STRUCTZIP, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_STRUCTPROJECT, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_STRUCTLOT, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_STRUCTPHASE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_STRUCTCOUNTRY, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_HASEXISTINGCASE, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_CASENUMBER, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdInsertServiceCase, PARAM_ISCHARGEDSERVICE, DbType.Boolean)
			End With
			CreateStandardInsertCommandText(mcmdInsertServiceCase, "ServiceCase")

			' Uses the same parameter list and order as the service-case insert. The key
			' PARAM_SERVICECASEID is appended after the text is generated.
			mcmdUpdateServiceCase = .CreateCommand
			With oQuotesDb
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_BUILDER, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_BUILDERPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_BUILDERCELLPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_BUILDEREMAIL, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_CONTACTFIRSTNAME, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_CONTACTLASTNAME, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_CONTACTDAYPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_CONTACTEMAILADDRESS, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_INSPECTIONREQUESTED, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_INSTALLED, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_OWNERFIRSTNAME, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_OWNERLASTNAME, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_OWNERDAYPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_OWNEREVEPHONE, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_OWNEREMAIL, DbType.AnsiString, 255)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_SHIPTO, DbType.Single)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_STRUCTADDRESS, DbType.AnsiString, 100)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_STRUCTCITY, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_STRUCTSTATE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_STRUCTZIP, DbType.AnsiString, 20)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_STRUCTPROJECT, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_STRUCTLOT, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_STRUCTPHASE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_STRUCTCOUNTRY, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_HASEXISTINGCASE, DbType.Boolean)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_CASENUMBER, DbType.AnsiString, 30)
				.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_ISCHARGEDSERVICE, DbType.Boolean)
			End With
			CreateStandardUpdateCommandText(mcmdUpdateServiceCase, "ServiceCase", PARAM_SERVICECASEID)
			.AddParameterToCommand(mcmdUpdateServiceCase, PARAM_SERVICECASEID)

			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM ServiceCase ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			' Returns every service case of a quote, in no stated order since the query has no
			' ORDER BY.
			mcmdRetrieveServiceCaseByQuoteID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveServiceCaseByQuoteID, PARAM_QUOTEITEMID)

			'Create AdditionalCharges
			mcmdInsertAdditionalCharge = .CreateCommand
			With oQuotesDb
				' UnitCharge and UserInput are strings of up to 50 characters. The charge amount
				' itself is Currency, and the auto-calc flag is Boolean.
				.AddParameterToCommand(mcmdInsertAdditionalCharge, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdInsertAdditionalCharge, PARAM_CHARGECODE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertAdditionalCharge, PARAM_DESCRIPTION, DbType.AnsiString, 250)
				.AddParameterToCommand(mcmdInsertAdditionalCharge, PARAM_UNITCHARGE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertAdditionalCharge, PARAM_USERINPUT, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdInsertAdditionalCharge, PARAM_EPCAUTOCALC, DbType.Boolean)
				.AddParameterToCommand(mcmdInsertAdditionalCharge, PARAM_ADDITIONALCHARGE, DbType.Currency)
			End With
			CreateStandardInsertCommandText(mcmdInsertAdditionalCharge, PARAM_ADDITIONALCHARGE)

			'Update AdditionalCharges
			mcmdUpdateAdditionalCharge = .CreateCommand
			With oQuotesDb
				.AddParameterToCommand(mcmdUpdateAdditionalCharge, PARAM_QUOTEITEMID)
				.AddParameterToCommand(mcmdUpdateAdditionalCharge, PARAM_CHARGECODE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateAdditionalCharge, PARAM_DESCRIPTION, DbType.AnsiString, 250)
				.AddParameterToCommand(mcmdUpdateAdditionalCharge, PARAM_UNITCHARGE, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateAdditionalCharge, PARAM_USERINPUT, DbType.AnsiString, 50)
				.AddParameterToCommand(mcmdUpdateAdditionalCharge, PARAM_ADDITIONALCHARGE, DbType.Currency)
				.AddParameterToCommand(mcmdUpdateAdditionalCharge, PARAM_EPCAUTOCALC, DbType.Boolean)
			End With
			' Charges are updated one row at a time by PARAM_ADDITIONALCHARGEID, which is added on
			' the next line after the text is generated.
			CreateStandardUpdateCommandText(mcmdUpdateAdditionalCharge, PARAM_ADDITIONALCHARGE, PARAM_ADDITIONALCHARGEID)
			.AddParameterToCommand(mcmdUpdateAdditionalCharge, PARAM_ADDITIONALCHARGEID)

			'Delete AdditionalCharges
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("DELETE FROM AdditionalCharge ")
			sbQuery.AppendFormat("      WHERE AdditionalChargeID = @{0} ", PARAM_ADDITIONALCHARGEID)
			mcmdDeleteAdditionalCharge = .CreateCommand(sbQuery.ToString)
			' Deletes a single charge by its own ID.
			.AddParameterToCommand(mcmdDeleteAdditionalCharge, PARAM_ADDITIONALCHARGEID)

			'Retrieve AdditionalCharges
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM AdditionalCharge ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			mcmdRetrieveAdditionalChargesByQuoteID = .CreateCommand(sbQuery.ToString)
			' Returns every additional charge of one quote, in no stated order.
			.AddParameterToCommand(mcmdRetrieveAdditionalChargesByQuoteID, PARAM_QUOTEITEMID)

			'Retrieve AdditionalCharges Total
			sbQuery = New System.Text.StringBuilder
			' Sums the charge amounts of one quote. With no charge rows the result is one row
			' holding NULL, not 0.
			sbQuery.AppendFormat("SELECT SUM(AdditionalCharge) AS AdditionalCharge ")
			sbQuery.AppendFormat("  FROM AdditionalCharge ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			mcmdRetrieveAdditionalChargesTotal = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveAdditionalChargesTotal, PARAM_QUOTEITEMID)

			' Create Quote Notes 
			mcmdInsertQuoteNotes = .CreateCommand
			With oQuotesDb
				' Quote note text goes through the long-text helper. Notes belong to a quote
				' through QuoteItemID and are updated by QuoteNotesID.
				.AddParameterToCommand(mcmdInsertQuoteNotes, PARAM_QUOTEITEMID)
				.AddLongTextParameterToCommand(mcmdInsertQuoteNotes, PARAM_QUOTENOTES)
			End With
			CreateStandardInsertCommandText(mcmdInsertQuoteNotes, "QuoteNotes")

			' Update QuoteNotes 
			mcmdUpdateQuoteNotes = .CreateCommand
			With oQuotesDb
				.AddParameterToCommand(mcmdUpdateQuoteNotes, PARAM_QUOTEITEMID)
				.AddLongTextParameterToCommand(mcmdUpdateQuoteNotes, PARAM_QUOTENOTES)
			End With
			' Notes are updated one row at a time by PARAM_QUOTENOTESID, which is added after the
			' text is generated.
			CreateStandardUpdateCommandText(mcmdUpdateQuoteNotes, "QuoteNotes", PARAM_QUOTENOTESID)
			.AddParameterToCommand(mcmdUpdateQuoteNotes, PARAM_QUOTENOTESID)

			' Retrieve QuoteNotes by QuoteID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM QuoteNotes ")
			sbQuery.AppendFormat("   WHERE QuoteItemID = @{0} ", PARAM_QUOTEITEMID)
			' A quote's notes come back in QuoteNotesID order.
			sbQuery.AppendFormat("ORDER BY QuoteNotesID ")
			mcmdRetrieveQuoteNotesByQuoteID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveQuoteNotesByQuoteID, PARAM_QUOTEITEMID)

			' Create Detail Notes 
			mcmdInsertDetailNotes = .CreateCommand
			With oQuotesDb
				' Line-item notes reuse the PARAM_QUOTENOTES parameter for their text and are tied
				' to a line item through PARAM_DETAILITEMID.
				.AddParameterToCommand(mcmdInsertDetailNotes, PARAM_DETAILITEMID)
				.AddLongTextParameterToCommand(mcmdInsertDetailNotes, PARAM_QUOTENOTES)
			End With
			CreateStandardInsertCommandText(mcmdInsertDetailNotes, "LineItemNotes")

			' Update DetailNotes 
			mcmdUpdateDetailNotes = .CreateCommand
			With oQuotesDb
				.AddParameterToCommand(mcmdUpdateDetailNotes, PARAM_DETAILITEMID)
				.AddLongTextParameterToCommand(mcmdUpdateDetailNotes, PARAM_QUOTENOTES)
			End With
			' Line-item notes are updated one row at a time by PARAM_DETAILNOTESID, which is added
			' after the text is generated.
			CreateStandardUpdateCommandText(mcmdUpdateDetailNotes, "LineItemNotes", PARAM_DETAILNOTESID)
			.AddParameterToCommand(mcmdUpdateDetailNotes, PARAM_DETAILNOTESID)

			' Retrieve DetailNotes by DetailID
			sbQuery = New System.Text.StringBuilder
			sbQuery.AppendFormat("  SELECT * ")
			sbQuery.AppendFormat("    FROM LineItemNotes ")
			' The column is LineItemID while the placeholder is built from PARAM_DETAILITEMID.
			' Only the placeholder and the parameter name must agree; the column name need not
			' match them.
			sbQuery.AppendFormat("   WHERE LineItemID = @{0} ", PARAM_DETAILITEMID)
			sbQuery.AppendFormat("ORDER BY LineItemNotesID ")
			mcmdRetrieveDetailNotesByDetailID = .CreateCommand(sbQuery.ToString)
			.AddParameterToCommand(mcmdRetrieveDetailNotesByDetailID, PARAM_DETAILITEMID)

		End With

		' Ends the normal path here so execution does not fall into the handler below.
		Exit Sub
ErrorHandler:
		' When ErrMustStop returns True, Resume runs the failing statement again. A statement that
		' keeps failing keeps coming back to this handler.
		If HuntERR31.ErrMustStop() Then Resume
		' Otherwise the error is reported under this method's name, and control leaves the method
		' with every field after the failing statement not reassigned.
		HuntERR31.ErrorIn("CDBDriver.CreateQuotesDbCommands")
	End Sub

End Class
