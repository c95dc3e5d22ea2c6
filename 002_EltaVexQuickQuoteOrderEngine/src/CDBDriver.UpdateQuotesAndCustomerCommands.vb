' Saves quote-side objects (project, quote header, notes, settings and service case) by running
' prepared commands on the quotes connection, and builds the commands used against the customer
' database. Each Update method passes name/value pairs to ExecuteNonQuery on a command field of
' the class, so CreateCommands must have filled those fields before any update runs. Every method
' shares one error pattern: ErrMustStop decides whether Resume re-runs the failing statement, and
' otherwise ErrorIn is called with the method name, the object involved, EA_DEFAULT and the
' relevant connection. Only UpdateQuoteProject changes the object it saves, by clearing its Dirty
' flag after the write.
Imports EltaVex.QuickQuote.HuntERR31

Partial Friend Class CDBDriver
    Implements IDisposable


    ''' <summary>
    ''' Writes one project record through mcmdUpdateQuoteProject and then marks the project as
    ''' saved.
    ''' </summary>
    Public Sub UpdateQuoteProject(ByVal quoteProject As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteProject)
        On Error GoTo ErrorHandler

        With mrOrderEngine.QuotesDbConnection
            ' Enum properties are sent as Int32 values, and an empty GUID is sent as an empty
            ' string rather than as the all-zero GUID. IIf evaluates both of its branches, so
            ' ProjectGuid.ToString() runs even when the GUID is empty, and only the chosen value
            ' is bound.
            .ExecuteNonQuery(
                mcmdUpdateQuoteProject,
                    PARAM_PROJECUNIQUEID, quoteProject.ProjectUniqueId,
                    PARAM_QUOTENUM, quoteProject.QuoteNumber,
                    PARAM_PROJECTID, quoteProject.ProjectId,
                    PARAM_PROJECTGUID, IIf(quoteProject.ProjectGuid = Guid.Empty, "", quoteProject.ProjectGuid.ToString()),
                    PARAM_NUMBEROFFLOORS, quoteProject.NumberOfFloors,
                    PARAM_APPROVALSTATUS, Convert.ToInt32(quoteProject.ApprovalStatus),
                    PARAM_ASGNUMBER, quoteProject.ASGNumber,
                    PARAM_BUILDINGTYPE, Convert.ToInt32(quoteProject.BuildingType),
                    PARAM_ORDERAPPROVALREQUESTGUID, IIf(quoteProject.OrderApprovalRequestGuid = Guid.Empty, "", quoteProject.OrderApprovalRequestGuid)
            )
        End With

        ' This line is reached only when ExecuteNonQuery returns without error. A failed write
        ' therefore leaves the project Dirty, so it is still flagged for saving.
        quoteProject.Dirty = False
        Exit Sub

ErrorHandler:
        ' ErrMustStop controls the retry. When it is True, Resume re-executes the statement that
        ' raised the error. Otherwise ErrorIn reports the failure with the project and the quotes
        ' connection, and the Sub ends without clearing Dirty.
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.UpdateQuoteProject(quoteProject)",
                quoteProject,
                EnumErrAction.EA_DEFAULT,
                mrOrderEngine.QuotesDbConnection.Connection,
                Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Flattens a quote into one row. Its tax list is reduced to two rate/description slots, and
    ''' the SoldTo and ShipTo customers are spread into separate sets of columns.
    ''' </summary>
    Public Sub UpdateQuote(ByVal quote As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuote)
        On Error GoTo ErrorHandler

        Dim customer As EltaVex.QuickQuote.Interfaces.OrderEngine.ICustomer
        Dim shipTo As EltaVex.QuickQuote.Interfaces.OrderEngine.ICustomer

        Dim taxRate As EltaVex.QuickQuote.Interfaces.OrderEngine.ITaxRate
        ' Both slots are pre-filled so that quotes with fewer than two taxes still bind every tax
        ' parameter. For example, a single tax with Rate 5 and Description "GST" yields rates {5,
        ' 0.0} and descriptions {"GST", ""}.
        Dim dblTaxRates() As Double = {0.0, 0.0}
        Dim strTaxDescs() As String = {String.Empty, String.Empty}
        Dim lngTaxCount As Integer
        ' The arrays hold exactly two entries. A third tax would index past them, raise an error
        ' and land in the error handler before any row is written.
        For lngTaxCount = 0 To quote.Taxes.Count - 1
            taxRate = quote.Taxes.Item(lngTaxCount)
            ' Until we change the database format to allow for multiple tax rates, save only 2.
            ' When saving the quote, we will have confirmed that we are only dealing with 0, 1, or 2 taxes.
            dblTaxRates(lngTaxCount) = taxRate.Rate
            strTaxDescs(lngTaxCount) = taxRate.Description

            taxRate = Nothing
        Next

        ' Both customers are read once here and then dereferenced for every address field below.
        ' Either one being Nothing raises an error before the command runs.
        customer = quote.SoldTo
        shipTo = quote.ShipTo

        With mrOrderEngine.QuotesDbConnection
            ' Sold-to and ship-to fields come from different objects, and only the sold-to side
            ' supplies Fax, Footer, ItemID and EndCustomerID. Both tax slots are always sent, even
            ' when they hold the zero/empty defaults.
            .ExecuteNonQuery(
                mcmdUpdateQuote,
                PARAM_QUOTENUMBER, quote.QuoteNumber,
                PARAM_COMMENTS, quote.Comments,
                PARAM_CONSTRUCTIONTYPE, Convert.ToInt32(quote.ConstructionType),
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
                PARAM_TAXRATE1, dblTaxRates(0),
                PARAM_TAXRATE2, dblTaxRates(1),
                PARAM_TAXDESC1, strTaxDescs(0),
                PARAM_TAXDESC2, strTaxDescs(1),
                PARAM_ACCRUETAX2TOTAX1, quote.AccrueTax2ToTax1,
                PARAM_SHIPTONAME, shipTo.Name,
                PARAM_SHIPTOADDRESS, shipTo.Address,
                PARAM_SHIPTOCITY, shipTo.City,
                PARAM_SHIPTOSTATE, shipTo.State,
                PARAM_SHIPTOZIP, shipTo.Zip,
                PARAM_SHIPTOCOUNTRY, shipTo.Country,
                PARAM_SHIPTOCONTACT, shipTo.Contact,
                PARAM_SHIPTOPHONE, shipTo.Phone,
                PARAM_SOLDTONAME, customer.Name,
                PARAM_SOLDTOADDRESS, customer.Address,
                PARAM_SOLDTOCITY, customer.City,
                PARAM_SOLDTOSTATE, customer.State,
                PARAM_SOLDTOZIP, customer.Zip,
                PARAM_SOLDTOCOUNTRY, customer.Country,
                PARAM_SOLDTOCONTACT, customer.Contact,
                PARAM_SOLDTOPHONE, customer.Phone,
                PARAM_SOLDTOFAX, customer.Fax,
                PARAM_SOLDTOFOOTER, customer.Footer,
                PARAM_SOLDTOITEMID, customer.ItemID,
                PARAM_ENDCUSTNO, customer.EndCustomerID,
                PARAM_PHASE, quote.Phase,
                PARAM_MODEL, quote.Model,
                PARAM_ELEVATION, quote.Elevation,
                PARAM_LOTNO, quote.LotNo,
                PARAM_CONTRACTNO, quote.ContractNo,
                PARAM_ORDERCODE, quote.OrderCode,
                PARAM_SHIPPINGMETHOD, quote.ShippingMethod,
                PARAM_AVAILABILITYDATE, quote.AvailabilityDate,
                PARAM_SOLDTOEMAILADDRESS, customer.EMailAddress,
                PARAM_SHIPTOEMAILADDRESS, shipTo.EMailAddress,
                PARAM_SOLDTOCELLPHONE, customer.CellPhone,
                PARAM_SHIPTOCELLPHONE, shipTo.CellPhone,
                PARAM_STORENUMBER, quote.StoreNumber,
                PARAM_STOREDEPOSIT, quote.StoreDeposit,
                PARAM_TITANORDERNUMBER, quote.TitanOrderNumber,
                PARAM_THDORDERNUMBER, quote.THDOrderNumber,
                PARAM_USEENDCUSTDISCOUNT, quote.UseEndCustDiscount,
                PARAM_REPRICEQUOTE, quote.RepriceQuote,
                PARAM_TOTALDISCOUNT, quote.TotalDiscount,
                PARAM_TOTALGROSS, quote.TotalGross,
                PARAM_SDACode, quote.SDACode,
                PARAM_ITEMID, quote.ItemID
            )
        End With

        Exit Sub
ErrorHandler:
        ' Same retry-or-report handling as the other methods, reporting the quote object against
        ' the quotes connection.
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.UpdateQuote(quote)",
                quote,
                EnumErrAction.EA_DEFAULT,
                mrOrderEngine.QuotesDbConnection.Connection,
                Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Takes the concrete QuoteNotes type and saves its text together with the QuoteNotesID and
    ''' QuoteItemID it is keyed by.
    ''' </summary>
    Public Sub UpdateQuoteNotes(ByVal quoteNotes As QuoteNotes)
        On Error GoTo ErrorHandler

        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(
                mcmdUpdateQuoteNotes,
                PARAM_QUOTENOTESID, quoteNotes.QuoteNotesID,
                PARAM_QUOTEITEMID, quoteNotes.QuoteItemID,
                PARAM_QUOTENOTES, quoteNotes.Notes)
        End With

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.UpdateQuoteNotes(quoteNotes)",
                quoteNotes,
                EnumErrAction.EA_DEFAULT,
                mrOrderEngine.QuotesDbConnection.Connection,
                Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Saves pricing and catalog settings for a quote item, resolving the template key to a
    ''' database item id first.
    ''' </summary>
    Public Sub UpdateQuoteSettings(ByVal quoteSettings As EltaVex.QuickQuote.Interfaces.OrderEngine.IQuoteSettings)
        On Error GoTo ErrorHandler

        ' The cast to the concrete QuoteSettings is needed because QuoteItemID is read from qs,
        ' not from the interface. Any other implementation of IQuoteSettings fails this cast and
        ' goes to the error handler.
        Dim qs As QuoteSettings = CType(quoteSettings, QuoteSettings)

        ' -1 is the "no template" marker. It survives when the key is not among the detail
        ' templates in the shared container, and it becomes the database value otherwise.
        Dim lngItemId As Integer = -1
        ' Contains is checked before Item so that an unknown template key falls through to the -1
        ' marker instead of failing the lookup.
        If MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.ItemTemplates.Details.Contains(quoteSettings.TemplateItemKey) Then
            Dim detailItemTemplate As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail = MyQuickQuoteContainerProperty.QQContainer.OrderEngine.Quotes.ItemTemplates.Details.Item(quoteSettings.TemplateItemKey)
            lngItemId = detailItemTemplate.GetItemId
        End If

        With mrOrderEngine.QuotesDbConnection
            ' IIf returns Object, which lets DBNull and an Integer share one argument slot. An id
            ' of 0 or less, including the -1 marker, is stored as NULL. A found template with item
            ' id 37 is stored as 37.
            .ExecuteNonQuery(
                mcmdUpdateQuoteSettings,
                PARAM_TEMPLATEITEMID, IIf(lngItemId <= 0, DBNull.Value, lngItemId),
                PARAM_ENTITY, quoteSettings.Entity,
                PARAM_PRICEVERSION, quoteSettings.PriceVersion,
                PARAM_SOLDTOPRICELEVEL, quoteSettings.PriceLevel,
                PARAM_EPCDBVERSION, quoteSettings.EPCDBVersion,
                PARAM_CUSTOMCOLOURCHARGE, quoteSettings.CustomColourCharge,
                PARAM_NETCUSTOMCOLOURCHG, quoteSettings.NetCustomColourCharge,
                PARAM_CUSTPRICINGGRP, quoteSettings.CustPricingGrp,
                PARAM_QUOTEITEMID, qs.QuoteItemID,
                PARAM_CATALOGID, quoteSettings.CatalogID
            )
        End With

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.UpdateQuoteSettings(quoteSettings)",
                quoteSettings,
                EnumErrAction.EA_DEFAULT,
                mrOrderEngine.QuotesDbConnection.Connection,
                Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Saves the service-case details for a quote. The case's QuoteId is bound to the quote item id
    ''' parameter, which links the case to its quote item.
    ''' </summary>
    Public Sub UpdateServiceCase(ByVal serviceCase As EltaVex.QuickQuote.Interfaces.OrderEngine.IServiceCase)
        On Error GoTo ErrorHandler

        With mrOrderEngine.QuotesDbConnection
            .ExecuteNonQuery(
                mcmdUpdateServiceCase,
                PARAM_SERVICECASEID, serviceCase.ServiceCaseID,
                PARAM_QUOTEITEMID, serviceCase.QuoteId,
                PARAM_BUILDER, serviceCase.Builder,
                PARAM_BUILDERPHONE, serviceCase.BuilderPhone,
                PARAM_BUILDERCELLPHONE, serviceCase.BuilderCellPhone,
                PARAM_BUILDEREMAIL, serviceCase.BuilderEmail,
                PARAM_CONTACTFIRSTNAME, serviceCase.ContactFirstName,
                PARAM_CONTACTLASTNAME, serviceCase.ContactLastName,
                PARAM_CONTACTDAYPHONE, serviceCase.ContactDayPhone,
                PARAM_INSTALLED, serviceCase.Installed,
                PARAM_OWNERFIRSTNAME, serviceCase.OwnerFirstName,
                PARAM_OWNERLASTNAME, serviceCase.OwnerLastName,
                PARAM_OWNERDAYPHONE, serviceCase.OwnerDayPhone,
                PARAM_OWNEREVEPHONE, serviceCase.OwnerEvePhone,
                PARAM_OWNEREMAIL, serviceCase.OwnerEmail,
                PARAM_SHIPTO, serviceCase.ShipTo,
                PARAM_STRUCTADDRESS, serviceCase.StructAddress,
                PARAM_STRUCTCITY, serviceCase.StructCity,
                PARAM_STRUCTSTATE, serviceCase.StructState,
                PARAM_STRUCTZIP, serviceCase.StructZip,
                PARAM_STRUCTPROJECT, serviceCase.StructProject,
                PARAM_STRUCTLOT, serviceCase.StructLot,
                PARAM_STRUCTPHASE, serviceCase.StructPhase,
                PARAM_STRUCTCOUNTRY, serviceCase.StructCountry,
                PARAM_INSPECTIONREQUESTED, serviceCase.InspectionRequested,
                PARAM_HASEXISTINGCASE, serviceCase.HasExistingCase,
                PARAM_CASENUMBER, serviceCase.CaseNumber,
                PARAM_ISCHARGEDSERVICE, serviceCase.IsChargedService,
                PARAM_CONTACTEMAILADDRESS, serviceCase.ContactEMailAddress
            )
        End With

        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.UpdateServiceCase(serviceCase)",
                serviceCase,
                EnumErrAction.EA_DEFAULT,
                mrOrderEngine.QuotesDbConnection.Connection,
                Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Builds every prepared command, the customer-database set before the quotes-database set. Any
    ''' method that executes one of those fields depends on this having run.
    ''' </summary>
    Private Sub CreateCommands()
        On Error GoTo ErrorHandler

        CreateCustomerDbCommands()
        CreateQuotesDbCommands()

        Exit Sub
ErrorHandler:
        ' A failure raised here is reported against the quotes connection, while
        ' CreateCustomerDbCommands reports its own failures against the customer connection.
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.CreateCommands",
                Nothing,
                EnumErrAction.EA_DEFAULT,
                mrOrderEngine.QuotesDbConnection.Connection,
                Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Creates the customer-database commands: discount commands, customer insert/update, lookups,
    ''' deletes and the version query, all on the customer connection.
    ''' </summary>
    Private Sub CreateCustomerDbCommands()
        On Error GoTo ErrorHandler

        Dim strSQL As System.Text.StringBuilder

        With mrOrderEngine.CustomerDbConnection
            ' Discount commands are built first, through the shared helper called with table type
            ' _Min.
            CreateDbCommandsForDiscounts(mrOrderEngine.CustomerDbConnection, DiscountTableTypes._Min)

            ' AppendFormat substitutes the parameter name for {0}, giving text of the form "WHERE
            ' ItemID = @name". The parameter added afterwards uses the same constant, so the
            ' placeholder and the parameter collection match.
            strSQL = New System.Text.StringBuilder
            strSQL.AppendFormat("DELETE FROM CustomerDiscounts ")
            strSQL.AppendFormat(" WHERE ItemID = @{0} ", PARAM_ITEMID)
            mcmdDeleteCustomerDiscounts = .CreateCommand(strSQL.ToString)
            strSQL = Nothing
            .AddParameterToCommand(mcmdDeleteCustomerDiscounts, PARAM_ITEMID, DbType.Int32, 0, ParameterDirection.Input, False)

            ' Unfiltered query that returns every customer row.
            mcmdRetrieveCustomers = .CreateCommand(
                "SELECT * " &
                "FROM Customer")
            With mrOrderEngine.CustomerDbConnection

                ' Create mcmdInsertCustomer
                mcmdInsertCustomer = .CreateCommand
                ' The AnsiString sizes give each column's maximum length, for example 2 for State
                ' and 14 for Phone. Every column parameter is added before the insert text is
                ' generated, because the helper receives only the command and the table name.
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_NAME, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_ADDRESS, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_CITY, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_STATE, DbType.AnsiString, 2, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_ZIP, DbType.AnsiString, 10, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_COUNTRY, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_PHONE, DbType.AnsiString, 14, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_FAX, DbType.AnsiString, 14, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_CONTACT, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_EMAILADDRESS, DbType.AnsiString, 255, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_ENDCUSTNO, DbType.AnsiString, 10, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_SOLDTOID, DbType.Int32, 0, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_TAXRATE1, DbType.Single, 0, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_TAXDESC1, DbType.AnsiString, 24, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_TAXRATE2, DbType.Single, 0, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_TAXDESC2, DbType.AnsiString, 24, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_ACCRUETAX2TOTAX1, DbType.Boolean, 0, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_CELLPHONE, DbType.AnsiString, 30, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdInsertCustomer, PARAM_CUSTOMERFOOTER, DbType.AnsiString, 0, ParameterDirection.Input, False)
                ' Builds the INSERT text for table Customer on a command that already carries all
                ' nineteen column parameters.
                DbCommandFunctions.CreateStandardInsertCommandText(mcmdInsertCustomer, "Customer")

                ' Create mcmdUpdateCustomer
                mcmdUpdateCustomer = .CreateCommand
                ' Uses the same nineteen column parameters, with the same types and sizes, as the
                ' insert command, so both commands cover the same columns.
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_NAME, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_ADDRESS, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_CITY, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_STATE, DbType.AnsiString, 2, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_ZIP, DbType.AnsiString, 10, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_COUNTRY, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_PHONE, DbType.AnsiString, 14, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_FAX, DbType.AnsiString, 14, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_CONTACT, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_EMAILADDRESS, DbType.AnsiString, 255, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_ENDCUSTNO, DbType.AnsiString, 10, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_SOLDTOID, DbType.Int32, 0, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_TAXRATE1, DbType.Single, 0, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_TAXDESC1, DbType.AnsiString, 24, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_TAXRATE2, DbType.Single, 0, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_TAXDESC2, DbType.AnsiString, 24, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_ACCRUETAX2TOTAX1, DbType.Boolean, 0, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_CELLPHONE, DbType.AnsiString, 30, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_CUSTOMERFOOTER, DbType.AnsiString, 0, ParameterDirection.Input, False)
                ' The update text is generated with PARAM_ITEMID named as the key before that
                ' parameter exists on the command. As a result, ItemID is not among the parameters
                ' present when the SET columns are derived.
                DbCommandFunctions.CreateStandardUpdateCommandText(mcmdUpdateCustomer, "Customer", PARAM_ITEMID)
                ' The key parameter is added after the text is built. Every execution must supply
                ' the ItemID of the row being updated.
                .AddParameterToCommand(mcmdUpdateCustomer, PARAM_ITEMID, DbType.Int32, 0, ParameterDirection.Input, False)

            End With
            ' Exact-match lookup on eight fields. A customer is found only when name, address,
            ' city, state, zip, country, end-customer number and sold-to id all equal the supplied
            ' values. Under SQL equality rules, a column holding NULL never matches.
            strSQL = New System.Text.StringBuilder
            strSQL.AppendFormat("SELECT * ")
            strSQL.AppendFormat("  FROM Customer ")
            strSQL.AppendFormat(" WHERE Name = @{0} ", PARAM_NAME)
            strSQL.AppendFormat("   AND Address = @{0} ", PARAM_ADDRESS)
            strSQL.AppendFormat("   AND City = @{0} ", PARAM_CITY)
            strSQL.AppendFormat("   AND State = @{0} ", PARAM_STATE)
            strSQL.AppendFormat("   AND Zip = @{0} ", PARAM_ZIP)
            strSQL.AppendFormat("   AND Country = @{0} ", PARAM_COUNTRY)
            strSQL.AppendFormat("   AND EndCustNo = @{0} ", PARAM_ENDCUSTNO)
            strSQL.AppendFormat("   AND SoldToID = @{0} ", PARAM_SOLDTOID)
            mcmdRetrieveCustomerByAddress = .CreateCommand(strSQL.ToString)
            strSQL = Nothing
            With mrOrderEngine.CustomerDbConnection
                ' The parameters repeat the sizes used by the insert and update commands, so
                ' values that were stored can be matched back unchanged.
                .AddParameterToCommand(mcmdRetrieveCustomerByAddress, PARAM_NAME, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdRetrieveCustomerByAddress, PARAM_ADDRESS, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdRetrieveCustomerByAddress, PARAM_CITY, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdRetrieveCustomerByAddress, PARAM_STATE, DbType.AnsiString, 2, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdRetrieveCustomerByAddress, PARAM_ZIP, DbType.AnsiString, 10, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdRetrieveCustomerByAddress, PARAM_COUNTRY, DbType.AnsiString, 40, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdRetrieveCustomerByAddress, PARAM_ENDCUSTNO, DbType.AnsiString, 10, ParameterDirection.Input, False)
                .AddParameterToCommand(mcmdRetrieveCustomerByAddress, PARAM_SOLDTOID, DbType.Int32, 0, ParameterDirection.Input, False)
            End With

            ' Parameterless query that returns the customer database's version text, its read-only
            ' flag and its last-updated value.
            mcmdRetrieveCustomerDbVersionInfo = .CreateCommand("SELECT DBVersionInfo, ReadOnly, LastUpdated FROM DBVersion")

            ' Removes a single customer row by ItemID. The discount rows for that customer are
            ' handled by mcmdDeleteCustomerDiscounts, created above.
            strSQL = New System.Text.StringBuilder
            strSQL.AppendFormat("DELETE FROM Customer ")
            strSQL.AppendFormat("       WHERE ItemID = @{0} ", PARAM_ITEMID)
            mcmdDeleteCustomer = .CreateCommand(strSQL.ToString)
            strSQL = Nothing
            .AddParameterToCommand(mcmdDeleteCustomer, PARAM_ITEMID, DbType.Int32, 0, ParameterDirection.Input, False)

            ' Exact-name lookup that can return several customers sharing the same Name.
            strSQL = New System.Text.StringBuilder
            strSQL.AppendFormat("SELECT * ")
            strSQL.AppendFormat("  FROM Customer ")
            strSQL.AppendFormat(" WHERE Name = @{0} ", PARAM_NAME)
            mcmdFindCustomerByName = .CreateCommand(strSQL.ToString)
            strSQL = Nothing
            .AddParameterToCommand(mcmdFindCustomerByName, PARAM_NAME, DbType.AnsiString, 40, ParameterDirection.Input, False)

            strSQL = New System.Text.StringBuilder
            ' One row per customer under the sold-to id; its ItemID gives the collection key.
            strSQL.AppendFormat("SELECT DISTINCT Name, ItemID ")
            strSQL.AppendFormat("           FROM Customer ")
            strSQL.AppendFormat("          WHERE SoldToID = @{0} ", PARAM_SOLDTOID)
            ' Returns the distinct Name/ItemID pairs recorded under one sold-to id. An id with no
            ' customers yields an empty result.
            mcmdFindCustomerBySoldToID = .CreateCommand(strSQL.ToString)
            strSQL = Nothing
            .AddParameterToCommand(mcmdFindCustomerBySoldToID, PARAM_SOLDTOID, DbType.Int32, 0, ParameterDirection.Input, False)

        End With

        Exit Sub
ErrorHandler:
        ' Failures while building the customer commands are reported against the customer
        ' connection rather than the quotes connection.
        If ErrMustStop() Then Resume
        ErrorIn("CDBDriver.CreateCustomerDbCommands",
                Nothing,
                EnumErrAction.EA_DEFAULT,
                mrOrderEngine.CustomerDbConnection.Connection,
                Nothing, Nothing, Nothing)
    End Sub

End Class
