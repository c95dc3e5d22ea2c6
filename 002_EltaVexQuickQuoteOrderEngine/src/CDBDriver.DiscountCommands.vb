' Builds and caches the SQL commands that delete, insert and read rows in the Customer, LineItem
' and Quote discount tables. CreateDbCommandsForDiscounts runs once per discount table type with a
' connection. It creates one command of each kind and stores it in arrays indexed by that type, so
' later code can fetch a ready command by type and only fill in parameter values. Customer and
' quote commands are keyed by item, catalog and product line, while line item commands are keyed
' by item alone.
Option Explicit On
Option Strict On

Partial Friend Class CDBDriver
    Implements IDisposable

    ''' <summary>
    ''' Each slot is indexed by the DiscountTableTypes value passed to CreateDbCommandsForDiscounts
    ''' and holds the command built for that table.
    ''' </summary>
    Private macmdDeleteDiscounts() As IDbCommand
    Private macmdInsertDiscount() As IDbCommand

#Region "Functions"

    Private Sub CreateDbCommandsForDiscounts(ByVal conn As Interfaces.OrderEngine.IJwDbConnection, ByVal discountType As DiscountTableTypes)
        On Error GoTo ErrorHandler
        Dim thisCmd As IDbCommand
        Dim dbTableName As String

        dbTableName = String.Empty
        ' The arrays are sized only on first use, to indices 0 through 2, so commands built for
        ' other types by earlier calls survive; a type value outside that range raises an error
        ' that goes to the handler below.
        If macmdDeleteDiscounts Is Nothing Then ReDim macmdDeleteDiscounts(2)
        If macmdInsertDiscount Is Nothing Then ReDim macmdInsertDiscount(2)
        If macmdRetrieveDiscounts Is Nothing Then ReDim macmdRetrieveDiscounts(2)

        ' The name becomes the table prefix, so LineItemDiscounts gives "LineItem" and the text
        ' below formats to the LineItemDiscounts table.
        Select Case discountType
            Case DiscountTableTypes._Min : dbTableName = "Customer"
            Case DiscountTableTypes.LineItemDiscounts : dbTableName = "LineItem"
            Case DiscountTableTypes.QuoteDiscounts : dbTableName = "Quote"
        End Select

        '**** DELETE STATEMENT
        thisCmd = conn.CreateCommand
        thisCmd.CommandType = CommandType.Text
        Select Case discountType
            ' Customer and quote discounts are scoped by catalog and product line, so deletes must
            ' match all three keys; the size 2 limits the product line value.
            Case DiscountTableTypes._Min, DiscountTableTypes.QuoteDiscounts
                thisCmd.CommandText = String.Format("DELETE FROM {0}Discounts WHERE ItemID = @ItemID AND CatalogID = @CatalogID AND ProductLine = @ProductLine",
                                    dbTableName)
                conn.AddParameterToCommand(thisCmd, PARAM_ITEMID, DbType.[Int32], 0, ParameterDirection.Input, False)
                conn.AddParameterToCommand(thisCmd, PARAM_CATALOGID, DbType.Guid, 0, ParameterDirection.Input, False)
                conn.AddParameterToCommand(thisCmd, PARAM_PRODUCTLINEID, DbType.AnsiString, 2, ParameterDirection.Input, False)
            ' Line item discounts are removed by item alone, as in DELETE FROM LineItemDiscounts
            ' WHERE ItemID = @ItemID.
            Case Else
                thisCmd.CommandText = String.Format("DELETE FROM {0}Discounts WHERE ItemID = @ItemID",
                                    dbTableName)
                conn.AddParameterToCommand(thisCmd, PARAM_ITEMID, DbType.[Int32], 0, ParameterDirection.Input, False)
        End Select
        ' Running again for the same type replaces the command already cached in this slot.
        macmdDeleteDiscounts(discountType) = thisCmd
        '*** INSERT STATEMENT
        thisCmd = conn.CreateCommand
        thisCmd.CommandType = CommandType.Text
        Select Case discountType
           Case DiscountTableTypes._Min, DiscountTableTypes.QuoteDiscounts
                thisCmd.CommandText = String.Format("INSERT INTO {0}Discounts (ItemID, Pricing_Grp, Discount, CatalogID, ProductLine) VALUES (@ItemID,@Pricing_Grp,@Discount,@CatalogID,@ProductLine)",
                                    dbTableName)
                With conn
                   .AddParameterToCommand(thisCmd, PARAM_ITEMID, DbType.[Int32], 0, ParameterDirection.Input, False)
                   ' Pricing group values are sent as ANSI text of up to 10 characters, while the
                   ' discount goes as a Single.
                   .AddParameterToCommand(thisCmd, PARAM_PRICING_GRP, DbType.AnsiString, 10, ParameterDirection.Input, False)
                   .AddParameterToCommand(thisCmd, PARAM_DISCOUNT, DbType.[Single], 0, ParameterDirection.Input, False)
                   .AddParameterToCommand(thisCmd, PARAM_CATALOGID, DbType.Guid, 0, ParameterDirection.Input, False)
                   .AddParameterToCommand(thisCmd, PARAM_PRODUCTLINEID, DbType.AnsiString, 2, ParameterDirection.Input, False)
                End With
            ' Line item rows store a product line but no catalog ID.
            Case Else
                thisCmd.CommandText = String.Format("INSERT INTO {0}Discounts (ItemID, Pricing_Grp, Discount, ProductLine) VALUES (@ItemID,@Pricing_Grp,@Discount,@ProductLine)",
                                   dbTableName)
                With conn
                   .AddParameterToCommand(thisCmd, PARAM_ITEMID, DbType.[Int32], 0, ParameterDirection.Input, False)
                   .AddParameterToCommand(thisCmd, PARAM_PRICING_GRP, DbType.AnsiString, 10, ParameterDirection.Input, False)
                   .AddParameterToCommand(thisCmd, PARAM_DISCOUNT, DbType.[Single], 0, ParameterDirection.Input, False)
                   .AddParameterToCommand(thisCmd, PARAM_PRODUCTLINEID, DbType.AnsiString, 2, ParameterDirection.Input, False)
                End With
        End Select
        macmdInsertDiscount(discountType) = thisCmd
        '**** RETRIEVE STATEMENT
        thisCmd = conn.CreateCommand
        thisCmd.CommandType = CommandType.Text
        Select Case discountType
            Case DiscountTableTypes._Min, DiscountTableTypes.QuoteDiscounts
                thisCmd.CommandText = String.Format("SELECT Pricing_Grp, Discount, ProductLine FROM {0}Discounts WHERE ItemID = @ItemID AND CatalogID = @CatalogID AND ProductLine = @ProductLine",
                                  dbTableName)
                conn.AddParameterToCommand(thisCmd, PARAM_ITEMID, DbType.[Int32], 0, ParameterDirection.Input, False)
                conn.AddParameterToCommand(thisCmd, PARAM_CATALOGID, DbType.Guid, 0, ParameterDirection.Input, False)
                conn.AddParameterToCommand(thisCmd, PARAM_PRODUCTLINEID, DbType.AnsiString, 2, ParameterDirection.Input, False)
            ' Line item reads still return the ProductLine column, although they filter only on
            ' ItemID.
            Case Else
                thisCmd.CommandText = String.Format("SELECT Pricing_Grp, Discount, ProductLine FROM {0}Discounts WHERE ItemID = @ItemID ",
                                 dbTableName)
                conn.AddParameterToCommand(thisCmd, PARAM_ITEMID, DbType.[Int32], 0, ParameterDirection.Input, False)

        End Select
        macmdRetrieveDiscounts(discountType) = thisCmd
        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that failed; otherwise
        ' ErrorIn receives the method name and both arguments along with the connection.
        If HuntERR31.ErrMustStop() Then Resume
        Call HuntERR31.ErrorIn("CDBDriver.CreateDbCommandsForDiscounts(discountType,conn)", New Object() {discountType, conn}, HuntERR31.EA_DEFAULT, conn, Nothing, Nothing, Nothing)
    End Sub


#End Region


End Class
