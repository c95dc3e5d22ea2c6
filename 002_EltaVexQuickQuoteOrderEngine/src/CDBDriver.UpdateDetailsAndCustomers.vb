' Saves service cases, quote locks, additional charges, customers, details, detail notes, payments
' and product incidents by running prepared commands on the order engine's quotes or customer
' connection. Each command is given alternating parameter names and values. Where an object
' carries a Dirty flag, it is cleared only after the write succeeds, because any error jumps to
' the handler first. In every handler, ErrMustStop decides whether Resume runs the failing
' statement again; otherwise ErrorIn reports the method name, the object and the connection used.
' UpdateDetail differs from the others: it updates the detail row and replaces its print detail
' rows inside one transaction.
Imports EltaVex.QuickQuote
Imports System.Data.OleDb
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports System.Text
Imports EltaVex.QuickQuote.HuntERR31

Partial Friend Class CDBDriver
   Implements IDisposable

#Region " ServiceCase "

   ''' <summary>
   ''' Inserts the row, then reads it back by quote item id to learn its ServiceCaseID. That id is
   ''' stored on the passed object and returned. If the lookup returns no row, the return value
   ''' stays at the Integer default of 0 and the object's id is left unchanged.
   ''' </summary>
   Public Function InsertServiceCase(ByVal serviceCase As IServiceCase) As Integer
      Dim mIDbCnAdw5 As IJwDbConnection
      Dim ServiceCaseID As Integer
      On Error GoTo Err_
      mIDbCnAdw5 = mrOrderEngine.QuotesDbConnection
      With mIDbCnAdw5
         ' No service case id is sent with the insert. The id is only known after the lookup
         ' below, so the two calls must stay in this order.
         .ExecuteNonQuery(mcmdInsertServiceCase, _
               PARAM_QUOTEITEMID, serviceCase.Parent.ItemID, _
               PARAM_BUILDER, serviceCase.Builder, _
               PARAM_BUILDERPHONE, serviceCase.BuilderPhone, _
               PARAM_BUILDERCELLPHONE, serviceCase.BuilderCellPhone, _
               PARAM_BUILDEREMAIL, serviceCase.BuilderEmail, _
               PARAM_CONTACTFIRSTNAME, serviceCase.ContactFirstName, _
               PARAM_CONTACTLASTNAME, serviceCase.ContactLastName, _
               PARAM_CONTACTDAYPHONE, serviceCase.ContactDayPhone, _
               PARAM_INSPECTIONREQUESTED, serviceCase.InspectionRequested, _
               PARAM_INSTALLED, serviceCase.Installed, _
               PARAM_OWNERFIRSTNAME, serviceCase.OwnerFirstName, _
               PARAM_OWNERLASTNAME, serviceCase.OwnerLastName, _
               PARAM_OWNERDAYPHONE, serviceCase.OwnerDayPhone, _
               PARAM_OWNEREVEPHONE, serviceCase.OwnerEvePhone, _
               PARAM_OWNEREMAIL, serviceCase.OwnerEmail, _
               PARAM_SHIPTO, serviceCase.ShipTo, _
               PARAM_STRUCTADDRESS, serviceCase.StructAddress, _
               PARAM_STRUCTCITY, serviceCase.StructCity, _
               PARAM_STRUCTSTATE, serviceCase.StructState, _
               PARAM_STRUCTZIP, serviceCase.StructZip, _
               PARAM_STRUCTPROJECT, serviceCase.StructProject, _
               PARAM_STRUCTLOT, serviceCase.StructLot, _
               PARAM_STRUCTPHASE, serviceCase.StructPhase, _
               PARAM_STRUCTCOUNTRY, serviceCase.StructCountry, _
               PARAM_HASEXISTINGCASE, serviceCase.HasExistingCase, _
               PARAM_CASENUMBER, serviceCase.CaseNumber, _
               PARAM_ISCHARGEDSERVICE, serviceCase.IsChargedService, _
               PARAM_CONTACTEMAILADDRESS, serviceCase.ContactEMailAddress _
            )
         ' The lookup is keyed only by quote item id. If a quote has several service cases, the id
         ' taken is that of the first row this retrieve command returns.
         Using rs As System.Data.IDataReader = .ExecuteReader(mcmdRetrieveServiceCaseByQuoteID, _
               PARAM_QUOTEITEMID, serviceCase.Parent.ItemID _
            )
            If rs.Read Then
               ServiceCaseID = GetIntegerFromDataReader(rs, PARAM_SERVICECASEID)
               serviceCase.ServiceCaseID = ServiceCaseID
               InsertServiceCase = ServiceCaseID
            End If
         End Using
      End With
      Exit Function
Err_:
      ' Resume runs the statement that raised the error again. When ErrMustStop returns False,
      ' ErrorIn reports the failure against the quotes connection.
      If ErrMustStop() Then Resume
      ErrorIn("CDBDriver.InsertServiceCase(serviceCase)", serviceCase, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
   End Function

#End Region


#Region " Quote Table "

   ''' <summary>
   ''' The database lock is released first. InUseBy is cleared in memory only if that command
   ''' succeeds, so after a failure the object still shows the old holder.
   ''' </summary>
   Public Sub UnlockQuote(ByVal quote As IQuote)
      Dim mIDbCnAdw5 As IJwDbConnection
      On Error GoTo Err_
      mIDbCnAdw5 = mrOrderEngine.QuotesDbConnection
      With mIDbCnAdw5
         .ExecuteNonQuery(mcmdUnlockQuote, PARAM_ITEMID, quote.ItemID)
      End With
      quote.InUseBy = String.Empty
      Exit Sub
Err_:
      If ErrMustStop() Then Resume
      ErrorIn("CDBDriver.UnlockQuote(quote)", quote, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
   End Sub

#End Region


#Region " Additional Charge "

   ''' <summary>
   ''' AdditionalChargeID is passed last and identifies the row to update. Dirty stays True if the
   ''' command fails, so the charge can be saved again.
   ''' </summary>
   Public Sub UpdateAdditionalCharge(ByVal addCharge As AdditionalCharge)
      Dim mIDbCnAdw5 As IJwDbConnection

      On Error GoTo Err_

      mIDbCnAdw5 = mrOrderEngine.QuotesDbConnection
      With mIDbCnAdw5
         .ExecuteNonQuery(mcmdUpdateAdditionalCharge, _
               PARAM_QUOTEITEMID, addCharge.QuoteId, _
               PARAM_CHARGECODE, addCharge.ChargeCode, _
               PARAM_DESCRIPTION, addCharge.Description, _
               PARAM_USERINPUT, addCharge.UserInput, _
               PARAM_UNITCHARGE, addCharge.UnitCharge, _
               PARAM_ADDITIONALCHARGE, addCharge.AdditionalCharge, _
               PARAM_EPCAUTOCALC, addCharge.AutoCalc, _
               PARAM_ADDITIONALCHARGEID, addCharge.AdditionalChargeID _
            )
      End With
      addCharge.Dirty = False

      Exit Sub
Err_:
      If ErrMustStop() Then Resume
      ErrorIn("CDBDriver.UpdateAdditionalCharge(addCharge)", addCharge, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
   End Sub

#End Region


#Region " Customer Table "

   Public Sub UpdateCustomer(ByVal customer As ICustomer)
      Dim mIDbCnAdw5 As IJwDbConnection

      ' The customer row has exactly two tax slots. For example, one tax of 0.07 named "State"
      ' writes 0.07 and "State", then 0 and an empty string. A third tax would index past these
      ' arrays and go to the handler before anything is written.
      Dim TaxRate() As Double = New Double() {0, 0}
      Dim TaxDesc() As String = New String() {String.Empty, String.Empty}
      Dim colTaxRates As ITaxRateCollection
      Dim LoopC As Integer

      On Error GoTo Err_

      colTaxRates = customer.Taxes
      For LoopC = 0 To colTaxRates.Count - 1
         With colTaxRates(LoopC)
            TaxRate(LoopC) = .Rate
            TaxDesc(LoopC) = .Description
         End With
      Next LoopC

      ' Customers are written through the customer connection rather than the quotes connection,
      ' and the handler below reports that same connection.
      mIDbCnAdw5 = mrOrderEngine.CustomerDbConnection
      With mIDbCnAdw5
         .ExecuteNonQuery(mcmdUpdateCustomer, _
               PARAM_NAME, customer.Name, _
               PARAM_ADDRESS, customer.Address, _
               PARAM_CITY, customer.City, _
               PARAM_STATE, customer.State, _
               PARAM_ZIP, customer.Zip, _
               PARAM_COUNTRY, customer.Country, _
               PARAM_PHONE, customer.Phone, _
               PARAM_FAX, customer.Fax, _
               PARAM_CONTACT, customer.Contact, _
               PARAM_EMAILADDRESS, customer.EMailAddress, _
               PARAM_CELLPHONE, customer.CellPhone, _
               PARAM_ENDCUSTNO, customer.EndCustomerID, _
               PARAM_SOLDTOID, customer.SoldToID, _
               PARAM_TAXRATE1, TaxRate(0), _
               PARAM_TAXDESC1, TaxDesc(0), _
               PARAM_TAXRATE2, TaxRate(1), _
               PARAM_TAXDESC2, TaxDesc(1), _
               PARAM_ACCRUETAX2TOTAX1, customer.AccrueTax2ToTax1, _
               PARAM_ITEMID, customer.ItemID, _
               PARAM_CUSTOMERFOOTER, customer.Footer _
            )
      End With
      customer.Dirty = False

      Exit Sub
Err_:
      If ErrMustStop() Then Resume
      ErrorIn("CDBDriver.UpdateCustomer(customer)", customer, EA_DEFAULT, mrOrderEngine.CustomerDbConnection.Connection, Nothing, Nothing, Nothing)
   End Sub

#End Region


#Region " Detail Table "

   ''' <summary>
   ''' Flattens the two array-valued fields to pipe-separated text and turns missing pictures into
   ''' DBNull. Then, in one transaction, it updates the detail row, deletes its print details and
   ''' inserts the current ones. Dirty is cleared only after the commit.
   ''' </summary>
   Public Sub UpdateDetail(ByVal detail As Detail)

      Dim BLRadiusLitesInfo As String
      Dim BLRailArray As String
      Dim PictureDXF As Object
      Dim PictureWMF As Object
      Dim loopB As Integer
      Dim loopA As Integer
      Dim ToParse() As Object
      Dim loopC As Integer
      Dim BLGDArray(,) As Object
      Dim Line As Integer
      Dim prop As String

      On Error GoTo Err_

      ' BLRadiusLitesInfo may hold a two-dimensional array or a value that is already text. For an
      ' array, the first index runs fastest inside each step of the second. So (0,0)=A, (1,0)=B,
      ' (0,1)=C, (1,1)=D gives "A|B|C|D".
      If IsArray(detail.BLRadiusLitesInfo) Then

         BLGDArray = CType(detail.BLRadiusLitesInfo, Object(,))
         With New StringBuilder
            For loopB = 0 To UBound(BLGDArray, 2)
               For loopA = 0 To UBound(BLGDArray, 1)
                  ' A separator is added only once the builder holds text. Leading empty elements
                  ' therefore leave no mark, and ("", "X") becomes "X", not "|X".
                  If .Length > 0 Then
                     .Append("|"c)
                  End If
                  .Append(CStr(BLGDArray(loopA, loopB)))
               Next loopA
            Next loopB
            BLRadiusLitesInfo = .ToString
         End With

      Else
         ' A value that is not an array is assigned to the String variable as it stands.
         BLRadiusLitesInfo = detail.BLRadiusLitesInfo
      End If

      ' BLRailArray is flattened with the same separator rule, element by element in index order.
      ' For example, {"1","2","3"} becomes "1|2|3".
      If IsArray(detail.BLRailArray) Then

         ToParse = CType(detail.BLRailArray, Object())

         With New StringBuilder
            For loopC = 0 To UBound(ToParse)
               If .Length > 0 Then
                  .Append("|"c)
               End If
               .Append(CStr(ToParse(loopC)))
            Next loopC
            BLRailArray = .ToString
         End With

      Else
         BLRailArray = detail.BLRailArray
      End If

      ' A missing picture is sent as DBNull.Value, so the column receives NULL rather than an
      ' unset parameter.
      If detail.PictureDXF IsNot Nothing Then
         PictureDXF = detail.PictureDXF
      Else
         PictureDXF = DBNull.Value
      End If

      If detail.PictureWMF IsNot Nothing Then
         PictureWMF = detail.PictureWMF
      Else
         PictureWMF = DBNull.Value
      End If

      Using tmpDBTrans As System.Data.IDbTransaction = mrOrderEngine.QuotesDbConnection.BeginTransaction

         ' The shared update command is enlisted in this transaction only for this one call. It is
         ' detached again right after the call, so the command holds no reference to the
         ' transaction when it is reused later.
         mcmdUpdateDetail.Transaction = tmpDBTrans

         ' Some values are adjusted on the way in: MullLocation is trimmed, ShortDescription is
         ' cut to its first 255 characters, and the four prices go through RoundIt with 2. For
         ' example, a 300-character description keeps its first 255 characters. InUse is always
         ' written as an empty string.
         mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdUpdateDetail _
               , PARAM_ATTRSTRING, detail.AttributeString _
               , PARAM_BOOKCODE, detail.BookCode _
               , PARAM_COMMENTS, detail.Comments _
               , PARAM_DRAWINGNUMBER, detail.DrawingNumber _
               , PARAM_DRAWINGREQUIRED, detail.DrawingRequired _
               , PARAM_ENTITY, detail.Entity _
               , PARAM_EPCDBVERSION, detail.EPCDBVersion _
               , PARAM_GENERICCODE, detail.GenericCode _
               , PARAM_GENERIC, detail.Generic _
               , PARAM_ITEMNUMBER, detail.ItemNumber _
               , PARAM_ITEMTYPE, detail.ItemType _
               , PARAM_LINENUMBER, detail.LineNumber _
               , PARAM_LONGDESCRIPTION, detail.LongDescription _
               , PARAM_MULLLOCATION, Trim(detail.MullLocation) _
               , PARAM_MULLPARENTID, detail.MullParentID _
               , PARAM_MULLPATTERN, detail.MullPattern _
               , PARAM_QUANTITY, detail.Quantity _
               , PARAM_RESSTRING, detail.ResponseString _
               , PARAM_SHORTDESCRIPTION, Left(detail.ShortDescription, 255) _
               , PARAM_SYMBOL, detail.Symbol _
               , PARAM_ROUGHOPENING, detail.RoughOpening _
               , PARAM_MULLLINENUMBER, detail.MullLineNumber _
               , PARAM_PARENTLINENUMBER, detail.ParentLineNumber _
               , PARAM_BLDIMENSIONA, detail.BLDimensionA _
               , PARAM_BLDIMENSIONB, detail.BLDimensionB _
               , PARAM_BLDIMENSIONC, detail.BLDimensionC _
               , PARAM_BLDIMENSIOND, detail.BLDimensionD _
               , PARAM_BLDIMENSIONE, detail.BLDimensionE _
               , PARAM_BLDIMENSIONF, detail.BLDimensionF _
               , PARAM_BLDIMENSIONV, CStr(detail.BLDimensionV) _
               , PARAM_BLDRAWFLAG, detail.BLDrawFlag _
               , PARAM_BLDRAWNAME, detail.BLDrawName _
               , PARAM_BLEXTTRIM, detail.BLExtTrim _
               , PARAM_BLGLAZING, detail.BLGlazing _
               , PARAM_BLHANDING1, detail.BLHanding1 _
               , PARAM_BLHANDING2, detail.BLHanding2 _
               , PARAM_BLHANDING3, detail.BLHanding3 _
               , PARAM_BLHANDING4, detail.BLHanding4 _
               , PARAM_BLHANDING5, detail.BLHanding5 _
               , PARAM_BLHANDING6, detail.BLHanding6 _
               , PARAM_BLLITESHIGHA, detail.BLLitesHighA _
               , PARAM_BLLITESHIGHB, detail.BLLitesHighB _
               , PARAM_BLLITESHIGHC, detail.BLLitesHighC _
               , PARAM_BLLITESHIGHD, detail.BLLitesHighD _
               , PARAM_BLLITESPEC, detail.BLLiteSpec _
               , PARAM_BLLITESWIDEA, detail.BLLitesWideA _
               , PARAM_BLLITESWIDEB, detail.BLLitesWideB _
               , PARAM_BLLITESWIDEC, detail.BLLitesWideC _
               , PARAM_BLLITESWIDED, detail.BLLitesWideD _
               , PARAM_BLLITETYPE, detail.BLLiteType _
               , PARAM_BLSMRHIGHA, detail.BLSmrHighA _
               , PARAM_BLSMRHIGHB, detail.BLSmrHighB _
               , PARAM_BLSMRHIGHC, detail.BLSmrHighC _
               , PARAM_BLSMRHIGHD, detail.BLSmrHighD _
               , PARAM_BLSMRSPEC, detail.BLSmrSpec _
               , PARAM_BLSMRWIDEA, detail.BLSmrWideA _
               , PARAM_BLSMRWIDEB, detail.BLSmrWideB _
               , PARAM_BLSMRWIDEC, detail.BLSmrWideC _
               , PARAM_BLSMRWIDED, detail.BLSmrWideD _
               , PARAM_BLSMRTYPE, detail.BLSmrType _
               , PARAM_BLMETAFILE, detail.BLMetaFile _
               , PARAM_BLMODIFYDIM, detail.BLModifyDim _
               , PARAM_BLQUOTENUMBER, detail.BLQuoteNumber _
               , PARAM_BLQUOTEREF, detail.BLQuoteRef _
               , PARAM_BLROFLAG, detail.BLROFlag _
               , PARAM_BLTOTALLITES, detail.BLTotalLites _
               , PARAM_PICTUREDXF, PictureDXF _
               , PARAM_PICTUREWMF, PictureWMF _
               , PARAM_PICTUREX, detail.PictureX _
               , PARAM_PICTUREY, detail.PictureY _
               , PARAM_BLRADIUSLITES, BLRadiusLitesInfo _
               , PARAM_PRINTSIZELABEL, detail.PrintSizeLabel _
               , PARAM_PRINTSIZEDESC1, detail.PrintSizeDescription1 _
               , PARAM_PRINTSIZEDESC2, detail.PrintSizeDescription2 _
               , PARAM_BLRAILARRAY, BLRailArray _
               , PARAM_ISMULL, detail.IsMull _
               , PARAM_ISACCESSORY, detail.IsAccessory _
               , PARAM_CUSTOMERNETPRICE, detail.CustomerNetPrice _
               , PARAM_INUSE, String.Empty _
               , PARAM_QUOTEITEMID, detail.QuoteID _
               , PARAM_STOCKNUMBER, detail.StockNumber _
               , PARAM_CATALOGID, detail.CatalogID _
               , PARAM_DRAWINGXML, detail.DrawingXml _
               , PARAM_LEADTIME, detail.LeadTime _
               , PARAM_BLHANDING7, detail.BLHanding7 _
               , PARAM_BLHANDING8, detail.BLHanding8 _
               , PARAM_STATUSCODE, detail.StatusCode _
               , PARAM_PRICEVALID, detail.PriceValid _
               , PARAM_SERIALNUMBER, detail.SerialNumber _
               , PARAM_USESCUSTOMPRICING, detail.UsesCustomPricing _
               , PARAM_CUSTOMPRICEEXPDATE, detail.CustomPriceExpirationDate _
               , PARAM_MODIFIEDDATE, detail.ModifiedDate _
               , PARAM_CUSTOMLISTPRICE, detail.CustomListPrice _
               , PARAM_PERFECTFITDATA, detail.PerfectFitData _
               , PARAM_ITEMID, detail.ItemID _
               , PARAM_BASELISTPRICE, RoundIt(detail.BaseListPrice, 2) _
               , PARAM_BASENETPRICE, RoundIt(detail.BaseNetPrice, 2) _
               , PARAM_QTYLISTPRICE, RoundIt(detail.QtyListPrice, 2) _
               , PARAM_QTYNETPRICE, RoundIt(detail.QtyNetPrice, 2) _
               , PARAM_USESTAX1, detail.UsesTax1 _
               , PARAM_USESTAX2, detail.UsesTax2 _
               )

         mcmdUpdateDetail.Transaction = Nothing

         ' Print details are replaced as a whole set. All old rows for this ItemID are deleted in
         ' the same transaction before the current list is inserted, so entries removed from the
         ' list disappear from the table.
         DeletePrintDetails(detail.ItemID, tmpDBTrans)

         'then insert any print details
         Line = 0
         ' If PrintDetails is Nothing, the delete above still runs and nothing is inserted, which
         ' leaves the detail with no print rows.
         If detail.PrintDetails IsNot Nothing Then
            For Each prop In detail.PrintDetails
               InsertPrintDetail(detail.ItemID, Line, prop, tmpDBTrans)
               Line += 1
            Next
         End If

         ' The commit makes the row update, the delete and all inserts take effect together.
         tmpDBTrans.Commit()

      End Using

      ' Dirty is cleared only after the commit. Any error before it jumps to the handler and
      ' leaves the detail marked as changed.
      detail.Dirty = False

      Exit Sub
Err_:
      If ErrMustStop() Then Resume
      ErrorIn("CDBDriver.UpdateDetail(detail)", detail, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
   End Sub


   ''' <summary>
   ''' update detailNotes
   ''' </summary>
   Public Sub UpdateDetailNotes(ByVal detailNotes As DetailNotes)

      ' The notes are identified by both DetailNotesID and DetailItemID. This method sets no Dirty
      ' flag.
      On Error GoTo Err_

      With mrOrderEngine.QuotesDbConnection
         .ExecuteNonQuery(mcmdUpdateDetailNotes, _
               PARAM_DETAILNOTESID, detailNotes.DetailNotesID, _
               PARAM_DETAILITEMID, detailNotes.DetailItemID, _
               PARAM_QUOTENOTES, detailNotes.Notes _
            )
      End With

      Exit Sub
Err_:
      If ErrMustStop() Then Resume
      ErrorIn("CDBDriver.UpdateDetailNotes(detailNotes)", detailNotes, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)

   End Sub


#End Region


#Region " Payments "

   ''' <summary>
   ''' PaymentID identifies the payment row, and QuoteId links it to its quote. Dirty stays True if
   ''' the command fails.
   ''' </summary>
   Public Sub UpdatePayments(ByVal payments As Payments)

      On Error GoTo Err_

      mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(
         mcmdUpdatePayments,
         PARAM_PAYMENTID, payments.PaymentID,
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

      payments.Dirty = False

      Exit Sub
Err_:
      If ErrMustStop() Then Resume
      ErrorIn("CDBDriver.UpdatePayments(payments)", payments, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
   End Sub

#End Region


#Region " ProdIncident "

   ''' <summary>
   ''' Text fields go through NullIfEmpty before they are sent. The ids, line number, incident
   ''' quantity and installation date are passed unchanged.
   ''' </summary>
   Public Sub UpdateProdIncident(ByVal prodIncident As IProductIncident)
      On Error GoTo Err_

      mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(
         mcmdUpdateProdIncident,
         PARAM_PRODINCIDENTID, prodIncident.ProductIncidentID,
         PARAM_QUOTEITEMID, prodIncident.QuoteId,
         PARAM_CATALOGID, prodIncident.CatalogID,
         PARAM_PARTID, NullIfEmpty(prodIncident.PartID),
         PARAM_FAILURECODE, NullIfEmpty(prodIncident.FailureCode),
         PARAM_ORDERNUMBER, NullIfEmpty(prodIncident.OrderNumber),
         PARAM_LINENUMBER, prodIncident.LineNumber,
         PARAM_PRODUCTGROUP, NullIfEmpty(prodIncident.ProductGroup),
         PARAM_INCIDENTMETHODID, NullIfEmpty(prodIncident.IncidentMethodID),
         PARAM_LOCATION, NullIfEmpty(prodIncident.Location),
         PARAM_INCIDENTQUANTITY, prodIncident.IncidentQuantity,
         PARAM_INSTALLATIONDATE, prodIncident.InstallationDate,
         PARAM_ENTITY, NullIfEmpty(prodIncident.Entity),
         PARAM_COMMENTS, NullIfEmpty(prodIncident.Comments))

      ' Dirty is cleared only when the update completes without error.
      prodIncident.Dirty = False

      Exit Sub
Err_:
      If ErrMustStop() Then Resume
      ErrorIn("CDBDriver.UpdateProdIncident(prodIncident)", prodIncident, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
   End Sub

#End Region

End Class
