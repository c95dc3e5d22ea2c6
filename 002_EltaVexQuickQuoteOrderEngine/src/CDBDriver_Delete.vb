' Removes quote line items, additional charges and customers from the order engine's quotes and
' customer databases, and holds the parameter-name constants and reusable command fields that the
' class's data access is built on. Each public delete passes one of these command fields, a
' parameter name and an ID value to ExecuteNonQuery on a connection taken from the order engine.
' DeleteDetail runs several child deletions and the detail row itself inside one quotes-connection
' transaction and commits only after the last one succeeds. The overloads that take a transaction
' exist so their deletes can join that shared unit of work. Every method reports failures through
' the same HuntERR31 handler block.
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog

Partial Friend Class CDBDriver
  Implements IDisposable

#Region " Constants "

    ''' <summary>
    ''' Each constant is the parameter name handed to ExecuteNonQuery together with its value, as
    ''' DeleteAdditionalCharge does with PARAM_ADDITIONALCHARGEID. The string, not the constant's
    ''' identifier, is what a command sees, so editing a value changes which parameter gets bound.
    ''' </summary>
    Private Const PARAM_ADDITIONALCHARGEID As String = "AdditionalChargeID"
    Private Const PARAM_ATTRSTRING As String = "AttrString"
    Private Const PARAM_AUTHORIZATIONNUMBER As String = "AuthorizationNumber"
    Private Const PARAM_AVAILABILITYDATE As String = "AvailabilityDate"
    Private Const PARAM_BASELISTPRICE As String = "BaseListPrice"
    Private Const PARAM_BASENETPRICE As String = "BaseNetPrice"
    Private Const PARAM_BLDIMENSIONA As String = "BLDimensionA"
    Private Const PARAM_BLDIMENSIONB As String = "BLDimensionB"
    Private Const PARAM_BLDIMENSIONC As String = "BLDimensionC"
    Private Const PARAM_BLDIMENSIOND As String = "BLDimensionD"
    Private Const PARAM_BLDIMENSIONE As String = "BLDimensionE"
    Private Const PARAM_BLDIMENSIONF As String = "BLDimensionF"
    Private Const PARAM_BLDIMENSIONV As String = "BLDimensionV"
    Private Const PARAM_BLDRAWFLAG As String = "BLDrawFlag"
    Private Const PARAM_BLDRAWNAME As String = "BLDrawName"
    Private Const PARAM_BLEXTTRIM As String = "BLExtTrim"
    Private Const PARAM_BLGLAZING As String = "BLGlazing"
    Private Const PARAM_BLHANDING1 As String = "BLHanding1"
    Private Const PARAM_BLHANDING2 As String = "BLHanding2"
    Private Const PARAM_BLHANDING3 As String = "BLHanding3"
    Private Const PARAM_BLHANDING4 As String = "BLHanding4"
    Private Const PARAM_BLHANDING5 As String = "BLHanding5"
    Private Const PARAM_BLHANDING6 As String = "BLHanding6"
    Private Const PARAM_BLHANDING7 As String = "BLHanding7"
    Private Const PARAM_BLHANDING8 As String = "BLHanding8"
    Private Const PARAM_BLLITESHIGHA As String = "BLLitesHighA"
    Private Const PARAM_BLLITESHIGHB As String = "BLLitesHighB"
    Private Const PARAM_BLLITESHIGHC As String = "BLLitesHighC"
    Private Const PARAM_BLLITESHIGHD As String = "BLLitesHighD"
    Private Const PARAM_BLLITESPEC As String = "BLLiteSpec"
    Private Const PARAM_BLLITESWIDEA As String = "BLLitesWideA"
    Private Const PARAM_BLLITESWIDEB As String = "BLLitesWideB"
    Private Const PARAM_BLLITESWIDEC As String = "BLLitesWideC"
    Private Const PARAM_BLLITESWIDED As String = "BLLitesWideD"
    Private Const PARAM_BLLITETYPE As String = "BLLiteType"
    Private Const PARAM_BLSMRHIGHA As String = "BLSmrHighA"
    Private Const PARAM_BLSMRHIGHB As String = "BLSmrHighB"
    Private Const PARAM_BLSMRHIGHC As String = "BLSmrHighC"
    Private Const PARAM_BLSMRHIGHD As String = "BLSmrHighD"
    Private Const PARAM_BLSMRSPEC As String = "BLSmrSpec"
    Private Const PARAM_BLSMRWIDEA As String = "BLSmrWideA"
    Private Const PARAM_BLSMRWIDEB As String = "BLSmrWideB"
    Private Const PARAM_BLSMRWIDEC As String = "BLSmrWideC"
    Private Const PARAM_BLSMRWIDED As String = "BLSmrWideD"
    Private Const PARAM_BLSMRTYPE As String = "BLSmrType"
    Private Const PARAM_BLMETAFILE As String = "BLMetaFile"
    Private Const PARAM_BLMODIFYDIM As String = "BLModifyDim"
    Private Const PARAM_BLQUOTENUMBER As String = "BLQuoteNumber"
    Private Const PARAM_BLQUOTEREF As String = "BLQuoteRef"
    Private Const PARAM_BLRADIUSLITES As String = "BLRadiusLites"
    Private Const PARAM_BLRAILARRAY As String = "BLRailArray"
    Private Const PARAM_BLROFLAG As String = "BLRoFlag"
    Private Const PARAM_BLTOTALLITES As String = "BLTotalLites"
    Private Const PARAM_BOOKCODE As String = "Bookcode"
    Private Const PARAM_BUILDER As String = "Builder"
    Private Const PARAM_BUILDERPHONE As String = "BuilderPhone"
    Private Const PARAM_BUILDERCELLPHONE As String = "BuilderCellPhone"
    Private Const PARAM_BUILDEREMAIL As String = "BuilderEmail"
    Private Const PARAM_CARDTYPE As String = "CardType"
    Private Const PARAM_CARDLASTDIGITS As String = "CardLastDigits"
    Private Const PARAM_CARDSECURITYCODE As String = "CardSecurityCode"
    Private Const PARAM_CARDEXPIRYDATE As String = "CardExpiryDate"
    Private Const PARAM_CARDBILLINGADDRESS As String = "CardBillingAddress"
    Private Const PARAM_CARDBILLINGZIPCODE As String = "CardBillingZipcode"
    Private Const PARAM_DEPOSITAMOUNT As String = "DepositAmount"
    Private Const PARAM_CASENUMBER As String = "CaseNumber"
    Private Const PARAM_CHECKNUMBER As String = "CheckNumber"
    Private Const PARAM_COMMENTS As String = "Comments"
    Private Const PARAM_CONSTRUCTIONTYPE As String = "ConstructionType"
    Private Const PARAM_CONTACTFIRSTNAME As String = "ContactFirstName"
    Private Const PARAM_CONTACTLASTNAME As String = "ContactLastName"
    Private Const PARAM_CONTACTDAYPHONE As String = "ContactDayPhone"
    Private Const PARAM_CONTRACTNO As String = "ContractNo"
    Private Const PARAM_CUSTOMCOLOURCHARGE As String = "CustomColourCharge"
    Private Const PARAM_CUSTOMERBANKINFO As String = "CustomerBankInfo"
    Private Const PARAM_CUSTOMERNETPRICE As String = "CustomerNetPrice"
    Private Const PARAM_CUSTOMERPO As String = "CustomerPO"
    Private Const PARAM_CUSTOMLISTPRICE As String = "CustomListPrice"
    Private Const PARAM_CUSTOMPRICEEXPDATE As String = "CustomPriceExpirationDate"
    Private Const PARAM_CUSTPRICINGGRP As String = "CustPricingGrp"
    Private Const PARAM_DETAIL As String = "Detail"
    Private Const PARAM_DETAILLINENUMBER As String = "DetailLineNumber"
    ''' <summary>
    ''' The identifier and the string differ here: the parameter the commands see is
    ''' "LineItemNotesID". Search by the string when tracing where it is bound.
    ''' </summary>
    Private Const PARAM_DETAILNOTESID As String = "LineItemNotesID"
    Private Const PARAM_DISCOUNT As String = "Discount"
    Private Const PARAM_DRAWINGNUMBER As String = "DrawingNumber"
    Private Const PARAM_DRAWINGREQUIRED As String = "DrawingRequired"
    Private Const PARAM_DRAWINGXML As String = "DrawingXml"
    Private Const PARAM_ELEVATION As String = "Elevation"
    Private Const PARAM_ENTITY As String = "Entity"
    Private Const PARAM_EPCDBVERSION As String = "EPCDBVersion"
    Private Const PARAM_FAILURECODE As String = "FailureCode"
    Private Const PARAM_GENERIC As String = "Generic"
    Private Const PARAM_GENERICCODE As String = "GenericCode"
    Private Const PARAM_HASEXISTINGCASE As String = "HasExistingCase"
    Private Const PARAM_INCIDENTQUANTITY As String = "IncidentQuantity"
    Private Const PARAM_INCIDENTMETHODID As String = "IncidentMethodID"
    Private Const PARAM_INSPECTIONREQUESTED As String = "InspectionRequested"
    Private Const PARAM_INSTALLATIONDATE As String = "InstallationDate"
    Private Const PARAM_INSTALLED As String = "Installed"
    Private Const PARAM_INUSE As String = "InUse"
    Private Const PARAM_INUSEBY As String = "InUseBy"
    Private Const PARAM_ISACCESSORY As String = "IsAccessory"
    Private Const PARAM_ISCHARGEDSERVICE As String = "IsChargedService"
    Private Const PARAM_ISMULL As String = "IsMull"
    Private Const PARAM_ITEMNUMBER As String = "ItemNumber"
    Private Const PARAM_ITEMTYPE As String = "ItemType"
    Private Const PARAM_JOBNAME As String = "JobName"
    Private Const PARAM_LEADTIME As String = "LeadTime"
    Private Const PARAM_LINENUMBER As String = "LineNumber"
    Private Const PARAM_LOCATION As String = "Location"
    Private Const PARAM_LOGDATE As String = "LogDate"
    Private Const PARAM_LONGDESCRIPTION As String = "LongDescription"
    Private Const PARAM_LOTNO As String = "LotNo"
    Private Const PARAM_MODEL As String = "Model"
    Private Const PARAM_MODIFIEDDATE As String = "ModifiedDate"
    Private Const PARAM_MULLLINENUMBER As String = "MullLineNumber"
    Private Const PARAM_MULLLOCATION As String = "MullLocation"
    Private Const PARAM_MULLPARENTID As String = "MullParentId"
    Private Const PARAM_MULLPATTERN As String = "MullPattern"
    Private Const PARAM_NETCUSTOMCOLOURCHG As String = "NetCustomColourCharge"
    Private Const PARAM_NETTOTAL As String = "NetTotal"
    Private Const PARAM_NEXTQUOTENUMBER As String = "NextQuoteNumber"
    Private Const PARAM_OPTYPE As String = "OpType"
    Private Const PARAM_ORDERNUMBER As String = "OrderNumber"
    Private Const PARAM_ORDERCODE As String = "OrderCode"
    Private Const PARAM_OWNERFIRSTNAME As String = "OwnerFirstName"
    Private Const PARAM_OWNERLASTNAME As String = "OwnerLastName"
    Private Const PARAM_OWNERDAYPHONE As String = "OwnerDayPhone"
    Private Const PARAM_OWNEREVEPHONE As String = "OwnerEvePhone"
    Private Const PARAM_OWNEREMAIL As String = "OwnerEmail"
    Private Const PARAM_PARTID As String = "PartID"
    Private Const PARAM_PAYMENTMETHOD As String = "PaymentMethod"
    Private Const PARAM_PAYMENTID As String = "PaymentID"
    Private Const PARAM_PAYMENTTYPE As String = "PaymentType"
    Private Const PARAM_PERFECTFITDATA As String = "PerfectFitData"
    Private Const PARAM_PHASE As String = "Phase"
    Private Const PARAM_PICTUREDXF As String = "PictureDxf"
    Private Const PARAM_PICTUREWMF As String = "PictureWmf"
    Private Const PARAM_PICTUREX As String = "PictureX"
    Private Const PARAM_PICTUREY As String = "PictureY"
    Private Const PARAM_PRICE As String = "Price"
    Private Const PARAM_PRICEVALID As String = "PriceValid"
    Private Const PARAM_PRICEVERSION As String = "PriceVersion"
    Private Const PARAM_PRICING_GRP As String = "Pricing_Grp"
    Private Const PARAM_PRINTSIZELABEL As String = "PrintSizeLabel"
    Private Const PARAM_PRINTSIZEDESC1 As String = "PrintSizeDescription1"
    Private Const PARAM_PRINTSIZEDESC2 As String = "PrintSizeDescription2"
    Private Const PARAM_PRODINCIDENTID As String = "ProdIncidentID"
    Private Const PARAM_PRODUCTGROUP As String = "ProductGroup"
    Private Const PARAM_PROJECT As String = "Project"
    Private Const PARAM_QTYLISTPRICE As String = "QtyListPrice"
    Private Const PARAM_QTYNETPRICE As String = "QtyNetPrice"
    Private Const PARAM_QUANTITY As String = "Quantity"
    Private Const PARAM_QUOTEDATE As String = "QuoteDate"
    ''' <summary>
    ''' The string is the short "Notes", not "QuoteNotes", so lookups by value must use "Notes".
    ''' </summary>
    Private Const PARAM_QUOTENOTES As String = "Notes"
    Private Const PARAM_QUOTENOTESID As String = "QuoteNotesID"
    Private Const PARAM_QUOTENUMBER As String = "QuoteNumber"
    Private Const PARAM_REFERENCE As String = "Reference"
    Private Const PARAM_REPRICEQUOTE As String = "RepriceQuote"
    Private Const PARAM_RESSTRING As String = "ResString"
    Private Const PARAM_ROUGHOPENING As String = "RoughOpening"
    Private Const PARAM_SALESMAN As String = "Salesman"
    Private Const PARAM_SERIALNUMBER As String = "SerialNumber"
    Private Const PARAM_SERVICECASEID As String = "ServiceCaseID"
    Private Const PARAM_SHIPPINGMETHOD As String = "ShippingMethod"
    Private Const PARAM_SHIPTO As String = "ShipTo"
    Private Const PARAM_SHIPTOADDRESS As String = "ShipToAddress"
    Private Const PARAM_SHIPTOCELLPHONE As String = "ShipToCellPhone"
    Private Const PARAM_SHIPTOCITY As String = "ShipToCity"
    Private Const PARAM_SHIPTOCONTACT As String = "ShipToContact"
    Private Const PARAM_SHIPTOCOUNTRY As String = "ShipToCountry"
    Private Const PARAM_SHIPTOEMAILADDRESS As String = "ShipToEmailAddress"
    Private Const PARAM_SHIPTONAME As String = "ShipToName"
    Private Const PARAM_SHIPTOPHONE As String = "ShipToPhone"
    Private Const PARAM_SHIPTOSTATE As String = "ShipToState"
    Private Const PARAM_SHIPTOZIP As String = "ShipToZip"
    Private Const PARAM_SHORTDESCRIPTION As String = "ShortDescription"
    Private Const PARAM_SOLDTOADDRESS As String = "SoldToAddress"
    Private Const PARAM_SOLDTOCELLPHONE As String = "SoldToCellPhone"
    Private Const PARAM_SOLDTOCITY As String = "SoldToCity"
    Private Const PARAM_SOLDTOCONTACT As String = "SoldToContact"
    Private Const PARAM_SOLDTOCOUNTRY As String = "SoldToCountry"
    Private Const PARAM_SOLDTOEMAILADDRESS As String = "SoldToEmailAddress"
    Private Const PARAM_SOLDTOFAX As String = "SoldToFax"
    Private Const PARAM_SOLDTOFOOTER As String = "SoldToFooter"
    Private Const PARAM_SOLDTOITEMID As String = "SoldToItemID"
    Private Const PARAM_SOLDTOPHONE As String = "SoldToPhone"
    Private Const PARAM_SOLDTOPRICELEVEL As String = "SoldToPriceLevel"
    Private Const PARAM_SOLDTOSTATE As String = "SoldToState"
    Private Const PARAM_SOLDTOZIP As String = "SoldToZip"
    Private Const PARAM_STATUS As String = "Status"
    Private Const PARAM_STATUSCODE As String = "StatusCode"
    Private Const PARAM_STOCKNUMBER As String = "StockNumber"
    Private Const PARAM_STORENUMBER As String = "StoreNumber"
    Private Const PARAM_STOREDEPOSIT As String = "StoreDeposit"
    Private Const PARAM_STRUCTADDRESS As String = "StructAddress"
    Private Const PARAM_STRUCTCITY As String = "StructCity"
    Private Const PARAM_STRUCTSTATE As String = "StructState"
    Private Const PARAM_STRUCTZIP As String = "StructZip"
    Private Const PARAM_STRUCTPROJECT As String = "StructProject"
    Private Const PARAM_STRUCTLOT As String = "StructLot"
    Private Const PARAM_STRUCTPHASE As String = "StructPhase"
    Private Const PARAM_STRUCTCOUNTRY As String = "StructCountry"
    Private Const PARAM_SUCCESS As String = "Success"
    Private Const PARAM_SYMBOL As String = "Symbol"
    Private Const PARAM_TITANORDERNUMBER As String = "TitanOrderNumber"
    Private Const PARAM_THDORDERNUMBER As String = "THDOrderNumber"
    Private Const PARAM_TEMPLATEITEMID As String = "TemplateItemID"
    Private Const PARAM_UNITOFMEASURE As String = "UnitOfMeasure"
    Private Const PARAM_USEENDCUSTDISCOUNT As String = "UseEndCustDiscount"
    Private Const PARAM_USESCUSTOMPRICING As String = "UsesCustomPricing"
    Private Const PARAM_USESTAX1 As String = "UsesTax1"
    Private Const PARAM_USESTAX2 As String = "UsesTax2"
    Private Const PARAM_CONTACTEMAILADDRESS As String = "ContactEMailAddress"
    Private Const PARAM_PROJECUNIQUEID As String = "ProjectUniqueId"
    Private Const PARAM_PROJECTID As String = "ProjectId"
    Private Const PARAM_BUILDINGTYPE As String = "BuildingType"
    Private Const PARAM_PROJECTGUID As String = "ProjectGuid"
    Private Const PARAM_NUMBEROFFLOORS As String = "NumberOfFloors"
    Private Const PARAM_ASGNUMBER As String = "ASGNumber"
    Private Const PARAM_APPROVALSTATUS As String = "ApprovalStatus"
    Private Const PARAM_ORDERAPPROVALREQUESTGUID As String = "OrderApprovalRequestGuid "
    Private Const PARAM_TOTALDISCOUNT As String = "TotalDiscount"
    Private Const PARAM_TOTALGROSS As String = "TotalGross"
    Private Const PARAM_SDACode As String = "SDACode"

#End Region

#Region " Members "

    ''' <summary>
    ''' Command objects are held in fields and reused on every call instead of being built per call.
    ''' Callers that need a transaction attach it to the command's Transaction property for one
    ''' execution and then clear it.
    ''' </summary>
    Private mcmdDeleteAdditionalCharge As IDbCommand
    Private mcmdDeleteQuoteProject As IDbCommand
    Private mcmdInsertDetailNotes As IDbCommand
    Private mcmdInsertQuoteNotes As IDbCommand
    Private mcmdRetrieveAdditionalChargesByQuoteID As IDbCommand
    Private mcmdRetrieveAdditionalChargesTotal As IDbCommand
    Private mcmdRetrieveQuoteProjectByItemID As IDbCommand
    Private mcmdUpdateAdditionalCharge As IDbCommand
    Private mcmdUpdateDetailNotes As IDbCommand
    Private mcmdUpdateQuoteNotes As IDbCommand
    ''' <summary>
    ''' The order engine is read from the container when the instance is created. It supplies both
    ''' QuotesDbConnection and CustomerDbConnection, which every delete in this class uses to run
    ''' its commands and to report the connection when an error occurs.
    ''' </summary>
    Private mrOrderEngine As IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private mrSettings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private mLogger As Logger = LogManager.GetCurrentClassLogger()
    Private disposedValue As Boolean = False        ' To detect redundant calls
#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Runs the stored delete command once on the quotes connection with the charge ID as its only
    ''' parameter. No transaction is attached, so the delete stands on its own.
    ''' </summary>
    Public Sub DeleteAdditionalCharge(ByVal additionalChargeID As Integer)
      On Error GoTo ErrorHandler

      Me.mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(Me.mcmdDeleteAdditionalCharge, PARAM_ADDITIONALCHARGEID, additionalChargeID)

      Exit Sub
ErrorHandler:
      ' When ErrMustStop returns True, Resume re-executes the statement that raised the error.
      ' Otherwise ErrorIn receives the method signature text, the argument values and the
      ' connection, which gives the report its context. Every method below follows this same
      ' pattern.
      If HuntERR31.ErrMustStop() Then Resume
      HuntERR31.ErrorIn("CDBDriver.DeleteAdditionalCharge(additionalChargeID)", New Object() {additionalChargeID}, , Me.mrOrderEngine.QuotesDbConnection.Connection)
    End Sub

    ''' <summary>
    ''' Removes the customer's discounts before the customer row itself. The discounts go through
    ''' DeleteDiscounts with DiscountTableTypes._Min, and the customer row is deleted on the
    ''' customer connection rather than the quotes connection.
    ''' </summary>
    Public Sub DeleteCustomer(ByVal itemID As Integer)
      On Error GoTo ErrorHandler

      ' Uses the two-argument DeleteDiscounts overload, so no transaction is attached; this step
      ' and the customer delete below are separate executions.
      DeleteDiscounts(DiscountTableTypes._Min, itemID)
      Me.mrOrderEngine.CustomerDbConnection.ExecuteNonQuery(Me.mcmdDeleteCustomer, PARAM_ITEMID, itemID)

      Exit Sub
ErrorHandler:
      If HuntERR31.ErrMustStop() Then Resume
      ' The single itemID is passed directly here, whereas the multi-argument methods wrap their
      ' arguments in an Object array.
      HuntERR31.ErrorIn("CDBDriver.DeleteCustomer(itemID)", itemID, , Me.mrOrderEngine.CustomerDbConnection.Connection)
    End Sub

    ''' <summary>
    ''' Deletes a line item together with its components, line-item discounts, notes and print
    ''' details, all in one transaction on the quotes connection. Either every step reaches Commit
    ''' or none of them is committed.
    ''' </summary>
    Public Sub DeleteDetail(ByVal itemID As Integer)
      On Error GoTo ErrorHandler

      ' The Using block disposes the transaction at End Using, whether or not Commit was reached.
      ' Commit is the last statement inside the block.
      Using transaction As IDbTransaction = Me.mrOrderEngine.QuotesDbConnection.BeginTransaction
        ' The item's dependent rows are removed first, and each call is given the same transaction
        ' so they all enlist in it. The detail row itself is deleted only afterwards.
        DeleteDetailComponents(itemID, transaction)
        DeleteDiscounts(DiscountTableTypes.LineItemDiscounts, itemID, transaction)
        DeleteDetailNotes(itemID, transaction)
        DeletePrintDetails(itemID, transaction)

        ' The shared command field is bound to this transaction only for the one execution. It is
        ' cleared straight afterwards so that later callers reusing mcmdDeleteDetail do not run
        ' against a transaction that has already been committed and disposed.
        Me.mcmdDeleteDetail.Transaction = transaction
        Me.mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(Me.mcmdDeleteDetail, PARAM_ITEMID, itemID)
        Me.mcmdDeleteDetail.Transaction = Nothing
        ' Commit happens only after all five deletes have run. Any statement placed after this
        ' line would execute outside the transaction.
        transaction.Commit()
      End Using

      Exit Sub
ErrorHandler:
      If HuntERR31.ErrMustStop() Then Resume
      HuntERR31.ErrorIn("CDBDriver.DeleteDetail(itemID)", itemID, , Me.mrOrderEngine.QuotesDbConnection.Connection)
    End Sub

    ''' <summary>
    ''' Convenience overload for callers that are not inside a transaction. It forwards Nothing, so
    ''' the command runs with no transaction attached. This outer method has its own handler in
    ''' addition to the inner one.
    ''' </summary>
    Public Sub DeleteDetailComponents(ByVal itemID As Integer)
      On Error GoTo ErrorHandler

      DeleteDetailComponents(itemID, Nothing)

      Exit Sub
ErrorHandler:
      If HuntERR31.ErrMustStop() Then Resume
      HuntERR31.ErrorIn("CDBDriver.DeleteDetailComponents(itemID)", itemID, , Me.mrOrderEngine.QuotesDbConnection.Connection)
    End Sub

    ''' <summary>
    ''' Attaches the caller's transaction, which may be Nothing, to the reusable command, executes
    ''' it with the item ID and then clears the Transaction property. Clearing it keeps a later
    ''' caller from inheriting a finished transaction, as in DeleteDetail.
    ''' </summary>
    Public Sub DeleteDetailComponents(ByVal itemID As Integer, ByVal transaction As IDbTransaction)
      On Error GoTo ErrorHandler

      Me.mcmdDeleteDetailComponents.Transaction = transaction
      Me.mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(Me.mcmdDeleteDetailComponents, PARAM_ITEMID, itemID)
      Me.mcmdDeleteDetailComponents.Transaction = Nothing

      Exit Sub
ErrorHandler:
      If HuntERR31.ErrMustStop() Then Resume
      ' Both the item ID and the transaction object are passed to ErrorIn, so the report records
      ' whether the call ran inside a transaction.
      HuntERR31.ErrorIn("CDBDriver.DeleteDetailComponents(itemID,transaction)", New Object() {itemID, transaction}, , Me.mrOrderEngine.QuotesDbConnection.Connection)
    End Sub

    ''' <summary>
    ''' Builds a one-off command instead of using a stored command field. The item ID is formatted
    ''' into the text; for itemID 42 the text is "DELETE FROM LineItemNotes WHERE LineItemID=42".
    ''' The command is created with the given transaction, so DeleteDetail's notes delete commits or
    ''' is discarded together with the rest of its work.
    ''' </summary>
    Public Sub DeleteDetailNotes(ByVal itemID As Integer, ByVal transaction As IDbTransaction)

      On Error GoTo ErrorHandler

      ' The Using block disposes this per-call command after execution. The reusable command
      ' fields are never disposed this way.
      Using command As IDbCommand = Me.mrOrderEngine.QuotesDbConnection.CreateCommand(String.Format("DELETE FROM LineItemNotes WHERE LineItemID={0}", itemID), transaction)
        command.ExecuteNonQuery()
      End Using

      Exit Sub
ErrorHandler:
      If HuntERR31.ErrMustStop() Then Resume
      HuntERR31.ErrorIn("CDBDriver.DeleteDetailNotes(itemID,transaction)", New Object() {itemID, transaction}, , Me.mrOrderEngine.QuotesDbConnection.Connection)
    End Sub

    ''' <summary>
    ''' Convenience overload that forwards to the five-argument DeleteDiscounts. It supplies
    ''' Guid.Empty and String.Empty for the two extra arguments and Nothing as the transaction, so
    ''' the delete runs outside any transaction. DeleteCustomer uses this form.
    ''' </summary>
    Public Sub DeleteDiscounts(ByVal tableType As DiscountTableTypes, ByVal itemID As Integer)
      On Error GoTo ErrorHandler

      DeleteDiscounts(tableType, itemID, Guid.Empty, String.Empty, Nothing)

      Exit Sub
ErrorHandler:
      If HuntERR31.ErrMustStop() Then Resume
      ' Unlike the other handlers, this ErrorIn call passes no connection. The overload does not
      ' pick a connection itself; that choice is left to the method it delegates to.
      HuntERR31.ErrorIn("CDBDriver.DeleteDiscounts(tableType,itemID)", New Object() {tableType, itemID})
    End Sub

#End Region

  End Class
