Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.Graph
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.Attributer.Common.Extensions


''' <summary>
''' Base class for special rules.
''' Catalog special rules should inherit from this class and call MyBase.New(catalogId, dataManager) in the constructor.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class SpecialRulesBase
    Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules


#Region "Monitors"


    ''' <summary>
    ''' Calls the public rule method of this catalog's rules that carries the given name.
    ''' </summary>
    Protected Overridable Function CallSpecialRule(ByVal ruleName As String, ByVal ParamArray ruleParams() As Object) As Object Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.CallSpecialRule
        Return CallByName(Me, ruleName, CallType.Method, ruleParams)
    End Function

    ''' <summary>
    ''' Every member here is Protected but implements an ISpecialRules member, so callers reach
    ''' it through the interface. A catalog changes behaviour by overriding, and calls made
    ''' inside this class also go to the override.
    ''' </summary>
    Protected Overridable ReadOnly Property AlwaysShowFrontDescription As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.AlwaysShowFrontDescription
        Get
            Return False
        End Get
    End Property


    Protected Overridable Function AllowCustomLocationEntry(ByVal lineitem As ILineItem) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.AllowCustomLocationEntry
        Return False
    End Function


    ''' <summary>
    ''' Checks whether or not an midevio attribute should be enabled or disabled. This only works on ru=Y by putting a check for ru=Y and custno=xxxx 
    ''' in the response string. This requires the military format and the last attribute in the response string, but before everything but the bookcode 
    ''' and system driver. 
    ''' 
    ''' This is virtual as the default case required ru=Y explicity set, but in some catalogs the date drives it. This has been moved from the SQL Back
    ''' into the vb.net side.
    ''' </summary>
    ''' <param name="midevioAttribute"></param>
    ''' <returns>True if the attribute should be disabled</returns>
    ''' <remarks></remarks>
    Protected Overridable Function AttributeIsDisabled(ByVal midevioAttribute As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.AttributeIsDisabled
        ' By default neither state is forced: this method and AttributeIsEnabled both return
        ' False.
        Return False
    End Function

    ''' <summary>
    ''' Checks whether or not an midevio attribute should be enabled or disabled. This only works on ru=Y by putting a check for ru=Y and custno=xxxx 
    ''' in the response string. This requires the military format and the last attribute in the response string, but before everything but the bookcode 
    ''' and system driver. 
    ''' 
    ''' This is virtual as the default case required ru=Y explicity set, but in some catalogs the date drives it. This has been moved from the SQL Back
    ''' into the vb.net side.
    ''' </summary>
    ''' <param name="midevioAttribute"></param>
    ''' <returns>True if the attribute should be enabled</returns>
    ''' <remarks></remarks>
    Protected Overridable Function AttributeIsEnabled(ByVal midevioAttribute As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.AttributeIsEnabled
        Return False
    End Function


    ''' <summary>
    ''' Checks whether or not an attribute should have default values for its pick list options blocked.
    ''' 
    ''' This is virtual as the attribute type and options loaded can be overwritten if this returns false.
    ''' </summary>
    ''' <param name="midevioAttribute"></param>
    ''' <returns>True if the attribute is should have default values blocked</returns>
    Protected Overridable Function BlockDefaultValuesForMultipicks(ByVal midevioAttribute As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.BlockDefaultValuesForMultipicks

        Return False

    End Function


    ''' <summary>
    ''' This method has been flagged as Obsolete now that the BOMPermittedItem table structure has changed from 'BookCode' & 'GenericItemId' to 'ItemId'
    ''' which is more consistent with the rest of the catalog. Overriding methods should be removed and then this should inheriting the interface definition. This will be
    ''' updated once all catalog code is updated to reflect the new data structure and to remove the obsolete ItemId & EntityId parameters.
    ''' </summary>
    ''' <param name="bookCodeID"></param>
    ''' <param name="genericItemID"></param>
    ''' <param name="responseString"></param>
    ''' <param name="entityID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function BookCodeIsPermitted(ByVal bookCodeID As String, _
                                                       ByVal genericItemID As String, _
                                                       ByVal responseString As String, _
                                                       ByVal entityID As String) As Boolean _
        Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.BookCodeIsPermitted
        ' Every bookcode is permitted by default, whatever the response string or entity.
        Return True

    End Function

    ''' <summary>
    ''' Used to control whether a the BOM bookcode is permitted on the mull sub line screen
    ''' </summary>
    ''' <param name="bookCodeID"></param>
    ''' <param name="genericItemID"></param>
    ''' <param name="responseString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function BookCodeIsPermittedOnMullSubLine(ByVal mullMainLineItem As ILineItem, _
                                                                    ByVal bookCodeID As String, _
                                                                    ByVal genericItemID As String, _
                                                                    ByVal responseString As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.BookCodeIsPermittedOnMullSubLine
        Return True
    End Function

    Protected Overridable Function BookCodeIsValid(ByVal bookcode As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.BookCodeIsValid
        ' Only Nothing and "" are refused, so a bookcode made of spaces passes this default
        ' check.
        Return Not String.IsNullOrEmpty(bookcode)
    End Function

    ''' <summary>
    ''' Performs a validation of the attribution to check that no invalid custom colours are being ordered.
    ''' </summary>
    ''' <param name="quote">The current quote.</param>
    ''' <returns>Whether or not the quote can be priced.</returns>
    ''' <remarks>
    ''' This was put back into the sweep as when it was initially moved out of the sweep some catalogs either called the check inside 
    ''' of the sweep after using setting quoteenabled=false or didn't even call it. This now has an error handler and will call the 
    ''' no pricing routine with the appropiate messages and logic.
    '''
    ''' Generally it should be called in the lineitemexit because when it was it was outside of the sweep and so wasn't silenced. Some 
    ''' sales jobs also call CanQuote which should fire it as well.
    ''' </remarks>
    Protected Overridable Function CustomColourCheck(ByVal quote As IQuote) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.CustomColourCheck
        Return False
    End Function

    ''' <summary>
    ''' Checks the quote to see if any lineitems have any custom colours. Returns the PartNo and 
    ''' Extended Piece Price for each specific part.
    ''' 
    ''' This was moved back into the lineitemexit to not cause discounting and order price errors.
    ''' </summary>
    ''' <param name="quote">The current quote.</param>
    ''' <returns>The part and total price for each custom colour part.</returns>
    ''' <remarks>
    ''' This is intended to give the ability to query the quote for the custom colour information
    ''' instead of specially initializing specific lineitems.
    ''' 
    ''' This was put back in the lineitemexit to not have discounting errors.
    ''' </remarks>
    Protected Overridable Function CustomColorCheck(lineitems As System.Collections.Generic.List(Of Eltavex.OrderEntry.Services.Interfaces.Strategy.ILineitemStrategy)) As System.Collections.Generic.Dictionary(Of String, Decimal) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.CustomColorCheck
        ' The default is Nothing rather than an empty dictionary, so a caller has to check
        ' before reading it.
        Return Nothing
    End Function


    ''' <summary>
    ''' Performs a validation of the attribution to check for custom color quantity volumes.
    ''' </summary>
    ''' <param name="rsInformation">The dictionary of part numbers and quantities.</param>
    ''' <returns>Whether or not the quote can be priced.</returns>
    ''' <remarks>
    ''' This was put back in the custom color volume check to not have the calls when the lineitementer is called skip the check.
    ''' </remarks>
    Protected Overridable Function CustomColorVolumeCheck(rsInformation As System.Collections.Generic.Dictionary(Of String, Decimal)) As System.Collections.Generic.Dictionary(Of String, Decimal) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.CustomColorVolumeCheck
        Return Nothing
    End Function


    Protected Overridable Function DisableBookCodeLookupScreen(ByVal lineItem As ILineItem) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.DisableBookCodeLookupScreen
        Return False
    End Function

    ''' <summary>
    ''' Determine if the DisplayPerformanceData button for NFRC should be displayed or not.
    ''' </summary>
    ''' <param name="lineitem">The lineitem containing the response string</param>
    ''' <returns>False if the button should not be displayed.</returns>
    ''' <remarks></remarks>
    Protected Overridable Function DisplayPerformanceData(ByVal lineitem As ILineItem) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.DisplayPerformanceData
        Return False
    End Function

    Protected Overridable Function DrawingIsEnabled(ByVal lineItem As ILineItem) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.DrawingIsEnabled
        Return False
    End Function

    Protected Overridable Function DrawingIsEnabled(ByVal attr As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.DrawingIsEnabled
        Return False
    End Function

    Protected Overridable Function DrawingIsRequired(ByVal attr As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.DrawingIsRequired
        Return False
    End Function

    Protected Overridable Function DrawingIsRequired(ByVal lineItem As ILineItem) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.DrawingIsRequired
        Return False
    End Function

    Protected Overridable Function EnablePrintingBuilderAgreement() As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.EnablePrintingBuilderAgreement
        Return True
    End Function

    Protected Overridable Function EnableEgressCalculater() As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.EnableEgressCalculater
        Return False
    End Function

    Protected Overridable Function SingleSublineMullPermitted(ByVal lineItem As ILineItem) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.SingleSublineMullPermitted
        Dim sysDriverData As List(Of Interfaces.Model.ISystemDriver)
        ' bAllow starts False, so any path that does not prove the mull allowed refuses it.
        Dim bAllow As Boolean = False
        Dim sMullSubs As String = String.Empty
        Dim sIsMult As String = String.Empty

        ' With no data manager or no lineitem the single-subline mull is refused before any
        ' query.
        If m_dataManager Is Nothing OrElse lineItem Is Nothing Then Return False

        ' Lineitems that are J system driver mulls take the rule from their system driver
        ' records. All others take it from the mull subline data for the generic and its three
        ' match attributes.
        If lineItem.IsJSysDrvMull Then
            sysDriverData = m_dataManager.GetSystemDriverData(lineItem.GenericItemID)
            ' A missing or empty driver list leaves bAllow False, and one Mandatory record
            ' among several is enough to refuse.
            If Not sysDriverData Is Nothing AndAlso sysDriverData.Count > 0 Then
                ''Single subline mull is allowed when system driver is not mandatory
                bAllow = Not sysDriverData.Exists(Function(x) x.Mandatory)
            End If
        Else
            ' Without a Generic there are no match attributes to query, so the result stays
            ' False.
            If Not lineItem.Generic Is Nothing Then
                ' sMullSubs and sIsMult start empty, so the test below sees them as set only
                ' if this call fills them.
                m_dataManager.GetMullSubLineData(lineItem.GenericItemID, lineItem.Generic.MatchAttr1, lineItem.Generic.MatchAttr2, lineItem.Generic.MatchAttr3, sMullSubs, sIsMult)
                If Not String.IsNullOrEmpty(sIsMult) AndAlso Not String.IsNullOrEmpty(sMullSubs) Then
                    ' Only the exact values "*" and "1", compared ordinally, allow a single
                    ' subline, and only when sMullSubs is also non-empty. Any other value,
                    ' such as "2", refuses it.
                    bAllow = (String.Equals(sIsMult, "*", StringComparison.Ordinal) OrElse String.Equals(sIsMult, "1", StringComparison.Ordinal))
                End If
            End If
        End If

        Return bAllow
    End Function

    Protected Overridable Function GenericIsPrimary(ByVal generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GenericIsPrimary
        Return True
    End Function

    Protected Overridable Function GenericIsPermittedForCustomer(ByVal genericItemID As String, _
                                                               ByVal entityID As String, _
                                                               ByVal priceVersion As String, _
                                                               ByVal customerID As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GenericIsPermittedForCustomer
        ' The handler covers the whole body, including the cached values and both data manager
        ' calls.
        On Error GoTo ErrHandler

        ' Permitted is the default: an empty or Nothing customerID skips the exclusion lookup
        ' and returns True.
        Dim bResult As Boolean = True

        ''Check that a customer no. is selected
        If Not String.IsNullOrEmpty(customerID) Then
            ' In VB a Static local in an instance method keeps its value between calls on the
            ' same instance. Each rules object therefore caches the last customer number and
            ' that customer's excluded-generics list for as long as the object lives.
            Static sPreviousCustomerNo As String = String.Empty
            Static sExcludedGenerics As String = String.Empty
            Dim sChargeCustOnCust As String

            ''Retrieve the GenericsExcluded custom field for the pricing customer
            ''do query when the reseller has changed since the last time the function was called
            If String.IsNullOrEmpty(sPreviousCustomerNo) _
                OrElse String.Equals(sPreviousCustomerNo, customerID, System.StringComparison.OrdinalIgnoreCase) = False Then

                ' The lookup runs on the first call that has a customer and whenever the
                ' customer number differs from the cached one, ignoring case. entityID only
                ' feeds this lookup and is not part of the test, so a later call for the same
                ' customer with another entityID reuses the cached list.
                sChargeCustOnCust = m_dataManager.GetChargeCustForCustNo(customerID, entityID)
                ' The excluded list is fetched with both the customer number and the charge
                ' customer found above, which is why the charge-customer lookup has to come
                ' first.
                sExcludedGenerics = m_dataManager.GetExcludedGenericsByCustomer(customerID, sChargeCustOnCust)
                sPreviousCustomerNo = customerID
            End If

            ''Generic allowed unless found in the excluded generics list 
            If ComparisonFunctions.Can_Do(sExcludedGenerics, genericItemID) Then bResult = False
        End If

        ' This explicit Return keeps the normal path out of ErrHandler. A generic is refused
        ' only when Can_Do matches it against the cached excluded list.
        Return bResult

ErrHandler:
        ' Resume re-executes the statement that raised the error, so when ErrMustStop returns
        ' True the failing call is tried again.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' If ErrorIn returns, control falls off the end of the function and the result is the
        ' Boolean default, False, so an error refuses the generic.
        HuntERR31.HuntERR31.ErrorIn("SpecialRulesBase.GenericIsPermittedForCustomer(genericItemID,entityID,priceVersion,customerID)", New Object() {genericItemID, entityID, priceVersion, customerID}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Protected Overridable Function GenericIsPermittedOnMainLine(ByVal genericItemId As String, ByVal entityId As String, ByVal priceVersion As String, ByVal customerId As String) As Boolean _
        Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GenericIsPermittedOnMainLine
        Return True
    End Function

    Protected Overridable Function GenericIsPermittedOnMullSubLine(ByVal mullMainLineItem As ILineItem, _
                                                                   ByVal genericItemID As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GenericIsPermittedOnMullSubLine
        Return True
    End Function


    Protected Overridable Function GenericUsesBookcodeExclusion(ByVal generic As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GenericUsesBookcodeExclusion
        Return False
    End Function


    Protected Overridable Function GetCustomColorMessage() As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetCustomColorMessage
        Return String.Empty
    End Function

    ''' <summary>
    ''' Not Overridable. The value comes back through the ByRef output from
    ''' Functions.BOM_REF_DotP, using this object's data manager.
    ''' </summary>
    Protected Sub GetDeductValue(ByVal input1 As String, ByVal input2 As String, ByVal input3 As String, ByVal iInput4 As String, ByRef output As Double)
        On Error GoTo ErrHandler

        Functions.BOM_REF_DotP(m_dataManager, input1, input2, input3, iInput4, output)
        ' Exit Sub keeps the successful path from running into ErrHandler.
        Exit Sub

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' output is a Double, so the argument array holds a boxed copy of whatever value it
        ' had when the error was raised.
        HuntERR31.HuntERR31.ErrorIn("SpecialRulesBase.GetDeductValue(input1,input2,input3,input4,output)", New Object() {input1, input2, input3, iInput4, output}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Protected Overridable Function GetDiscountFactorFromPriceLevel(ByVal priceLevel As Integer, ByVal entityID As String, ByVal genericItemID As String, Optional ByVal whsCode As String = Nothing) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetDiscountFactorFromPriceLevel
        Return 0
    End Function

    Protected Overridable Function GetInstallationMaterialImplementation() As EltaVex.QuickQuote.ProductCatalogs.InstallationMaterialImplementations Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetInstallationMaterialImplementation
        Return EltaVex.QuickQuote.ProductCatalogs.InstallationMaterialImplementations.Beltevex
    End Function

    Protected Overridable Function GetInstallationMaterialKeys() As List(Of String) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetInstallationMaterialKeys
        Return Nothing
    End Function


    Protected Overridable Function GetMullScreenViewStyle(ByVal lineItem As ILineItem) As MullScreenViewStyles Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetMullScreenViewStyle
        Return MullScreenViewStyles.UserSelected
    End Function


    ''' <summary>
    ''' When the ItemID is blank, this will always be no. The calls need to be moved around and some form of an IsDoor routine needs to 
    ''' be entities inside of the ItemID. That way the system will know any door will never have a blank ItemID as well as never having an
    ''' entity short code as the attribute description.
    ''' </summary>
    ''' <param name="lineItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function GetPricingGroup(ByVal lineItem As ILineItem) As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetPricingGroup
        Return String.Empty
    End Function

    ''' <summary>
    ''' When the ItemID is blank, this will always be no. The calls need to be moved around and some form of an IsDoor routine needs to 
    ''' be entities inside of the ItemID. That way the system will know any door will never have a blank ItemID as well as never having an
    ''' entity short code as the attribute description.
    ''' </summary>
    ''' <param name="attributer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function GetPricingGroup(ByVal attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetPricingGroup
        Return String.Empty
    End Function


    ''' <summary>
    ''' Get the list of additional attributes to be added to the Summary Checking report.
    ''' </summary>
    ''' <returns>Chunk of HTML to add to the report (or String.Empty for no changes).</returns>
    ''' <remarks></remarks>
    Protected Overridable Function GetSummaryReportAdditionalAttributeList() As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetSummaryReportAdditionalAttributeList
        Return String.Empty
    End Function

    Protected Overridable Function GetUnitHeight(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitHeight
        ' The overloads without units measure in inches. The call is virtual, so overriding
        ' the two-argument overload also changes this one.
        Return GetUnitHeight(detail, IMullValidationRules.MeasurementUnits.Inches)
    End Function

    Protected Overridable Function GetUnitHeight(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, ByVal units As IMullValidationRules.MeasurementUnits) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitHeight
        Return 0.0
    End Function

    Protected Overridable Function GetUnitHeight(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, ByVal units As IMullValidationRules.MeasurementUnits, ByVal drawing As Boolean) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitHeight
        Return GetUnitHeight(detail, units)
    End Function

    Protected Overridable Function GetUnitWidth(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitWidth
        Return GetUnitWidth(detail, IMullValidationRules.MeasurementUnits.Inches)
    End Function

    Protected Overridable Function GetUnitWidth(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, ByVal units As IMullValidationRules.MeasurementUnits) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitWidth
        Return 0.0
    End Function

    Protected Overridable Function GetUnitHeight(ByVal lineitem As ILineItem) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitHeight
        ' Both shorter lineitem height overloads end at the three-argument form with isDrawing
        ' False, so that is the overload a catalog overrides for lineitem heights.
        Return GetUnitHeight(lineitem, IMullValidationRules.MeasurementUnits.Inches, False)
    End Function

    Protected Overridable Function GetUnitHeight(ByVal lineitem As ILineItem, ByVal units As IMullValidationRules.MeasurementUnits) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitHeight
        Return GetUnitHeight(lineitem, units, False)
    End Function

    Protected Overridable Function GetUnitHeight(ByVal lineitem As ILineItem, ByVal units As IMullValidationRules.MeasurementUnits, ByVal isDrawing As Boolean) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitHeight
        Return 0.0
    End Function

    Protected Overridable Function GetUnitWidth(ByVal lineitem As ILineItem) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitWidth
        ' Lineitem width defaults to inches and ends at the two-argument form, which a catalog
        ' overrides for lineitem widths.
        Return GetUnitWidth(lineitem, IMullValidationRules.MeasurementUnits.Inches)
    End Function

    Protected Overridable Function GetUnitWidth(ByVal lineitem As ILineItem, ByVal units As IMullValidationRules.MeasurementUnits) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitWidth
        Return 0.0
    End Function

    ''' <summary>
    ''' Returns a string used as the default in an Attribute matched to the Attr_ReturnValueCode 'SBWRP'.
    ''' </summary>
    ''' <param name="custNo"></param>
    ''' <returns></returns>
    ''' <remarks>in catalogs where there is not 'Warranty' field on header data, the line item will return String.Empty </remarks>
    Protected Overridable Function GetWarranty(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, ByVal custNo As String) As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetWarranty
        Return String.Empty
    End Function


    Protected Overridable Function GetAppropriateProtection(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, ByVal custNo As String) As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetAppropriateProtection
        Return String.Empty
    End Function

    ''' <summary>
    ''' Checks whether the current install type (set in the General tab of the Configuration screen) is a type that allows SBE7
    ''' </summary>
    ''' <param name="detail">The detail we are working on</param>
    ''' <returns>true if the current install type allows SBE7</returns>
    ''' <remarks></remarks>
    Protected Overridable Function HideInstallationMaterials(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail) As Boolean _
        Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.HideInstallationMaterials
        Return False
    End Function

    Protected Overridable Function HideInstallationMaterials(ByVal generic As Interfaces.CatalogManager.IGeneric, ByVal attrib As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As Boolean _
        Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.HideInstallationMaterials
        Return False
    End Function


    ''' <summary>
    '''    Places an attribute code on the SUMMARY Checking Report (CheckSummRpt) by letting u=Y.
    ''' This can be done by having U1-U20 on the attributer table or by adding a Ru=Y in the attributer
    ''' response string.
    ''' </summary>
    ''' <param name="attr">This is the current MIDEVIO attribute</param>
    ''' <returns>True or false whether to include or not include the attribute</returns>
    Protected Overridable Function IsAttributeValidForSummaryCheckingReport(ByVal attr As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.IsAttributeValidForSummaryCheckingReport
        Return True
    End Function


    ''' <summary>
    ''' Determines whether the detail is a continuous mull.
    ''' </summary>
    ''' <param name="detail">This is the current detail we're working on</param>
    ''' <returns>False by default</returns>
    Protected Overridable Function IsContinousMull(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.IsContinuousMull
        Return False
    End Function


    Protected Overridable Function IsValidPaintCode(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.IsValidPaintCode
        Return True
    End Function

    ''' <summary>
    ''' Allows a catalog to further restrict the values for a dimension
    ''' </summary>
    ''' <param name="lineItem">The active lineitem</param>
    ''' <param name="entity">The entity code representing the item being attributed</param>
    ''' <param name="generic">The generic code representing the item being attributed</param>
    ''' <param name="attrName">The code representing the attribute</param>
    ''' <param name="attrValue">          The value being attributed</param>
    Protected Overridable Function IsValidSize(ByVal lineItem As ILineItem, ByVal entity As String, ByVal generic As String, ByVal attrName As String, ByVal attrValue As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.IsValidSize
        'In general, this depends on EntityName, so I can't create an interface and inherit to respective Specrules
        ''This was moved from the generic specialrules to the respective specialrules to allow selectivity and reduce catalog code in 3010
        Return True

    End Function

    ''' <summary>
    ''' False means there is no mass change message; caption and message are left as the caller
    ''' passed them.
    ''' </summary>
    Protected Overridable Function TryGetMassChangeMessage(ByVal attributeDescription As String, ByVal fromValue As String, ByVal toValue As String, ByRef caption As String, ByRef message As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.TryGetMassChangeMessage
        'Return a caption and message - used with mass change
        Return False
    End Function

    Protected Overridable Function MassChangePermittedForAttribute(ByVal midevioAttribute As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.MassChangePermittedForAttribute
        Return True
    End Function

    Protected Overridable Function MassChangePermittedForLineItem(ByVal lineItem As ILineItem) As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.MassChangePermittedForLineItem
        ' Any error raised in the body, including a Nothing lineitem, goes to ErrHandler
        ' rather than returning a message.
        On Error GoTo ErrHandler

        'Accessories do not have any attributes that can be mass changed...
        If lineItem.IsAccessory Then
            Return "Mass Change not permitted for Accessories."
        End If
        ' An empty string means mass change is permitted, and any other text is the reason it
        ' is not.
        Return String.Empty

ErrHandler:
        ' Resume retries the statement that failed. If ErrorIn returns, the function ends with
        ' Nothing rather than a message or String.Empty.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("SpecialRulesBase.MassChangePermittedForLineItem(lineItem)", lineItem, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Allows a generic special rule to set custom data on both the ILineItems for a mass change.
    ''' Setting custom data on a lineitem will call RunEndOfAttributeSweepProcessing to allow it to validate/adjust the custom data.
    ''' </summary>
    Protected Overridable Sub MassChangeSpecialRules(ByVal fromLineItem As ILineItem, ByVal toLineItem As ILineItem, ByVal mcAttributeDescription As String, ByVal fromValue As String, ByVal toValue As String) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.MassChangeSpecialRules

    End Sub

    Protected Overridable Function MullHeightTolerance(ByVal lineItem As ILineItem) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.MullHeightTolerance
        Return 0.0
    End Function

    Protected Overridable Function MullWidthTolerance(ByVal lineitem As ILineItem) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.MullWidthTolerance
        Return 0.0
    End Function

    Protected Overridable Function MullHeightTolerance(ByVal lineItem As Eltavex.OrderEntry.Services.Interfaces.Strategy.ILineitemStrategy) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.MullHeightTolerance
        Return 0.0
    End Function

    Protected Overridable Function MullWidthTolerance(ByVal lineitem As Eltavex.OrderEntry.Services.Interfaces.Strategy.ILineitemStrategy) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.MullWidthTolerance
        Return 0.0
    End Function

    ''' <summary>
    ''' returns the amount of custom colour charge to add to the selling price of something.
    ''' </summary>
    ''' <param name="quote">The current quote.</param>
    <Obsolete("Use NetCustomColorCharge(quote, license) instead.")>
    Protected Overridable Function NetCustomColourCharge(ByVal quote As IQuote) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.NetCustomColourCharge
        Return 0.0
    End Function

    Protected Overridable Function NetCustomColourCharge(ByVal quote As IQuote, license As Interfaces.CatalogManager.ILicense) As Double Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.NetCustomColourCharge
        ' The charge is the value the quote's default indexer holds for this catalog's id,
        ' returned as Double.
        Return quote(Me.m_catalogId)
    End Function

    ''' <summary>
    ''' Determines if an MIDEVIO option appears on WebH2 when ru=Y is used in the response string.
    ''' This moved from the SQL back into the vb.net side.
    ''' </summary>
    ''' <param name="midevioOption"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function OptionIsDisabled(ByVal midevioOption As IOption) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.OptionIsDisabled

        Return False

    End Function

    Protected Overridable Function PermitAttributeInheritance(ByVal midevioAttribute As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.PermitAttributeInheritance
        Return True
    End Function

    Protected Overridable Function PermitInheritanceFromThisAttribute(ByVal midevioAttributeToInheritTo As IAttribute, ByVal midevioAttributeToInheritFrom As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.PermitInheritanceFromThisAttribute
        Return True
    End Function

    Protected Overridable Function PermitMullInheritance(ByVal midevioAttribute As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.PermitMullInheritance
        Return True
    End Function

    Protected Overridable Function PermitMultiPickOptionInheritance(ByVal midevioOption As IOption) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.PermitMultiPickOptionInheritance
        Return True
    End Function

    Protected Overridable Function PermitPickListDefault(ByVal midevioAttribute As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.PermitPickListDefault
        Return True
    End Function


    Protected Overridable Function ProductGroupIsPermittedOnMullSubline(ByVal lineItem As ILineItem, ByVal productGroup As Interfaces.CatalogManager.IProductGroup) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ProductGroupIsPermittedOnMullSubline
        ' Nothing for either argument refuses the group. Otherwise the string overload decides
        ' using the group's ProductGroupID, so a catalog that overrides only that overload
        ' covers both.
        If lineItem Is Nothing OrElse productGroup Is Nothing Then Return False
        Return ProductGroupIsPermittedOnMullSubline(lineItem, productGroup.ProductGroupID)
    End Function

    Protected Overridable Function ProductGroupIsPermittedOnMullSubline(ByVal lineItem As ILineItem, ByVal productGroup As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ProductGroupIsPermittedOnMullSubline
        Return True
    End Function

    ''' <summary>
    ''' Flag attributes that cannot be copied by TO CALL
    ''' </summary>
    ''' <remarks>ProtectedAttributes as a comma delimited list.</remarks>
    Protected ReadOnly Overridable Property ProtectedAttributes As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ProtectedAttributes
        Get
            Return String.Empty
        End Get
    End Property


    ''' <summary>
    ''' The default is Nothing, not an empty list, so a caller has to check before iterating.
    ''' </summary>
    Protected Overridable Function GetFooterNote(ByVal responseStrings As System.Collections.Generic.List(Of String)) As System.Collections.Generic.List(Of String) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetFooterNote
        'The footer notes have to be shown when the quote is completed, Inorder to achieve that this has been introduced
        'This function will return a list of string which are the footer notes for the given response string/ rdd file.
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs custom processing at the end of the Attribute Sweep.  Allows for the manipulation of custom data that cannot be processed during the sweep.  Suggested usage should be to correct/clear invalid data (or validate any processing done by this catalog)
    ''' </summary>
    ''' <param name="lineItem">Check this line for EndOfSweep custom data</param>
    Protected Overridable Sub RunEndOfAttributeSweepProcessing(ByVal lineItem As ILineItem) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.RunEndOfAttributeSweepProcessing
    End Sub

    ''' <summary>
    '''The method is used to get the "custom description" from Special rules
    ''' </summary>
    ''' <param name="generic">The item id entered in Quick Quote. Ex: FS, DBL HUNG</param>
    ''' <param name="attributeName">Search the Rdd file for this attribute. Ex: HINGE HND</param>
    ''' <param name="entity">It is used to pass the Entity of the line item</param>
    ''' <param name="custNo">It is used to pass the cust no to check for custom description</param>
    ''' <param name="display">If custom description is found it will be pass as reference and the RDD down will populate with this value</param>
    ''' <returns></returns>
    ''' <remarks>When ever needed the catalog can use this to get cust description until it is permannetely done in the RDD</remarks>
    Protected Overridable Function RunMidevioVisibleRule(ByVal generic As String, _
                                           ByVal attributeName As String, _
                                           ByVal entity As String, _
                                           ByVal custNo As String, _
                                           ByRef display As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.RunMidevioVisibleRule

        ' display is cleared before returning False, so the caller's variable does not keep a
        ' value from an earlier call.
        display = Nothing
        Return False
    End Function

    Protected Overridable Function RunMidevioPrintRule(ByVal generic As String, _
                                   ByVal attributeName As String, _
                                   ByVal entity As String, _
                                   ByRef printLineNo As String, _
                                   ByRef printSeqNo As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.RunMidevioPrintRule

        ' Both print outputs are cleared before returning False, so the caller's variables do
        ' not keep values from an earlier call.
        printLineNo = Nothing
        printSeqNo = Nothing
        Return False
    End Function


    Protected Overridable Function RunAlternateDescriptionRule(ByVal generic As String, _
                           ByVal attributeName As String, _
                           ByVal entity As String, _
                           ByVal custNo As String, _
                           ByRef display As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.RunAlternateDescriptionRule
        ' display is cleared before returning False, so the caller's variable does not keep a
        ' value from an earlier call.
        display = Nothing
        Return False
    End Function

    ''' <summary>
    ''' This is not generic or shared back to ABC due to its usage of the NFRC attributes. This is a totally catalog dependant attribute.
    ''' </summary>
    ''' <param name="responseString"></param>
    ''' <param name="UFactor"></param>
    ''' <param name="SHGC"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub GetNFRCValues(ByVal responseString As String, ByRef UFactor As Decimal, ByRef SHGC As Decimal) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetNFRCValues

    End Sub

    ''' <summary>
    ''' when there are two mulls in one line item sometimes it's a good idea to hide the 'verify mull size' button since the
    ''' standard validations will fail as they do not have a lot of information. The 'verify mull size' button should be shown
    ''' when the lineitem has only one subline.
    ''' </summary>
    ''' <param name="lineItem"></param>
    ''' <returns>whether or not to show the verify mull size button</returns>
    ''' <remarks></remarks>
    Protected Overridable Function ShowMullVerifyButton(ByVal lineItem As ILineItem) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ShowMullVerifyButton
        Return True
    End Function

    Protected Overridable Function ShowProductGroupOnMullScreen(ByVal productGroup As Interfaces.CatalogManager.IProductGroup) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ShowProductGroupOnMullScreen
        If productGroup Is Nothing Then Return False
        ' Mull product groups are never offered on the mull screen by default.
        ' ShowProductGroupOnQQLMullScreen uses this test in its filter.
        If productGroup.IsMull Then Return False
        Return True
    End Function
    ''Following overriddable function handles each of the sub line product group functionality
    ''Whether it is visible or enabled and returns the right  collection.
    Protected Overridable Function ShowProductGroupOnQQLMullScreen(ByVal lineItem As ILineItem, ByVal productGroups As Interfaces.CatalogManager.IProductGroupCollection) As IEnumerable(Of Interfaces.CatalogManager.IProductGroup) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ShowProductGroupOnQQLMullScreen
        ''Filter generic collections based on product group and then the products on the main line
        Dim prgrprodgroup = From prg In productGroups Where ShowProductGroupOnMullScreen(prg) = True AndAlso prg.ProductGroupSortKey > 0 AndAlso Not prg.IsAccessory

        ' prgrprodgroup is a deferred LINQ query over productGroups. This loop runs it once to
        ' set IsEnabledForDisplay, and whoever enumerates the returned value runs the Where
        ' filter, including ShowProductGroupOnMullScreen, again.
        For Each prg In prgrprodgroup
            ' With no lineitem, the filtered groups are returned with IsEnabledForDisplay left
            ' as it was.
            If Not lineItem Is Nothing Then
                ''Check if the mull product group has any generic items
                If lineItem.MullSubLines.GetVisibleGenericsCollection(prg.ProductGroupID).Count = 0 Then
                    ' A group with no visible generics on the mull sublines stays in the
                    ' result but is disabled.
                    prg.IsEnabledForDisplay = False

                ElseIf lineItem.MullSubLines.JSysDriverCollection.GenericHasJSysDriverRecords Then
                    ' This test does not depend on prg, so when the sublines have J system
                    ' driver records every remaining group is disabled.
                    prg.IsEnabledForDisplay = False
                ElseIf Not lineItem.ProductCatalog.SpecialRules.ProductGroupIsPermittedOnMullSubline(lineItem, prg) Then
                    ' The check goes through the lineitem's own catalog rules rather than Me,
                    ' so the answer comes from whichever ISpecialRules that catalog supplies,
                    ' overrides included.
                    prg.IsEnabledForDisplay = False
                Else
                    prg.IsEnabledForDisplay = True
                End If
            End If
        Next
        ' The returned groups exclude mull groups, accessory groups and groups with a sort key
        ' of zero or below, because the query applies ShowProductGroupOnMullScreen and those
        ' two tests.
        Return prgrprodgroup

    End Function


    Protected Overridable Function ShowQuoteReportMessages(ByVal quote As IQuote, ByVal customerNumber As String) As Collections.Generic.List(Of String) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ShowQuoteReportMessages
        Return Nothing
    End Function


    ''' <summary>
    ''' The default returns a new empty list rather than Nothing, unlike GetFooterNote and
    ''' ShowQuoteReportMessages, which return Nothing.
    ''' </summary>
    Protected Overridable Function ShowSalesMessages(ByVal quote As IQuote) As System.Collections.Generic.List(Of ProductCatalogs.SalesMessagesTypes) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ShowSalesMessages
        'This function will check if any of nessecary catalog specific sales messages needs to be diplayed
        'return a list containing the msg types to be displayed.
        Return New System.Collections.Generic.List(Of ProductCatalogs.SalesMessagesTypes)
    End Function


    Protected Overridable Function ShowSpecialFinishWarning(ByVal specialFinishWarningType As ProductCatalogs.SpecialColorWarningTypes, ByVal quote As IQuote) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ShowSpecialFinishWarning
        Return False

    End Function

    Protected Overridable Function ShowSpecialFinishWarning(ByVal specialFinishWarningType As ProductCatalogs.SpecialColorWarningTypes, ByVal quote As Eltavex.OrderEntry.Services.Interfaces.Strategy.IQuoteStrategy) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.ShowSpecialFinishWarning
        Return False

    End Function

    Protected Overridable Function SpecialDrawingNameLookup(ByVal lineItem As ILineItem) As String Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.SpecialDrawingNameLookup

        Return String.Empty

    End Function

    Protected Overridable ReadOnly Property UseMidevioVisibleRule() As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.UseMidevioVisibleRule
        Get
            Return False
        End Get
    End Property

    Protected Overridable ReadOnly Property UseJAttrPrintData() As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.UseJAttrPrintData
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Performs a string replace on the item response string to remove characters that cannot be copied.
    ''' </summary>
    ''' <param name="detail">the detail which contains the line item</param>
    Protected Overridable Sub CleanClonedItemResponseString(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, ByVal lineItem As ILineItem) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.CleanClonedItemResponseString

    End Sub

    Protected Overridable Sub VersionCodeResstrUpdates(ByVal lineItem As ILineItem) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.VersionCodeResstrUpdates
        'Performs string replacements on the Response String where necessary

    End Sub

    ''' <summary>
    ''' Tries to convert a base36 string to a base10 integer.
    ''' </summary>
    ''' <param name="base36">A string to be converted. Example "16P2"</param>
    ''' <param name="base10">An integer to receive the converted string. Example 2433052</param>
    ''' <param name="attribute">The attribute to be parsed</param>
    ''' <returns>False on error</returns>
    Protected Overridable Function TryConvertBase36ToDecimal(base36 As String, ByRef base10 As Double, attribute As String) As Boolean

        ' This form passes an empty generic and reorders its arguments into the four-argument
        ' form, so catalogs need to override only that one.
        Return TryConvertBase36ToDecimal(String.Empty, attribute, base36, base10)
    End Function

    ''' <summary>
    ''' The base answer is False and base10 keeps whatever the caller passed in, so a caller
    ''' should read base10 only after a True result.
    ''' </summary>
    Protected Overridable Function TryConvertBase36ToDecimal(generic As String, attribute As String, ByVal base36 As String, ByRef base10 As Double) As Boolean

        ''This routine is intended to break down a string of divided numbers and letters to 36 refering to the attribute and letters being the price calc. 
        ''As a very special use case attribute, this will differ between catalogs and there is no break down or division as there is only one way to take
        ''These numbers and letters and divide them into something useful. This was moved until the point when there is a product requirement and an 
        ''actual number of situations to work with.
        Return False

    End Function


    ''' <summary>
    ''' Catalog-specific logic to determine if some values from the measurement device should be applied as default values to an new line item
    ''' </summary>
    Protected Overridable Sub UpdateLineItemFromMeasurementData(ByVal lineitem As ILineItem, ByVal doorcode As String, ByVal measuredWidth As Double, ByVal measuredHeight As Double, ByVal narrowestWidth As Double, ByVal shortestHeight As Double, Optional ByVal hingeXValues As Dictionary(Of String, Double) = Nothing, Optional ByVal strikeXValues As Dictionary(Of String, Double) = Nothing, Optional ByVal doorXValues As Dictionary(Of String, Double) = Nothing, Optional ByVal swing As String = Nothing) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.UpdateLineItemFromMeasurementData

    End Sub

    Protected Overridable Function GetMeasurementDeviceDataForExport(ByVal detail As EltaVex.QuickQuote.Interfaces.OrderEngine.IDetail, ByVal doorCode As String) As Dictionary(Of String, String) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetMeasurementDeviceDataForExport
        ''If possible, only existing logic should be used to prepare data for export, so as to avoid having to manipulate values stored on line items 

        Return Nothing
    End Function

    Protected Overridable Function GetMeasurementDeviceDataForUpdate(ByVal lineItem As ILineItem, ByVal doorCode As String) As Dictionary(Of String, String) Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetMeasurementDeviceDataForUpdate
        ' This function should default to UpdateLineitemFromMeasurementData to avoid modifying the collections used within Quick Quote, otherwise data loss can occur

        Return Nothing
    End Function

    Protected Overridable Function AllowValidationDotpToExcludeValues(ByVal attribute As IAttribute) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.AllowValidationDotpToExcludeValues
        Return True
    End Function

    Protected Overridable Function IsFrameGeneric(ByVal genericName As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.IsFrameGeneric
        Return False
    End Function

    Protected Overridable Function IsHandlesetGeneric(ByVal genericName As String) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.IsHandlesetGeneric
        Return False
    End Function

    ''' <summary>
    ''' Retrieve the units high (sash by sash high) of the current lineitem.  This data is retrieved from the
    ''' existing lineitem array and cannot be called during lineitem entry; the data returned is directly dependent 
    ''' on the data returned from the BOM.
    ''' </summary>
    ''' <param name="lineitem">The current lineitem to retrieve data for.</param>
    ''' <returns>If valid, the Units High value; otherwise, 0 if validation failed.</returns>
    ''' <remarks></remarks>
    Protected Function GetUnitsHigh(ByVal lineitem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem) As Integer Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitsHigh

        ' lineitem and its DrawingInfo are read without a check, so both must be set. Only a
        ' missing graph is turned into 0.
        Dim vertDirGraph As ILineItemDirectedGraph = lineitem.DrawingInfo.LineItemGraph
        If vertDirGraph Is Nothing Then
            ''No graph, no units high
            Return 0
        End If

        ''Get the Units High value from the graph
        Dim verticalGraph = vertDirGraph.GetVerticalSubGraph()
        ' FilterUnitsHigh is Overridable while this method is not, so a catalog changes the
        ' count by overriding the filter step. That step receives the vertical subgraph, not
        ' the whole graph.
        Return Me.FilterUnitsHigh(verticalGraph, String.Empty)
    End Function

    Protected Overridable Function FilterUnitsHigh(ByVal verticalDirGraph As ILineItemDirectedGraph, ByVal filters As String) As Integer Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.FilterUnitsHigh

        Dim leaves As IEnumerable(Of ILineItemNodeBase) = verticalDirGraph.GetLeafNodes
        ' Units high is the largest Count among all paths that GetPathsToNodes returns for
        ' every leaf of the vertical graph. For paths counting 1, 2 and 3 the result is 3. Max
        ' throws on an empty sequence, so a graph with no leaves or no paths raises an
        ' exception here rather than returning 0. Convert.ToInt16 also throws if a count
        ' exceeds 32767.
        Return Convert.ToInt16(leaves.SelectMany(Function(ln) verticalDirGraph.GetPathsToNodes(ln)).Select(Function(ln) ln.Count).Max)
    End Function

    ''' <summary>
    ''' Retrieve the units wide (sash by sash wide) of the current lineitem.  This data is retrieved from the
    ''' existing lineitem array and cannot be called during lineitem entry; the data returned is directly dependent 
    ''' on the data returned from the BOM.
    ''' </summary>
    ''' <param name="lineitem">The current lineitem to retrieve data for.</param>
    ''' <returns>If valid, the Units Wide value; otherwise, 0 if validation failed.</returns>
    ''' <remarks></remarks>
    Protected Function GetUnitsWide(ByVal lineitem As EltaVex.QuickQuote.Interfaces.Attributer.ILineItem) As Integer Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.GetUnitsWide

        ' lineitem and its DrawingInfo must be set, because only a missing graph is turned
        ' into 0.
        Dim horzDirGraph As ILineItemDirectedGraph = lineitem.DrawingInfo.LineItemGraph
        If horzDirGraph Is Nothing Then
            ''No graph, no units wide
            Return 0
        End If

        ''Get the Units Wide value from the graph
        Dim horizontalGraph = horzDirGraph.GetHorizontalSubGraph()
        ' A catalog changes units wide by overriding FilterUnitsWide, which receives the
        ' horizontal subgraph.
        Return Me.FilterUnitsWide(horizontalGraph, String.Empty)
    End Function

    Protected Overridable Function FilterUnitsWide(ByVal horziontalDirGraph As ILineItemDirectedGraph, ByVal filters As String) As Integer Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.FilterUnitsWide

        Dim leaves As IEnumerable(Of ILineItemNodeBase) = horziontalDirGraph.GetLeafNodes
        ' Units wide uses the same rule as FilterUnitsHigh on the horizontal graph: the
        ' largest Count over every path to every leaf, so paths counting 2, 2 and 4 give 4. An
        ' empty sequence makes Max throw instead of returning 0, and a count above 32767
        ' overflows Convert.ToInt16.
        Return Convert.ToInt16(leaves.SelectMany(Function(ln) horziontalDirGraph.GetPathsToNodes(ln)).Select(Function(ln) ln.Count).Max)
    End Function


    Protected Overridable Function AllowZeroPrice(ByVal lineitem As ILineItem) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.AllowZeroPrice
        Return False
    End Function

    Protected Overridable Function SkipDrawing(ByVal lineitem As ILineItem) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.SkipDrawing
        Return False
    End Function

    Protected Overridable Function SkipDrawing(ByVal lineitem As Interfaces.OrderEngine.IDetail) As Boolean Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.ISpecialRules.SkipDrawing
        Return False
    End Function

#End Region

#Region "Fields"

    ''' <summary>
    ''' The designated DataManager. Used for all data queries relating to the catalog/special rules.
    ''' Data managers are defined in \webhandpricers\OrderEntry.Interface\Interfaces\ProductCatalogManagers\IDataManager.vb (up to 2014)
    ''' or in \QuickQuote.Interface\Interfaces\ProductCatalogs\IDataManager.vb (2015 and forward).
    ''' </summary>
    Protected m_dataManager As IDataManager
    Protected m_catalogId As Guid

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The catalog id is the key NetCustomColourCharge reads from the quote. The data manager
    ''' may be Nothing: SingleSublineMullPermitted then returns False, while
    ''' GenericIsPermittedForCustomer goes to its error handler.
    ''' </summary>
    Protected Sub New(ByVal catalogId As Guid, ByVal dataManager As IDataManager)
        Me.m_catalogId = catalogId
        Me.m_dataManager = dataManager
    End Sub

#End Region

End Class
