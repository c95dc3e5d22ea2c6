Imports NLog
Imports NLog.LogManager
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Partial Public MustInherit Class PricingEngineBase
  Implements IPricingEngine

  Protected m_logger As Logger = GetCurrentClassLogger()

  ''' <summary>
  ''' Recurses through MullSubLines. Each subline is checked with IsMull again, and dataManager is
  ''' only passed down.
  ''' </summary>
  <Obsolete("The mull validation is now called from LineItem.ILineItem_PriceIt().  There should be no reason to call it within the pricing engine anymore.  Left in place for backwards compatibility.  -PatK, 2014-10-16, BugzID:261478", False)>
  Protected Overridable Sub RunMullValidationAttributerProgram(ByVal lineitem As ILineItem, ByVal dataManager As DataManagerBase)
    On Error GoTo ErrorHandler

    Dim dotPEngine As IDotP

    If lineitem.IsMull Then
      dotPEngine = lineitem.ProductCatalog.DotPEngine

      For Each mullAttribute As IAttribute In lineitem.MIDEVIOAttributes
        If mullAttribute.AttributeTypeValue = AttributeTypeValues.MullValidationAttribute AndAlso Not mullAttribute.IsSkipped Then
          If Not String.IsNullOrEmpty(mullAttribute.FormulaName) Then
            dotPEngine.RunValMullFormula(lineitem, mullAttribute.FormulaName)
          End If
        End If
      Next

      For Each subLine As ILineItem In lineitem.MullSubLines
        RunMullValidationAttributerProgram(subLine, dataManager)
      Next
    End If

    Exit Sub

ErrorHandler:
    ' Resume re-executes the statement that raised the error. Otherwise ErrorIn gets the method
    ' name and arguments. The same handler shape is used in every method here.
    If ErrMustStop() Then
      Resume
    End If
    Call ErrorIn("PricingEngineBase.RunMullValidationAttributerProgram(lineitem,dataManager)",
                 New Object() {lineitem, dataManager}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Gets the current book code id
  ''' </summary>
  Protected Overridable Function GetCurrentBookCodeID() As String Implements IPricingEngine.GetCurrentBookCodeID
    On Error GoTo ErrorHandler

    ' mstrBookCodeID is only read after LookupBookCode succeeds; on failure the caller gets an
    ' empty string.
    If LookupBookCode() Then
      Return mstrBookCodeID
    Else
      Return String.Empty
    End If

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    Call ErrorIn("PricingEngineBase.GetCurrentBookCodeID", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' CheckDimProduct
  ''' </summary>
  Protected Overridable Function IsDimensional() As Boolean Implements IPricingEngine.IsDimensional
    On Error GoTo ErrorHandler

    ' Inverse of the book-code lookup: a product without a book code counts as dimensional.
    Return Not LookupBookCode()

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    Call ErrorIn("PricingEngineBase.IsDimensional", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Dummy function for PriceIt when none is available
  ''' </summary>
  Protected Overridable Function PriceItem(ByVal ComponentCollection As ILineItemComponentCollection) _
     As Boolean Implements IPricingEngine.PriceItem
    On Error GoTo ErrorHandler

    ' The base cannot price anything and reports the item as unpriced; a pricing engine overrides
    ' this.
    Return False

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    Call ErrorIn("PricingEngineBase.PriceItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Protected Overridable Function CurrentStockNumber() As String Implements IPricingEngine.GetCurrentStockNumber
    Return String.Empty
  End Function

  Protected Overridable Sub SetPricingReportFooters(ByVal lineitem As ILineItem, ByVal price As Double)
    ' "#.0000" prints no leading zero: 0.5 becomes ".5000", padded to "     .5000".
    Const PriceFormat = "#.0000"

    Dim rounded = RoundIt(price, 4)
    Dim strPrice = rounded.ToString(PriceFormat).PadLeft(10)

    ' Appends to the text set up by SetPricingReportHeaders, so headers and data rows must already
    ' be in place.
    lineitem.PriceReport &= vbCrLf & Space(69) & "Total:" & strPrice
    lineitem.PricingData &= Space(30) & "Total:" & strPrice
  End Sub

  Protected Overridable Sub SetPricingReportHeaders(ByVal lineitem As ILineItem)
    ' Assigns rather than appends, which discards any earlier report text. It must run before the
    ' data rows and the footer.
    lineitem.PriceReport = "Driver     Description           Typ  Add Desc     Form     ValueA   ValueB        Price" & vbCrLf & _
                           New String("-"c, 86) & vbCrLf

    lineitem.PricingData = "DESCR               ,TYPE,FORMULA ,PRICE     " & vbCrLf & _
                           "Item:" & lineitem.GenericDescription.PadRight(40) & vbCrLf
  End Sub

  ''' <summary>
  ''' Record StringArray Data In PriceTrace Table For Later Reports
  ''' </summary>
  ''' <param name="lineitem">The lineitem to report price data for.</param>
  ''' <param name="addOn">The 'add on' value</param>
  ''' <remarks>This was moved from PriceAddOn in the pricing procedure class.</remarks>
  <Obsolete("This function was moved to PriceFormulaBase so it can be called from within the translated pricing dotps.", False)>
  Protected Overridable Sub SetPricingReportData(ByVal lineitem As ILineItem, ByVal priceCode As String,
                                                 ByVal description As String, ByVal priceType As String,
                                                 ByVal addDesc As String, ByVal formulaCode As String,
                                                 ByVal valueCodeA As String, ByVal valueCodeB As String,
                                                 ByVal addOn As Double)
    On Error GoTo ErrorHandler

    'Make sure we don't have that PriceReport indicator in the description. 
    'We use it as a parsing delimiter when we reformat this in the pricing dialog.
    If Not String.IsNullOrEmpty(description) Then description = Replace(description, ",", Chr(1))

    ' Every string argument must be non-Nothing. PadRight on Nothing raises an error that ends in
    ' ErrorHandler.
    lineitem.PriceReport &= priceCode.PadRight(8) & "  " & description.PadRight(20) & "  " & priceType.PadRight(3) & _
                            "  " & addDesc.PadRight(12) & " " & formulaCode.PadRight(8) & " " & _
                            valueCodeA.PadRight(8) & " " & valueCodeB.PadRight(8) & " " & Format(addOn, "#.0000").PadLeft(10) &
                            vbCrLf

    ' Unlike PriceReport, "#0.0000" keeps the leading zero: 0.25 becomes "0.2500" here but ".2500"
    ' above.
    lineitem.PricingData &= description.PadRight(20) & "," & priceType.PadRight(4) & "," & formulaCode.PadRight(8) & _
                            "," & Format(addOn, "#0.0000").PadLeft(10) & vbCrLf

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    Call ErrorIn("PricingEngineBase.SetPricingReportData", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' This is used to price accessories. It applies discounting correctly for markup/margins.
  ''' </summary>
  ''' <param name="lineItem">The lineitem to price the accessory for. Should be an Accessory or replacement hardware.</param>
  ''' <param name="netUnitPrice">The net unit price for the accessory</param>
  ''' <param name="netExtPrice">The net extended price for the accessory</param>
  <Obsolete(
      "Retained for compatibility with old catalogs, but does not discount properly with margins/markups. Use the version which takes a cryptoKey instead.")>
  Protected Overridable Function PriceAccessory(ByVal dataManager As DataManagerBase, ByVal lineItem As ILineItem,
                                                ByVal priceVersion As String, ByRef listUnitPrice As Double,
                                                ByRef listExtPrice As Double, ByRef netUnitPrice As Double,
                                                ByRef netExtPrice As Double) As Boolean
    On Error GoTo ErrorHandler

    Dim bPriced As Boolean = True
    Dim strPriceEntity As String
    Dim intItemID As String
    Dim dblListPrice As Double = 0.0R

    ' Try first for id/presource
    intItemID = lineItem.ItemID
    strPriceEntity = lineItem.EntityID

    ' The lookup falls back in order: the price for this entity, then the wildcard "*" entry, then
    ' the per-warehouse item price. The first lookup that succeeds wins.
    Select Case dataManager.GetPriceValue("item-" & intItemID, priceVersion, strPriceEntity, dblListPrice)
      Case True
        ' Get the pricing based on EntityID provided.

      Case Else
        ' Try if for id/*
        Select Case dataManager.GetPriceValue("item-" & intItemID, priceVersion, "*", dblListPrice)
          Case True
            ' Get the pricing based on '*'.

          Case Else
            Select Case dataManager.GetPriceByItem(strPriceEntity, intItemID, lineItem.EntityWhsCode, dblListPrice)
              Case True
                '    Get the Price by item available for the entity.
              Case Else
                bPriced = False
            End Select
        End Select
    End Select

    ' On failure DiscountFactor is left as it was, and the method still returns False to the
    ' caller.
    If bPriced = False Then
      ' Notify the user.
      m_logger.[Error]("Failed to price item #: {0} (Entity={1})", lineItem.ItemID, lineItem.Entity)
      m_logger.[Error]("Failed to find item_whs record for item: {0}", lineItem.ItemID)
      lineItem.PricingErrors =
        String.Format(
          "This line item could not be priced.{0}{0}This appears to be due to missing data in the 'Pricing' database.{0}{0}Please report this problem to tech support.",
          vbNewLine)
    Else
      ' Get the discounts.
      lineItem.DiscountFactor = GetOrderDiscountFactor()
    End If

    ' A zero or negative list price zeroes all four outputs, even when a lookup succeeded.
    If dblListPrice > 0.0R Then
      listUnitPrice = RoundIt(dblListPrice, 2)
      listExtPrice = listUnitPrice*lineItem.Quantity

      ' Only the unit price is rounded, and the extended price is unit times quantity. Example:
      ' list 20.004 rounds to 20.00; a 0.3 discount gives 14.00; a quantity of 3 gives 42.00.
      netUnitPrice = RoundIt(listUnitPrice*(1.0R - lineItem.DiscountFactor), 2)
      netExtPrice = netUnitPrice*lineItem.Quantity
    Else
      listUnitPrice = 0.0R
      listExtPrice = 0.0R

      netUnitPrice = 0.0R
      netExtPrice = 0.0R
    End If

    Return bPriced

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    Call ErrorIn(
      "PricingEngineBase.PriceAccessory(dataManager,lineItem,priceVersion,listUnitPrice,listExtPrice,netUnitPrice,netExtPrice)",
      New Object() {dataManager, lineItem, priceVersion, listUnitPrice, listExtPrice, netUnitPrice, netExtPrice},
      EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Protected Overridable Function PriceAccessory(ByVal dataManager As DataManagerBase, ByVal lineItem As ILineItem,
                                                ByVal priceVersion As String, ByVal cryptoKey As String,
                                                ByRef listUnitPrice As Double, ByRef listExtPrice As Double,
                                                ByRef netUnitPrice As Double, ByRef netExtPrice As Double) As Boolean
    On Error GoTo ErrorHandler

    Dim bPriced As Boolean = True
    Dim strPriceEntity As String
    Dim intItemID As String
    Dim dblListPrice As Double = 0.0R

    ' Try first for id/presource
    intItemID = lineItem.ItemID
    strPriceEntity = lineItem.EntityID

    ' Same fallback order as the other overload. Only the source of DiscountFactor differs.
    Select Case dataManager.GetPriceValue("item-" & intItemID, priceVersion, strPriceEntity, dblListPrice)
      Case True
        ' Get the pricing based on EntityID provided.

      Case Else
        ' Try if for id/*
        Select Case dataManager.GetPriceValue("item-" & intItemID, priceVersion, "*", dblListPrice)
          Case True
            ' Get the pricing based on '*'.

          Case Else
            Select Case dataManager.GetPriceByItem(strPriceEntity, intItemID, lineItem.EntityWhsCode, dblListPrice)
              Case True
                '    Get the Price by item available for the entity.
              Case Else
                bPriced = False
            End Select
        End Select
    End Select

    If bPriced = False Then
      ' Notify the user.
      m_logger.[Error]("Failed to price item #: {0} (Entity={1})", lineItem.ItemID, lineItem.Entity)
      m_logger.[Error]("Failed to find item_whs record for item: {0}", lineItem.ItemID)
      lineItem.PricingErrors =
        String.Format(
          "This line item could not be priced.{0}{0}This appears to be due to missing data in the 'Pricing' database.{0}{0}Please report this problem to tech support.",
          vbNewLine)
    Else
      ' Get the discounts.
      lineItem.DiscountFactor = DiscountFunctions.GetDiscountPercentage(lineItem.CustomerDiscounts,
                                                                        lineItem.ManufacturerDiscounts, lineItem.License,
                                                                        lineItem, dataManager, cryptoKey)
    End If

    If dblListPrice > 0.0R Then
      listUnitPrice = RoundIt(dblListPrice, 2)
      listExtPrice = listUnitPrice*lineItem.Quantity

      ' Rounded to cents after discounting, so netExtPrice is a whole-cent unit price times
      ' quantity.
      netUnitPrice = RoundIt(listUnitPrice*(1.0R - lineItem.DiscountFactor), 2)
      netExtPrice = netUnitPrice*lineItem.Quantity
    Else
      listUnitPrice = 0.0R
      listExtPrice = 0.0R

      netUnitPrice = 0.0R
      netExtPrice = 0.0R
    End If

    Return bPriced

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    Call ErrorIn(
      "PricingEngineBase.PriceAccessory(dataManager,lineItem,priceVersion,cryptoKey,listUnitPrice,listExtPrice,netUnitPrice,netExtPrice)",
      New Object() {dataManager, lineItem, priceVersion, "(omitted)", listUnitPrice, listExtPrice,
                    netUnitPrice, netExtPrice},
      EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Protected Overridable Sub PriceUnit(ByVal operatingMode As OperatingModes, ByRef price As Double,
                                      ByVal lineItem As ILineItem, ByVal dataManager As IDataManager,
                                      ByVal cryptoKey As String, ByRef listUnitPrice As Double,
                                      ByRef listExtPrice As Double, ByRef netUnitPrice As Double,
                                      ByRef netExtPrice As Double)
    On Error GoTo ErrorHandler

    ' Add PromoCodeList if any to the unit price.
    If operatingMode = OperatingModes.QuickQuote OrElse operatingMode = OperatingModes.QuickQuoteLive Then
      price += lineItem.PromoCodeList.Total

      ' April 01, 2013, added additional LSQ feature.
      price += lineItem.LsqLineList.Total
    End If

    ' Get the list prices.
    listUnitPrice = RoundIt(price, 2)
    listExtPrice = listUnitPrice*lineItem.Quantity

    lineItem.DiscountFactor = DiscountFunctions.GetDiscountPercentage(lineItem.CustomerDiscounts,
                                                                      lineItem.ManufacturerDiscounts,
                                                                      lineItem.License, lineItem, dataManager,
                                                                      cryptoKey)
    ' Left unrounded until the markup is added, so rounding happens once. Example: list 100.00
    ' with a 0.2 discount is 80 here.
    netUnitPrice = listUnitPrice*(1.0R - lineItem.DiscountFactor)

    ' Apply markup.
    If Not lineItem.IsMullSublineItem Then

      Dim buildingLevelLineItem = lineItem
      While buildingLevelLineItem.IsMullSublineItem
        buildingLevelLineItem = buildingLevelLineItem.ParentLineItem
      End While
      Dim saleLicense As Boolean = False

      If Can_Do("SALES", lineItem.OrderType) Then
        saleLicense = True
      End If
      ' dirty hack for legacy license only, sets markup to zero for companies with both RBR and sales licenses, auto-flagged.
      ' avoids a license change and convert to order. after version 2.18, this will no longer be necessary 
      ' and markups for sales can be added to the 'sales' Entities for auto-flagged orders. Setting this to false for those
      ' orders would be a data fix
      If buildingLevelLineItem.CustomerDiscounts IsNot Nothing AndAlso buildingLevelLineItem.CustomerDiscounts.HasMarkupAmount() AndAlso
         saleLicense = False Then netUnitPrice += lineItem.CustomerDiscounts.GetMarkupAmount()
    End If

    netUnitPrice = RoundIt(netUnitPrice, 2)
    ' Extended net price is the rounded unit price times quantity.
    netExtPrice = netUnitPrice*lineItem.Quantity

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    Call ErrorIn(
      "PricingEngineBase.PriceUnit(price, lineItem, dataManager, cryptoKey, listUnitPrice, listExtPrice, netUnitPrice, netExtPrice)",
      New Object() {price, lineItem, dataManager, "(omitted)", listUnitPrice, listExtPrice, netUnitPrice,
                    netExtPrice},
      EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' The base engine gives no discount on the whole order; a catalog's engine overrides this.
  ''' </summary>
  Protected Overridable Function GetOrderDiscountFactor() As Double Implements IPricingEngine.GetOrderDiscountFactor
    Return 0
  End Function

  ''' <summary>
  ''' The base engine holds nothing to release; a catalog's engine overrides this to free its own.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  ''' <summary>
  ''' The book code of the item being priced, once a catalog's engine has found one.
  ''' </summary>
  Protected mstrBookCodeID As String = String.Empty

  ''' <summary>
  ''' True when the item has a book code. A catalog's engine that looks the code up overrides this.
  ''' </summary>
  Protected Overridable Function LookupBookCode() As Boolean
    Return Not String.IsNullOrEmpty(mstrBookCodeID)
  End Function
End Class
