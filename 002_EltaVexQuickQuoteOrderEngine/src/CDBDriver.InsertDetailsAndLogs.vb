' Inserts line items with their notes, components and print lines, plus payments, discount rows
' and operation logs, into the quotes database. Each insert binds values onto a cached command
' field of CDBDriver and runs it through the connection's ExecuteNonQuery and ExecuteReader
' helpers. Most inserts then find the new row's id, either with SELECT @@IDENTITY on the same
' connection or by reading the row back through a matching retrieve command, and they return that
' id and often write it onto the passed object. InsertDetail is the only method that opens a
' transaction: it attaches the transaction to each shared command for one execution and clears it
' afterwards. Every method ends in the same HuntERR31 handler, where ErrMustStop decides whether
' the failing statement runs again and ErrorIn otherwise reports the error with the method's
' arguments as context.
Imports EltaVex.QuickQuote.CustomerDatabase
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.DataReaderFunctions
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports NLog
Imports System.Data.OleDb

Partial Friend Class CDBDriver
    Implements IDisposable

#Region "Insert operations"

#Region "Insert Detail"
    ''' <summary>
    ''' Writes one line item and its print lines and returns the new ItemID. Array-valued fields are
    ''' first flattened into pipe-separated strings, and picture fields that are Nothing become
    ''' DBNull so the insert sends a database null. If the read-back finds no row, the returned id
    ''' is 0 and any print lines are written with parent id 0.
    ''' </summary>
    Public Function InsertDetail(ByVal detail As Detail) As Integer
        On Error GoTo errHandler
        Dim returnID As Integer
        Dim i As Integer
        Dim j As Integer
        Dim dxf As Object
        Dim wmf As Object
        Dim strRadiusLites As String
        Dim strRailInfo As String
        Dim strTemp As String = String.Empty
        Dim varBaseRadius As Object(,)
        Dim varBaseRail As Object()
        Dim lineNum As Integer
        Dim printDetail As String

        '8/13/2010 Added code to Loop through any two dimensional arrays and concatenate the values

        'Convert any arrays to string for database.
        If IsArray(detail.BLRadiusLitesInfo) Then
            varBaseRadius = CType(detail.BLRadiusLitesInfo, Object(,))
            ' The radius-lites array is walked with the second dimension outer and the first
            ' inner, and a pipe follows each value. For example, (0,0)=A, (1,0)=B, (0,1)=C and
            ' (1,1)=D give A|B|C|D|, and the trailing pipe is cut off below.
            For j = 0 To UBound(varBaseRadius, 2)
                For i = 0 To UBound(varBaseRadius, 1)
                    strTemp &= CType(varBaseRadius(i, j), String) & "|"
                Next
            Next
            ' An empty array adds nothing, so strTemp stays empty, and Left would reject the
            ' length of -1 that Len - 1 gives. The empty case therefore gets an empty string
            ' directly.
            strRadiusLites = If(String.IsNullOrEmpty(strTemp), String.Empty, Left(strTemp, Len(strTemp) - 1))
        Else
            strRadiusLites = detail.BLRadiusLitesInfo
        End If
        'Convert any arrays to string for database.
        If IsArray(detail.BLRailArray) Then
            varBaseRail = CType(detail.BLRailArray, Object())
            ' strTemp is reset because it may still hold the radius-lites text built above.
            strTemp = String.Empty
            For i = 0 To UBound(varBaseRail)
                strTemp &= CType(varBaseRail(i), String) & "|"
            Next
            strRailInfo = If(String.IsNullOrEmpty(strTemp), String.Empty, Left(strTemp, Len(strTemp) - 1))
        Else
            strRailInfo = detail.BLRailArray
        End If

        'if picturedxf = nothing then make it system.dbnull.value
        If detail.PictureDXF IsNot Nothing Then
            dxf = detail.PictureDXF
        Else
            dxf = DBNull.Value
        End If
        If detail.PictureWMF IsNot Nothing Then
            wmf = detail.PictureWMF
        Else
            wmf = DBNull.Value
        End If

        ' The insert, the read-back of the new ItemID and the print-line inserts all run on this
        ' one transaction. Commit is the last step, so the rows become permanent only after every
        ' print line is written.
        Using trans As IDbTransaction = mrOrderEngine.QuotesDbConnection.BeginTransaction()
            ' The shared command is bound to this transaction for this call only and is unbound
            ' right after the insert, so later users of the same command do not carry a finished
            ' transaction.
            mcmdInsertDetail.Transaction = trans
            ' MullLocation is trimmed and ShortDescription is cut to its first 255 characters
            ' before binding. A new line item always gets an empty string for InUse.
            mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdInsertDetail,
                                    PARAM_ATTRSTRING, detail.AttributeString,
                                    PARAM_BASELISTPRICE, detail.BaseListPrice,
                                    PARAM_BASENETPRICE, detail.BaseNetPrice,
                                    PARAM_BOOKCODE, detail.BookCode,
                                    PARAM_COMMENTS, detail.Comments,
                                    PARAM_DRAWINGNUMBER, detail.DrawingNumber,
                                    PARAM_DRAWINGREQUIRED, detail.DrawingRequired,
                                    PARAM_ENTITY, detail.Entity,
                                    PARAM_EPCDBVERSION, detail.EPCDBVersion,
                                    PARAM_GENERICCODE, detail.GenericCode,
                                    PARAM_GENERIC, detail.Generic,
                                    PARAM_ITEMNUMBER, detail.ItemNumber,
                                    PARAM_ITEMTYPE, detail.ItemType,
                                    PARAM_LINENUMBER, detail.LineNumber,
                                    PARAM_LONGDESCRIPTION, detail.LongDescription,
                                    PARAM_MULLLOCATION, Trim(detail.MullLocation),
                                    PARAM_MULLPARENTID, detail.MullParentID,
                                    PARAM_MULLPATTERN, detail.MullPattern,
                                    PARAM_QTYLISTPRICE, detail.QtyListPrice,
                                    PARAM_QTYNETPRICE, detail.QtyNetPrice,
                                    PARAM_QUANTITY, detail.Quantity,
                                    PARAM_RESSTRING, detail.ResponseString,
                                    PARAM_SHORTDESCRIPTION, Left(detail.ShortDescription, 255),
                                    PARAM_SYMBOL, detail.Symbol,
                                    PARAM_ROUGHOPENING, detail.RoughOpening,
                                    PARAM_MULLLINENUMBER, detail.MullLineNumber,
                                    PARAM_PARENTLINENUMBER, detail.ParentLineNumber,
                                    PARAM_BLDIMENSIONA, detail.BLDimensionA,
                                    PARAM_BLDIMENSIONB, detail.BLDimensionB,
                                    PARAM_BLDIMENSIONC, detail.BLDimensionC,
                                    PARAM_BLDIMENSIOND, detail.BLDimensionD,
                                    PARAM_BLDIMENSIONE, detail.BLDimensionE,
                                    PARAM_BLDIMENSIONF, detail.BLDimensionF,
                                    PARAM_BLDIMENSIONV, CType(detail.BLDimensionV, String),
                                    PARAM_BLDRAWFLAG, detail.BLDrawFlag,
                                    PARAM_BLDRAWNAME, detail.BLDrawName,
                                    PARAM_BLEXTTRIM, detail.BLExtTrim,
                                    PARAM_BLGLAZING, detail.BLGlazing,
                                    PARAM_BLHANDING1, detail.BLHanding1,
                                    PARAM_BLHANDING2, detail.BLHanding2,
                                    PARAM_BLHANDING3, detail.BLHanding3,
                                    PARAM_BLHANDING4, detail.BLHanding4,
                                    PARAM_BLHANDING5, detail.BLHanding5,
                                    PARAM_BLHANDING6, detail.BLHanding6,
                                    PARAM_BLLITESHIGHA, detail.BLLitesHighA,
                                    PARAM_BLLITESHIGHB, detail.BLLitesHighB,
                                    PARAM_BLLITESHIGHC, detail.BLLitesHighC,
                                    PARAM_BLLITESHIGHD, detail.BLLitesHighD,
                                    PARAM_BLLITESPEC, detail.BLLiteSpec,
                                    PARAM_BLLITESWIDEA, detail.BLLitesWideA,
                                    PARAM_BLLITESWIDEB, detail.BLLitesWideB,
                                    PARAM_BLLITESWIDEC, detail.BLLitesWideC,
                                    PARAM_BLLITESWIDED, detail.BLLitesWideD,
                                    PARAM_BLLITETYPE, detail.BLLiteType,
                                    PARAM_BLSMRHIGHA, detail.BLSmrHighA,
                                    PARAM_BLSMRHIGHB, detail.BLSmrHighB,
                                    PARAM_BLSMRHIGHC, detail.BLSmrHighC,
                                    PARAM_BLSMRHIGHD, detail.BLSmrHighD,
                                    PARAM_BLSMRSPEC, detail.BLSmrSpec,
                                    PARAM_BLSMRWIDEA, detail.BLSmrWideA,
                                    PARAM_BLSMRWIDEB, detail.BLSmrWideB,
                                    PARAM_BLSMRWIDEC, detail.BLSmrWideC,
                                    PARAM_BLSMRWIDED, detail.BLSmrWideD,
                                    PARAM_BLSMRTYPE, detail.BLSmrType,
                                    PARAM_BLMETAFILE, detail.BLMetaFile,
                                    PARAM_BLMODIFYDIM, detail.BLModifyDim,
                                    PARAM_BLQUOTENUMBER, detail.BLQuoteNumber,
                                    PARAM_BLQUOTEREF, detail.BLQuoteRef,
                                    PARAM_BLROFLAG, detail.BLROFlag,
                                    PARAM_BLTOTALLITES, detail.BLTotalLites,
                                    PARAM_PICTUREDXF, dxf,
                                    PARAM_PICTUREWMF, wmf,
                                    PARAM_PICTUREX, detail.PictureX,
                                    PARAM_PICTUREY, detail.PictureY,
                                    PARAM_BLRADIUSLITES, strRadiusLites,
                                    PARAM_PRINTSIZELABEL, detail.PrintSizeLabel,
                                    PARAM_PRINTSIZEDESC1, detail.PrintSizeDescription1,
                                    PARAM_PRINTSIZEDESC2, detail.PrintSizeDescription2,
                                    PARAM_BLRAILARRAY, strRailInfo,
                                    PARAM_ISMULL, detail.IsMull,
                                    PARAM_ISACCESSORY, detail.IsAccessory,
                                    PARAM_CUSTOMERNETPRICE, detail.CustomerNetPrice,
                                    PARAM_INUSE, String.Empty,
                                    PARAM_QUOTEITEMID, detail.QuoteID,
                                    PARAM_STOCKNUMBER, detail.StockNumber,
                                    PARAM_CATALOGID, detail.CatalogID,
                                    PARAM_DRAWINGXML, detail.DrawingXml,
                                    PARAM_LEADTIME, detail.LeadTime,
                                    PARAM_BLHANDING7, detail.BLHanding7,
                                    PARAM_BLHANDING8, detail.BLHanding8,
                                    PARAM_STATUSCODE, detail.StatusCode,
                                    PARAM_PRICEVALID, detail.PriceValid,
                                    PARAM_SERIALNUMBER, detail.SerialNumber,
                                    PARAM_USESCUSTOMPRICING, detail.UsesCustomPricing,
                                    PARAM_CUSTOMPRICEEXPDATE, detail.CustomPriceExpirationDate,
                                    PARAM_CUSTOMLISTPRICE, detail.CustomListPrice,
                                    PARAM_PERFECTFITDATA, detail.PerfectFitData,
                                    PARAM_MODIFIEDDATE, detail.ModifiedDate,
                                    PARAM_USESTAX1, detail.UsesTax1,
                                    PARAM_USESTAX2, detail.UsesTax2
            )

            mcmdInsertDetail.Transaction = Nothing

            ' The read-back runs on the same transaction so that it can see the row inserted above
            ' before commit. The five key values must pick out that row, and the first row read
            ' supplies the ItemID.
            mcmdRetrieveDetailByQuoteID.Transaction = trans
            Using dr = mrOrderEngine.QuotesDbConnection.ExecuteReader(
            mcmdRetrieveDetailByQuoteID,
            PARAM_QUOTEITEMID, detail.QuoteID,
            PARAM_LINENUMBER, detail.LineNumber,
            PARAM_MULLLINENUMBER, detail.MullLineNumber,
            PARAM_MULLPARENTID, detail.MullParentID,
            PARAM_SERIALNUMBER, detail.SerialNumber
        )
                If dr.Read Then returnID = GetIntegerFromDataReader(dr, PARAM_ITEMID)
            End Using
            mcmdRetrieveDetailByQuoteID.Transaction = Nothing

            ' Print lines are numbered from 0 in the order PrintDetails yields them, and each one
            ' is written under the new ItemID through the transactional overload of
            ' InsertPrintDetail.
            lineNum = 0
            If detail.PrintDetails IsNot Nothing Then
                For Each printDetail In detail.PrintDetails
                    InsertPrintDetail(returnID, lineNum, printDetail, trans)
                    lineNum += 1
                Next
            End If

            trans.Commit()
        End Using

        ' The new ItemID is written back onto the detail as well as being returned.
        If TypeOf detail Is Detail Then
            detail.ItemID = returnID
        End If

        Return returnID
        Exit Function

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.InsertDetail(detail)", detail, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Adds one component row for an existing line item, keyed by detailID, holding the component's
    ''' description and price. It runs with no transaction and returns no id.
    ''' </summary>
    Public Sub InsertDetailComponent(ByVal detailID As Integer, ByVal component As Interfaces.ProductCatalogs.ILineItemComponent)
        On Error GoTo errHandler

        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdInsertDetailComponent,
            PARAM_ITEMID, detailID,
            PARAM_DESCRIPTION, component.Description,
            PARAM_PRICE, component.Price
        )

        Exit Sub

errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.InsertDetailComponent(detailID,component)", New Object() {detailID, component}, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Inserts a notes row for a line item. It returns the row's id, or -1 with a logged warning
    ''' when no id row comes back.
    ''' </summary>
    Public Function InsertDetailNotes(ByVal detailNotes As DetailNotes) As Integer
        On Error GoTo errHandler
        Dim notesID As Integer = -1
        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(mcmdInsertDetailNotes,
                             PARAM_DETAILITEMID, detailNotes.DetailItemID,
                             PARAM_QUOTENOTES, detailNotes.Notes)

            ' This query must run on the same connection straight after the insert, because
            ' @@IDENTITY gives the last identity value that connection generated.
            Using cmd = .CreateCommand("SELECT @@IDENTITY")
                Using reader = .ExecuteReader(cmd)
                    If reader IsNot Nothing AndAlso reader.Read Then
                        notesID = GetIntegerFromDataReader(reader, 0)
                    Else
                        mLogger.Warn("Could not retrieve the LineItemNotesID.  LineItemID='{0}'   DetailNotes='{1}'", detailNotes.DetailItemID, detailNotes.Notes)
                    End If
                End Using
            End Using
        End With

        Return notesID

        Exit Function
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.InsertDetailNotes(detailNotes)", detailNotes, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The transactional overload used by InsertDetail. The shared command is bound to trans for
    ''' this one execution and then unbound, so the overload below runs with no transaction
    ''' attached.
    ''' </summary>
    Public Sub InsertPrintDetail(ByVal parentLineItemID As Integer, ByVal detailLineNumber As Integer, ByVal detailText As String, ByVal trans As IDbTransaction)
        On Error GoTo errHandler
        With mrOrderEngine.QuotesDbConnection
            mcmdInsertPrintDetail.Transaction = trans
            .ExecuteNonQuery(mcmdInsertPrintDetail,
                PARAM_PARENTLINEITEMID, parentLineItemID,
                PARAM_DETAILLINENUMBER, detailLineNumber,
                PARAM_DETAIL, detailText
            )
            mcmdInsertPrintDetail.Transaction = Nothing
        End With
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.InsertPrintDetail(parentLineItemID,detailLineNumber,detailText,trans)", New Object() {parentLineItemID, detailLineNumber, detailText, trans}, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Writes a single print line with no transaction attached to the shared command.
    ''' </summary>
    Public Sub InsertPrintDetail(ByVal parentLineItemID As Integer, ByVal detailLineNumber As Integer, ByVal detailText As String)
        On Error GoTo errHandler
        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(mcmdInsertPrintDetail,
                PARAM_PARENTLINEITEMID, parentLineItemID,
                PARAM_DETAILLINENUMBER, detailLineNumber,
                PARAM_DETAIL, detailText
            )
        End With
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.InsertPrintDetail(parentLineItemID,detailLineNumber,detailText)", New Object() {parentLineItemID, detailLineNumber, detailText}, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Sub
#End Region

#End Region

#Region "Insert Payments"

    Public Function InsertPayments(payments As Payments) As Integer
        On Error GoTo errHandler
        Dim paymentID As Integer
        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(Me.mcmdInsertPayments,
                             PARAM_QUOTEITEMID, payments.QuoteId,
                             PARAM_PAYMENTTYPE, payments.PaymentType,
                             PARAM_PAYMENTMETHOD, payments.PaymentMethod,
                             PARAM_CARDTYPE, payments.CardType,
                             PARAM_CARDLASTDIGITS, payments.CardLastDigits,
                             PARAM_CARDSECURITYCODE, payments.CardSecurityCode,
                             PARAM_CARDEXPIRYDATE, payments.CardExpiryDate,
                             PARAM_CARDBILLINGADDRESS, payments.CardBillingAddress,
                             PARAM_CARDBILLINGZIPCODE, payments.CardBillingZipcode,
                             PARAM_AUTHORIZATIONNUMBER, payments.AuthorizationNumber,
                             PARAM_CHECKNUMBER, payments.CheckNumber,
                             PARAM_CUSTOMERBANKINFO, payments.CustomerBankInfo,
                             PARAM_DEPOSITAMOUNT, payments.DepositAmount)

            Using cmd = .CreateCommand("SELECT @@IDENTITY")
                Using reader = .ExecuteReader(cmd)
                    If reader IsNot Nothing AndAlso reader.Read Then
                        paymentID = GetIntegerFromDataReader(reader, 0)
                        payments.PaymentID = paymentID
                    End If
                End Using
            End Using
        End With

        Return paymentID

        Exit Function
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.InsertPayments(payments)", payments, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function

#End Region

#Region "Insert Discount"
    ''' <summary>
    ''' Inserts one discount row through the command cached for discountType in macmdInsertDiscount,
    ''' so CreateDbCommandsForDiscounts must already have run for that type. The connection chosen
    ''' below is the one handed to ErrorIn as context.
    ''' </summary>
    Public Sub InsertDiscount(ByVal discountType As DiscountTableTypes, ByVal itemID As Integer, ByVal pricingGroup As String, ByVal discount As Double, catalogID As Guid, productLineID As String)
        On Error GoTo errHandler
        Dim dbConnection As IJwDbConnection
        If discountType = DiscountTableTypes._Min Then
            dbConnection = mrOrderEngine.CustomerDbConnection
        Else
            dbConnection = mrOrderEngine.QuotesDbConnection
        End If

        ' The values bound must match the cached command's parameters: five for Customer and Quote
        ' discounts, which carry CatalogID, and four for LineItem discounts, which do not.
        If discountType = DiscountTableTypes._Min OrElse discountType = DiscountTableTypes.QuoteDiscounts Then
            mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(macmdInsertDiscount(discountType),
                             PARAM_ITEMID, itemID,
                             PARAM_PRICING_GRP, pricingGroup,
                             PARAM_DISCOUNT, discount,
                             PARAM_CATALOGID, catalogID,
                             PARAM_PRODUCTLINEID, productLineID
                            )
        Else
            mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(macmdInsertDiscount(discountType),
                             PARAM_ITEMID, itemID,
                             PARAM_PRICING_GRP, pricingGroup,
                             PARAM_DISCOUNT, discount,
                             PARAM_PRODUCTLINEID, productLineID
                            )
        End If
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.InsertDiscount(discountType,itemID,pricingGroup,discount,catalogID)", New Object() {discountType, itemID, pricingGroup, discount, catalogID}, EA_DEFAULT, dbConnection, Nothing, Nothing, Nothing)
    End Sub
#End Region

#Region "Operation Log and Log Details"
    ''' <summary>
    ''' Inserts an operation log row, then finds its LogID by reading the row back on LogDate,
    ''' QuoteNumber, OpType and the success flag. Salesman and CatalogID play no part in that
    ''' lookup, and 0 is returned when no row is read.
    ''' </summary>
    Public Function InsertLog(ByVal log As IOperationLog) As Integer
        On Error GoTo errHandler
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdInsertLog,
                         PARAM_LOGDATE, log.LogDate,
                         PARAM_SALESMAN, log.Salesman,
                         PARAM_QUOTENUMBER, log.QuoteNumber,
                         PARAM_CATALOGID, log.CatalogID,
                         PARAM_OPTYPE, log.OpType,
                         PARAM_SUCCESS, log.OpSuccessful
        )
        Dim logID As Integer
        Using reader As IDataReader = mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveLog,
                         PARAM_LOGDATE, log.LogDate,
                         PARAM_QUOTENUMBER, log.QuoteNumber,
                         PARAM_OPTYPE, log.OpType,
                         PARAM_SUCCESS, log.OpSuccessful
        )
            ' When several rows share those four values, the first row the reader returns supplies
            ' the id.
            If reader.Read Then
                logID = GetIntegerFromDataReader(reader, PARAM_LOGID)
            End If
        End Using
        ' Only the concrete OperationLog gets LogID written. Other IOperationLog implementations
        ' only see the return value.
        If TypeOf (log) Is OperationLog Then
            CType(log, OperationLog).LogID = logID
        End If
        Return logID
        Exit Function
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.InsertLog(log)", log, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Inserts a log detail and reads its DetailID back by LogID and Description. Two details with
    ''' the same text under one log therefore resolve to whichever row the reader returns first, and
    ''' 0 is returned when nothing is read.
    ''' </summary>
    Public Function InsertLogDetail(ByVal logDetail As IOperationLogDetail) As Integer
        On Error GoTo errHandler
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdInsertLogDetail,
                         PARAM_LOGID, logDetail.LogID,
                         PARAM_DESCRIPTION, logDetail.Description
        )
        Dim detailID As Integer
        Using reader As IDataReader = mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveLogDetailByDescription,
                         PARAM_LOGID, logDetail.LogID,
                         PARAM_DESCRIPTION, logDetail.Description)
            If reader.Read Then
                detailID = GetIntegerFromDataReader(reader, "DetailID")
            End If
        End Using
        ' Only the concrete OperationLogDetail gets DetailID written. Other implementations only
        ' see the return value.
        If TypeOf (logDetail) Is OperationLogDetail Then
            CType(logDetail, OperationLogDetail).DetailID = detailID
        End If
        Return detailID
        Exit Function
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.InsertLogDetail(logDetail)", logDetail, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function
#End Region

End Class
