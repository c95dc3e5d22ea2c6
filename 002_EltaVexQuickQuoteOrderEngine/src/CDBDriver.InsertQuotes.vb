' Writes quote-level records to the quotes database, namely quotes, notes, settings, project data,
' product incidents, templates and salesman names. It also provides the quote lock, existence
' checks, a customer lookup and the quote-number counter. Each method either binds values by name
' onto a cached command field or builds a one-off command, and then runs it through the
' connection's ExecuteNonQuery and ExecuteReader helpers. New ids come back in one of two ways:
' SELECT @@IDENTITY on the same connection straight after the insert, or a read-back by a key such
' as the quote number. RetrieveCustomerByAddress reads from the customer connection, and every
' other method uses the quotes connection.
Imports System.Data.OleDb
Imports System.Data
Imports EltaVex.QuickQuote
Imports EltaVex.Dynamic
Imports Utils = EltaVex.QuickQuote.Utils
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports System.Linq
Imports EltaVex.QuickQuote.Entities

Partial Friend Class CDBDriver
    Implements IDisposable

    ''' <summary>
    ''' Inserts a product incident for a quote and returns the new ProductIncidentID. CatalogID is
    ''' always sent as DBNull, whatever the incident holds.
    ''' </summary>
    Function InsertProdIncident(prodIncident As EltaVex.QuickQuote.Interfaces.OrderEngine.IProductIncident) As Integer

        On Error GoTo errHandler

        Dim lRtn As Integer
        Dim cmd As IDbCommand
        Dim rdr As IDataReader

        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(mcmdInsertProdIncident, PARAM_QUOTEITEMID, prodIncident.QuoteId, PARAM_CATALOGID, DBNull.Value, PARAM_PARTID, prodIncident.PartID, PARAM_FAILURECODE,
                             prodIncident.FailureCode, PARAM_ORDERNUMBER, prodIncident.OrderNumber, PARAM_LINENUMBER, prodIncident.LineNumber, PARAM_PRODUCTGROUP,
                             prodIncident.ProductGroup, PARAM_INCIDENTMETHODID, prodIncident.IncidentMethodID, PARAM_LOCATION, prodIncident.Location, PARAM_INCIDENTQUANTITY,
                             prodIncident.IncidentQuantity, PARAM_INSTALLATIONDATE, prodIncident.InstallationDate, PARAM_ENTITY, prodIncident.Entity, PARAM_COMMENTS, prodIncident.Comments)
            ' The new row's id is the identity value last generated on this connection by the
            ' insert, and it is written back to the incident.
            cmd = .CreateCommand("SELECT @@IDENTITY")
            Using cmd
                rdr = .ExecuteReader(cmd)
                Using rdr
                    If rdr IsNot Nothing Then
                        If rdr.Read Then
                            ' If no row comes back, 0 is returned and ProductIncidentID is left as
                            ' it was.
                            lRtn = DataReaderFunctions.GetIntegerFromDataReader(rdr, 0)

                            prodIncident.ProductIncidentID = lRtn

                        End If
                    End If
                End Using
            End Using
        End With

        Return lRtn
errHandler:
        ' Resume re-runs the statement that raised the error. Otherwise the error goes to ErrorIn,
        ' and if control comes back the function ends with its default value.
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.InsertProdIncident(prodIncident)", prodIncident, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Inserts the project data for a quote and returns the new identity value, which is also
    ''' stored on ProjectUniqueId. ApprovalStatus and BuildingType are sent as their Int32 values.
    ''' </summary>
    Function InsertQuoteProject(quoteProject As IQuoteProject) As Integer

        On Error GoTo errHandler

        Dim lRtn As Integer
        Dim cmd As IDbCommand
        Dim rdr As IDataReader

        With mrOrderEngine.QuotesDbConnection
            ' When ProjectGuid or OrderApprovalRequestGuid equals Guid.Empty, an empty string is
            ' bound in its place.
            .ExecuteNonQuery(mcmdInsertQuoteProject, PARAM_QUOTENUM, quoteProject.QuoteNumber,
                                PARAM_PROJECTID, quoteProject.ProjectId,
                                PARAM_PROJECTGUID, IIf(quoteProject.ProjectGuid = Guid.Empty, "", quoteProject.ProjectGuid.ToString),
                                PARAM_NUMBEROFFLOORS, quoteProject.NumberOfFloors,
                                PARAM_APPROVALSTATUS, Convert.ToInt32(quoteProject.ApprovalStatus),
                                PARAM_ASGNUMBER, quoteProject.ASGNumber,
                                PARAM_BUILDINGTYPE, Convert.ToInt32(quoteProject.BuildingType),
                                PARAM_ORDERAPPROVALREQUESTGUID, IIf(quoteProject.OrderApprovalRequestGuid = Guid.Empty, "", quoteProject.OrderApprovalRequestGuid))

            ' The new row's id is the identity value last generated on this connection by the
            ' insert, and it is written back to the project.
            cmd = .CreateCommand("SELECT @@IDENTITY")
            Using cmd
                rdr = .ExecuteReader(cmd)
                Using rdr
                    If rdr IsNot Nothing Then
                        If rdr.Read Then
                            lRtn = DataReaderFunctions.GetIntegerFromDataReader(rdr, 0)
                            quoteProject.ProjectUniqueId = lRtn
                        End If
                    End If
                End Using
            End Using
        End With

        ' 0 is returned when no identity row is read, and ProjectUniqueId is then left as it was.
        Return lRtn
errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.InsertQuoteProject(quoteProject)", lRtn, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Inserts a quote row with its two tax slots and both customer records spread over columns,
    ''' then returns the new ItemID read back by quote number.
    ''' </summary>
    Function InsertQuote(
    quote As IQuote) As Integer

        On Error GoTo errHandler

        Dim lRtn As Integer
        Dim tax() As Double = New Double() {0.0, 0.0}
        Dim taxDesc() As String = New String() {String.Empty, String.Empty}
        Dim i As Integer
        Dim rdr As IDataReader
        Dim tr As ITaxRate

        ' There are two tax slots. A third tax would index past the arrays and go to errHandler.
        ' Unused slots keep 0.0 and an empty description.
        For i = 0 To quote.Taxes.Count - 1
            tr = quote.Taxes(i)
            tax(i) = tr.Rate
            taxDesc(i) = tr.Description
            tr = Nothing
        Next i

        ' SoldTo and ShipTo must both be set, because their fields are read below without a null
        ' check. A missing one raises an error that goes to errHandler.
        Dim soldTo As ICustomer = quote.SoldTo
        Dim shipTo As ICustomer = quote.ShipTo

        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(mcmdInsertQuote,
                PARAM_QUOTENUMBER, quote.QuoteNumber,
                PARAM_COMMENTS, quote.Comments,
                PARAM_CONSTRUCTIONTYPE, quote.ConstructionType,
                PARAM_CUSTOMERPO, quote.CustomerPO,
                PARAM_INUSEBY, quote.InUseBy,
                PARAM_JOBNAME, quote.JobName,
                PARAM_MODIFIEDDATE, quote.ModifiedDate,
                PARAM_NETTOTAL, quote.NetTotal,
                PARAM_PROJECT, quote.Project,
                PARAM_QUOTEDATE, quote.QuoteDate,
                PARAM_REFERENCE, quote.Reference,
                PARAM_SALESMAN, quote.SalesmanName,
                PARAM_STATUS, quote.Status,
                PARAM_TAXRATE1, tax(0),
                PARAM_TAXDESC1, taxDesc(0),
                PARAM_TAXRATE2, tax(1),
                PARAM_TAXDESC2, taxDesc(1),
                PARAM_ACCRUETAX2TOTAX1, quote.AccrueTax2ToTax1,
                PARAM_SHIPTONAME, shipTo.Name,
                PARAM_SHIPTOADDRESS, shipTo.Address,
                PARAM_SHIPTOCITY, shipTo.City,
                PARAM_SHIPTOSTATE, shipTo.State,
                PARAM_SHIPTOZIP, shipTo.Zip,
                PARAM_SHIPTOCOUNTRY, shipTo.Country,
                PARAM_SHIPTOCONTACT, shipTo.Contact,
                PARAM_SHIPTOPHONE, shipTo.Phone,
                PARAM_SHIPTOCELLPHONE, shipTo.CellPhone,
                PARAM_SOLDTONAME, soldTo.Name,
                PARAM_SOLDTOADDRESS, soldTo.Address,
                PARAM_SOLDTOCITY, soldTo.City,
                PARAM_SOLDTOSTATE, soldTo.State,
                PARAM_SOLDTOZIP, soldTo.Zip,
                PARAM_SOLDTOCOUNTRY, soldTo.Country,
                PARAM_SOLDTOCONTACT, soldTo.Contact,
                PARAM_SOLDTOPHONE, soldTo.Phone,
                PARAM_SOLDTOFAX, soldTo.Fax,
                PARAM_SOLDTOCELLPHONE, shipTo.CellPhone,
                PARAM_SOLDTOITEMID, soldTo.ItemID,
                PARAM_ENDCUSTNO, soldTo.EndCustomerID,
                PARAM_SOLDTOFOOTER, soldTo.Footer,
                PARAM_PHASE, quote.Phase,
                PARAM_MODEL, quote.Model,
                PARAM_ELEVATION, quote.Elevation,
                PARAM_LOTNO, quote.LotNo,
                PARAM_CONTRACTNO, quote.ContractNo,
                PARAM_ORDERCODE, quote.OrderCode,
                PARAM_SHIPPINGMETHOD, quote.ShippingMethod,
                PARAM_AVAILABILITYDATE, quote.AvailabilityDate,
                PARAM_SOLDTOEMAILADDRESS, soldTo.EMailAddress,
                PARAM_SHIPTOEMAILADDRESS, shipTo.EMailAddress,
                PARAM_SOLDTOCELLPHONE, soldTo.CellPhone,
                PARAM_SHIPTOCELLPHONE, shipTo.CellPhone,
                PARAM_STORENUMBER, quote.StoreNumber,
                PARAM_STOREDEPOSIT, quote.StoreDeposit,
                PARAM_TITANORDERNUMBER, quote.TitanOrderNumber,
                PARAM_THDORDERNUMBER, quote.THDOrderNumber,
                PARAM_USEENDCUSTDISCOUNT, quote.UseEndCustDiscount,
                PARAM_REPRICEQUOTE, quote.RepriceQuote,
                PARAM_TOTALDISCOUNT, quote.TotalDiscount,
                PARAM_TOTALGROSS, quote.TotalGross,
                PARAM_SDACode, quote.SDACode
                )


            ' The new ItemID is found by reading the quote back by its number, so QuoteNumber must
            ' pick out the row just inserted.
            rdr = .ExecuteReader(mcmdRetrieveQuoteByQuoteNumber, PARAM_QUOTENUMBER, quote.QuoteNumber)
            Using rdr
                If rdr.Read Then
                    lRtn = DataReaderFunctions.GetIntegerFromDataReader(rdr, PARAM_ITEMID)
                End If
            End Using

            ' Only the concrete Quote type gets ItemID set. Other IQuote implementations only see
            ' the returned value.
            If TypeOf quote Is Quote Then
                CType(quote, Quote).ItemID = lRtn
            End If

        End With

        ' 0 is returned when the read-back finds no row for the quote number.
        Return lRtn
errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.InsertQuote(quote)", quote, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Inserts one notes row for a quote, keyed by QuoteItemID, and returns its identity value.
    ''' </summary>
    Function InsertQuoteNotes(
                          quoteNotes As QuoteNotes) As Integer

        On Error GoTo errHandler

        ' -1 is returned, with a warning logged, when no id can be read back.
        Dim lRtn As Integer = -1
        Dim cmd As IDbCommand
        Dim rdr As IDataReader

        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(mcmdInsertQuoteNotes,
                PARAM_QUOTEITEMID, quoteNotes.QuoteItemID,
                PARAM_QUOTENOTES, quoteNotes.Notes
                )

            ' The new row's id is the identity value last generated on this connection by the insert.
            cmd = .CreateCommand("SELECT @@IDENTITY")
            Using cmd
                rdr = .ExecuteReader(cmd)
                Using rdr
                    If rdr IsNot Nothing AndAlso rdr.Read Then
                        lRtn = DataReaderFunctions.GetIntegerFromDataReader(rdr, 0)
                    Else
                        mLogger.Warn("Could not retrieve the QuoteNotesID.  QuoteItemID='{0}'   QuoteNotes='{1}'", quoteNotes.QuoteItemID, quoteNotes.Notes)
                    End If
                End Using
            End Using
        End With

        Return lRtn
errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.InsertQuoteNotes(quoteNotes)", quoteNotes, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Writes the settings row for a quote, first turning the template item key into that
    ''' template's database id when the key is loaded.
    ''' </summary>
    Sub InsertQuoteSettings(quoteSettings As IQuoteSettings)

        On Error GoTo errHandler

        ' The cast needs the concrete QuoteSettings type. Any other IQuoteSettings raises
        ' InvalidCastException, which goes to errHandler.
        Dim qsettings As EltaVex.QuickQuote.OrderEngine.QuoteSettings = CType(quoteSettings, EltaVex.QuickQuote.OrderEngine.QuoteSettings)

        Dim lTemplateItemID As Integer = -1

        ' A template id is only looked up when the key is among the loaded item templates.
        ' Otherwise it stays -1.
        If MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.ItemTemplates.Details.Contains(quoteSettings.TemplateItemKey) Then
            Dim dtl As IDetail = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.ItemTemplates.Details.Item(quoteSettings.TemplateItemKey)
            lTemplateItemID = dtl.GetItemId
        End If

        With mrOrderEngine.QuotesDbConnection

            ' A template id of 0 or below is stored as a database null, and that includes the -1
            ' left when the key was not found. The price level is stored as EncryptPriceLevel
            ' returns it, not as the plain value.
            .ExecuteNonQuery(mcmdInsertQuoteSettings,
                PARAM_QUOTEITEMID, qsettings.QuoteItemID,
                PARAM_CATALOGID, quoteSettings.CatalogID,
                PARAM_TEMPLATEITEMID, IIf(lTemplateItemID <= 0, DBNull.Value, lTemplateItemID),
                PARAM_ENTITY, quoteSettings.Entity,
                PARAM_PRICEVERSION, quoteSettings.PriceVersion,
                PARAM_SOLDTOPRICELEVEL, EncryptPriceLevel(quoteSettings.PriceLevel),
                PARAM_EPCDBVERSION, quoteSettings.EPCDBVersion,
                PARAM_CUSTOMCOLOURCHARGE, quoteSettings.CustomColourCharge,
                PARAM_NETCUSTOMCOLOURCHG, quoteSettings.NetCustomColourCharge,
                PARAM_CUSTPRICINGGRP, quoteSettings.CustPricingGrp
                )
        End With

        Exit Sub
errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.InsertQuoteSettings(quoteSettings)", quoteSettings, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Inserts a template row from quoteNumber alone. catalogID and entityID are not bound and only
    ''' appear in the error context.
    ''' </summary>
    Sub InsertQuoteTemplate(
    quoteNumber As String,
    catalogID As String,
    entityID As String)

        On Error GoTo errHandler

        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(mcmdInsertQuoteTemplate,
                PARAM_QUOTENUMBER, quoteNumber
                )
        End With

        Exit Sub
errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.InsertQuoteTemplate(quoteNumber,catalogID,entityID)", New Object() {quoteNumber, catalogID, entityID}, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Returns True when another user already holds the quote, and copies that user's name into
    ''' quote.InUseBy. Returns False when the quote is free or already held by this user, and
    ''' InUseBy is then written for username.
    ''' </summary>
    Function LockQuote(quote As IQuote, username As String) As Boolean

        On Error GoTo errHandler

        Dim RtnVal As Boolean = False
        Dim strSQL As String
        Dim strIUB As String = String.Empty

        ' ItemID is numeric, so it is placed in the SQL text directly.
        strSQL = String.Format("SELECT * FROM Quote WHERE ItemID = {0}", quote.ItemID)

        Dim cmd As IDbCommand
        Dim rdr As IDataReader
        Dim sName As String
        Dim lID As Integer

        With mrOrderEngine.QuotesDbConnection
            cmd = .CreateCommand(strSQL)
            Using cmd
                rdr = .ExecuteReader(cmd)
                Using rdr
                    If rdr.Read Then
                        ' The InUseBy ordinal is used both to read the value and to pick that
                        ' column's row in the schema table, whose rows follow column order.
                        lID = DataReaderFunctions.GetOrdinalFromDataReader(rdr, PARAM_INUSEBY)
                        sName = DataReaderFunctions.GetStringFromDataReader(rdr, lID)
                        ' The user name is cut to the InUseBy column's size before comparing, so
                        ' it matches what a previous lock stored. For example, with a 20-character
                        ' column, a 25-character name is compared and written by its first 20
                        ' characters.
                        strIUB = Left(username, DataRowFunctions.GetIntegerFromDataRow(rdr.GetSchemaTable.Rows(lID), "ColumnSize"))
                        If Not String.IsNullOrEmpty(sName) Then
                            ' The comparison ignores case, so the same user locking again gets
                            ' False and the name is written again.
                            If Not String.Equals(sName, strIUB, StringComparison.OrdinalIgnoreCase) Then
                                ' Another user holds the quote, so their name is copied into
                                ' InUseBy and the UPDATE below is skipped.
                                RtnVal = True
                                quote.InUseBy = sName
                            End If
                        Else
                            ' A free quote gets this user's size-cut name. RtnVal stays False, so
                            ' the UPDATE below stores it.
                            quote.InUseBy = strIUB
                        End If
                    End If
                End Using
            End Using

            ' When no quote row was found, RtnVal is False and strIUB is still empty, so the
            ' UPDATE runs but matches no row.
            If RtnVal = False Then
                ' Single quotes are doubled because the name is written inside an SQL string
                ' literal. For example, O'Neil becomes O''Neil.
                strSQL = String.Format("UPDATE Quote SET InUseBy = '{0}' WHERE ItemID = {1}", Replace(strIUB, "'", "''"), quote.ItemID)
                cmd = .CreateCommand(strSQL)
                Using cmd
                    .ExecuteNonQuery(cmd)
                End Using
            End If
        End With

        Return RtnVal
errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.LockQuote(quote,username)", New Object() {quote, username}, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' True when the quote-exists command returns any row. No row, or a reader of Nothing, gives
    ''' False.
    ''' </summary>
    Function QuoteExists(quoteNumber As String) As Boolean

        On Error GoTo errHandler

        Dim rdr As IDataReader

        With mrOrderEngine.QuotesDbConnection
            rdr = .ExecuteReader(mcmdQuoteExists, PARAM_QUOTENUMBER, quoteNumber)
            Using rdr
                Return (rdr IsNot Nothing AndAlso rdr.Read)
            End Using
        End With

errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.QuoteExists(isQuoteNumber)", quoteNumber, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    Function QuoteTemplateExists(
                                  catalogID As String) As Boolean

        On Error GoTo errHandler

        Dim rdr As IDataReader
        Dim lRtn As Integer

        With mrOrderEngine.QuotesDbConnection
            rdr = .ExecuteReader(mcmdQuoteTemplateExists, PARAM_CATALOGID, catalogID)
            Using rdr
                If rdr.Read Then
                    lRtn = DataReaderFunctions.GetIntegerFromDataReader(rdr, 0)
                End If
            End Using
        End With

        ' A template exists only when the first column is above zero. No row leaves 0, which gives
        ' False.
        Return lRtn > 0
errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.QuoteTemplateExists(catalogID)", catalogID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Looks up a customer on the customer connection by all eight values and returns the ItemID of
    ''' the first row read.
    ''' </summary>
    Function RetrieveCustomerByAddress(
    name As String,
    address As String,
    city As String,
    state As String,
    zip As String,
    country As String,
    endCustomerID As String,
    soldToID As Integer) As Integer

        On Error GoTo errHandler

        Dim lRtn As Integer
        Dim rdr As IDataReader

        With mrOrderEngine.CustomerDbConnection
            rdr = .ExecuteReader(mcmdRetrieveCustomerByAddress,
                PARAM_NAME, name,
                PARAM_ADDRESS, address,
                PARAM_CITY, city,
                PARAM_STATE, state,
                PARAM_ZIP, zip,
                PARAM_COUNTRY, country,
                PARAM_ENDCUSTNO, endCustomerID,
                PARAM_SOLDTOID, soldToID)
            Using rdr
                If rdr IsNot Nothing AndAlso rdr.Read Then
                    lRtn = DataReaderFunctions.GetIntegerFromDataReader(rdr, PARAM_ITEMID)
                Else
                    ' -1 means no customer matched all of the given fields.
                    lRtn = -1
                End If
            End Using
        End With

        Return lRtn
errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.RetrieveCustomerByAddress(name,address,city,state,zip,country,endCustomerID,soldToID)", New Object() {name, address, city, state, zip, country, endCustomerID, soldToID}, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Returns the affected-row count from ExecuteNonQuery, with lastQuoteNumber bound as the
    ''' QuoteNumber parameter. A result of 0 means no row was updated.
    ''' </summary>
    Function SetNextQuoteCounter(nextQuoteNumber As Integer, lastQuoteNumber As Integer) As Integer

        On Error GoTo errHandler

        Dim lRtn As Integer

        With mrOrderEngine.QuotesDbConnection
            lRtn = .ExecuteNonQuery(mcmdUpdateNextQuoteCounter, PARAM_NEXTQUOTENUMBER, nextQuoteNumber, PARAM_QUOTENUMBER, lastQuoteNumber)
        End With
        Return lRtn

errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.SetNextQuoteCounter(nextQuoteNumber,lastQuoteNumber)", New Object() {nextQuoteNumber, lastQuoteNumber}, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Adds a NextQuote row holding nextQuoteNumber and returns the affected-row count.
    ''' </summary>
    Function InsertNextQuoteNumber(
    nextQuoteNumber As Integer) As Integer

        On Error GoTo errHandler

        Dim lRtn As Integer
        Dim cmd As IDbCommand
        Dim SQL As String

        SQL = "INSERT INTO NextQuote(NextQuote) VALUES(@NextQuoteNumber)"
        cmd = mrOrderEngine.QuotesDbConnection.CreateCommand(SQL)

        Using cmd
            ' This command is built inline rather than prepared, so its parameter is declared here
            ' before the value is bound.
            mrOrderEngine.QuotesDbConnection.AddParameterToCommand(cmd, PARAM_NEXTQUOTENUMBER, DbType.Int32, 0, ParameterDirection.Input, False)

            lRtn = mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(cmd, PARAM_NEXTQUOTENUMBER, nextQuoteNumber)
        End Using

        Return lRtn

errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.InsertNextQuoteNumber(nextQuoteNumber)", nextQuoteNumber, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Function
    ''' <summary>
    ''' Adds one salesman row by name. The statement is built as text rather than taken from a
    ''' cached command.
    ''' </summary>
    Sub InsertSalesman(
    salesmanName As String)

        On Error GoTo errHandler

        Dim cmd As IDbCommand

        With mrOrderEngine.QuotesDbConnection
            ' Single quotes in the name are doubled because it sits inside an SQL string literal.
            cmd = .CreateCommand(String.Format("INSERT INTO Salesman(Salesman) VALUES('{0}')", Replace(salesmanName, "'", "''")))
            Using cmd
                .ExecuteNonQuery(cmd)
            End Using

        End With

        Exit Sub
errHandler:
        If HuntERR31.ErrMustStop Then Resume
        HuntERR31.ErrorIn("CDBDriver.InsertSalesman(salesmanName)", salesmanName, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

    End Sub

End Class
