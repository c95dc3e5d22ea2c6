' Abstract base for price formulas; it holds the line item, data manager and catalog info that
' subclasses read when RunFormula sets a price through its ByRef argument. The constructor chooses
' the customer number used for pricing and caches identifiers from the line item. Findjbookadd and
' Findjpricever run fixed fallback searches. Each search tries the most specific key combination
' first and widens toward records stored with a literal "*", with a private Try helper doing each
' single lookup. SetPricingReportData is shared and appends one formatted row to the line item's
' PriceReport and PricingData text. A nested class implements IPriceDriver as a plain property
' bag.
Imports EltaVex.QuickQuote.Interfaces

Public MustInherit Class PriceFormulaBase

    ''' <summary>
    ''' This class contains Formulas used in item pricing
    ''' </summary>
    ''' 

    ' internal variables
    Protected titan_return_value As String

    ''' <summary>
    ''' Used by Findjbookadd to log failures together with all of its arguments, and by
    ''' Findjpricever to warn when every price version search fails.
    ''' </summary>
    Protected m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

    Protected m_lineitem As Interfaces.Attributer.ILineItem
    Protected m_datamanager As DataManagerBase
    Protected m_catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo
    Protected m_dataFolderPath As String
    Protected s_generic_item_no As String
    Protected s_attr_str As String = String.Empty
    Protected s_item As String = String.Empty
    Protected resstr As String = String.Empty
    Protected s_parent As String = "A"
    ''' <summary>
    ''' Customer number used for pricing; the constructor chooses between the charge-to customer and
    ''' the line item's own customer.
    ''' </summary>
    Protected s_cust_no As String
    Protected mcEntity As String

    ''' <summary>
    ''' Subclasses deliver the computed price through the ByRef itemPrice and return a String; the
    ''' base class reads neither.
    ''' </summary>
    Public MustOverride Function RunFormula(ByRef itemPrice As Double) As String

    ''' <summary>
    ''' The constructor dereferences lineitem, lineitem.Settings and catalogInfo, so none of them
    ''' may be Nothing.
    ''' </summary>
    Protected Sub New(lineitem As Interfaces.Attributer.ILineItem, datamanager As DataManagerBase, catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo)
        m_lineitem = lineitem
        m_datamanager = datamanager
        m_catalogInfo = catalogInfo
        m_dataFolderPath = catalogInfo.DataFolderName
        s_generic_item_no = lineitem.GenericItemID
        mcEntity = lineitem.EntityID

        ' The charge-to customer is used only outside both QuickQuote modes, and only when it is
        ' non-empty. For example, in another mode with ChargeCustNumber "C2" and CustomerID "C1",
        ' s_cust_no becomes "C2", while in QuickQuoteLive it is "C1" either way.
        If lineitem.Settings.OperatingMode <> Attributer.OperatingModes.QuickQuote AndAlso
            lineitem.Settings.OperatingMode <> Attributer.OperatingModes.QuickQuoteLive AndAlso
            Not String.IsNullOrEmpty(lineitem.ChargeCustNumber) Then
            s_cust_no = lineitem.ChargeCustNumber
        Else
            s_cust_no = lineitem.CustomerID
        End If

    End Sub
    ''' <summary>
    ''' Appends one row to lineitem.PriceReport and one to lineitem.PricingData, each ending in
    ''' vbNewLine, so repeated calls build the reports row by row. PadRight and PadLeft never
    ''' truncate, so a value longer than its column width pushes the later columns to the right.
    ''' </summary>
    Public Shared Sub SetPricingReportData(lineitem As Interfaces.Attributer.ILineItem, ByVal priceCode As String, ByVal description As String, _
                                     ByVal priceType As String, ByVal addDesc As String, ByVal formulaCode As String, _
                                     ByVal valueCodeA As String, ByVal valueCodeB As String, ByVal addOn As Double)
        ' Any runtime error in this Sub jumps to the ErrorHandler label below.
        On Error GoTo ErrorHandler

        ' PricingData separates its fields with commas, so commas inside the description are
        ' swapped for character code 1 to keep the field count fixed.
        If Not String.IsNullOrEmpty(description) Then description = Replace(description, ",", ChrW(1))

        ' Fixed-width report columns: price code 8, description 20, price type 3, add description
        ' 12, formula code 8, each value code 8, and the add-on right-aligned in 10.
        lineitem.PriceReport &= priceCode.PadRight(8) & "  " _
                            & description.PadRight(20) & "  " & priceType.PadRight(3) _
                            & "  " & addDesc.PadRight(12) & " " & formulaCode.PadRight(8) _
                            & " " & valueCodeA.PadRight(8) & " " & valueCodeB.PadRight(8) _
                            & " " & Format(addOn, "#.0000").PadLeft(10) & vbNewLine

        ' This row has four fields, and the price type is padded to 4 rather than 3. Its format
        ' "#0.0000" always shows a leading digit, so an add-on of 0.5 is written "0.5000" here but
        ' ".5000" under PriceReport's "#.0000".
        lineitem.PricingData &= description.PadRight(20) _
                            & "," & priceType.PadRight(4) & "," & formulaCode.PadRight(8) _
                            & "," & Format(addOn, "#0.0000").PadLeft(10) & vbNewLine

        ' Exit Sub stops normal execution from falling through into the error handler.
        Exit Sub

ErrorHandler:
        ' When HuntERR31.ErrMustStop is True, Resume re-executes the statement that raised the
        ' error. Otherwise the method signature and every argument are passed to
        ' HuntERR31.ErrorIn.
        If HuntERR31.ErrMustStop Then
            Resume
        End If
        HuntERR31.ErrorIn("PriceFormulaBase.SetPricingReportData(lineitem,priceCode,description,priceType,addDesc,formulaCode,valueCodeA,valueCodeB,addOn)",
            New Object() {lineitem, priceCode, description, priceType, addDesc, formulaCode, valueCodeA, valueCodeB, addOn}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the first book-code add charge that matches addDesc, trying eight key combinations
    ''' from most to least specific, or Nothing when none matches. priceVersion only narrows the
    ''' initial load from the data manager.
    ''' </summary>
    Protected Function Findjbookadd(
        ByVal entity As String,
        ByVal promoCodes As String,
        ByVal customerPricingGroup As String,
        ByVal bookcode As String,
        ByVal addDesc As String,
        ByVal priceVersion As String) _
        As Model.IBookCodeAddCharge

        Dim bookadd As Model.IBookCodeAddCharge
        Try
            ' Candidates are loaded once per call, and every fallback below filters this same
            ' list.
            Dim bookcodeAddCharges = m_datamanager.GetBookCodeAddCharges(bookcode, priceVersion)

            ' AM is not calling book % pricing correctly. the variable jpricever is set to ""
            ' all take some values like Entity, description and customer pricing group and check if jbookadd % is available instead of looking for versions. we can use the
            ' versions searhes as last resort.

            bookadd = Nothing

            ' Entity is kept for the first four attempts and replaced by "*" for the last four.
            ' Within each group, promo codes come before an empty promo code, and the exact
            ' customer pricing group comes before "*". For example, with entity "02", a record for
            ' entity "*" with the exact group is reached only after every entity "02" combination
            ' fails.
            If Not TryFindBookCodeAddCharge(bookcodeAddCharges, addDesc, entity, promoCodes, customerPricingGroup, bookadd) Then
                ' These branches have no body because a successful TryFindBookCodeAddCharge call
                ' has already set bookadd by reference; only the final Else needs to act.
                If TryFindBookCodeAddCharge(bookcodeAddCharges, addDesc, entity, promoCodes, "*", bookadd) Then
                ElseIf TryFindBookCodeAddCharge(bookcodeAddCharges, addDesc, entity, String.Empty, customerPricingGroup, bookadd) Then
                ElseIf TryFindBookCodeAddCharge(bookcodeAddCharges, addDesc, entity, String.Empty, "*", bookadd) Then
                ElseIf TryFindBookCodeAddCharge(bookcodeAddCharges, addDesc, "*", promoCodes, customerPricingGroup, bookadd) Then
                ElseIf TryFindBookCodeAddCharge(bookcodeAddCharges, addDesc, "*", promoCodes, "*", bookadd) Then
                ElseIf TryFindBookCodeAddCharge(bookcodeAddCharges, addDesc, "*", String.Empty, customerPricingGroup, bookadd) Then
                ElseIf TryFindBookCodeAddCharge(bookcodeAddCharges, addDesc, "*", String.Empty, "*", bookadd) Then
                Else
                    bookadd = Nothing
                End If
            End If

        Catch ex As Exception
            ' Failures, including those from the data manager load, are logged with every argument
            ' and rethrown, so callers still receive the exception.
            m_logger.ErrorException(String.Format("entity={0}, promoCodes={1}, customerPricingGroup={2}, bookcode={3}, addDesc={4}, priceVersion={5}", entity, promoCodes, customerPricingGroup, bookcode, addDesc, priceVersion), ex)
            Throw
        End Try
        Return bookadd

    End Function

    ''' <summary>
    ''' Filters the list for one key combination and takes the first item left, so the list's order
    ''' decides between equally matching records. Description, entity and pricing group are compared
    ''' ordinally and case-insensitively, so a "*" passed in matches only records that literally
    ''' store "*"; it is not used as a pattern.
    ''' </summary>
    Private Function TryFindBookCodeAddCharge(
        bookcodeAddCharges As List(Of Model.IBookCodeAddCharge),
        addDesc As String,
        entity As String,
        promoCodes As String,
        customerPricingGroup As String,
        ByRef chrg As Model.IBookCodeAddCharge) _
        As Boolean

        ' chrg is reset first so a failed lookup always leaves it Nothing, even if the caller
        ' passed in an earlier value.
        chrg = Nothing

        Dim predicates As New List(Of Predicate(Of Model.IBookCodeAddCharge))
        predicates.Add(Function(bcac) String.Equals(bcac.Description, addDesc, StringComparison.OrdinalIgnoreCase))
        predicates.Add(Function(bcac) String.Equals(bcac.EntityId, entity, StringComparison.OrdinalIgnoreCase))
        predicates.Add(Function(bcac) String.Equals(bcac.CustomerPricingGroup, customerPricingGroup, StringComparison.OrdinalIgnoreCase))

        ' An empty or Nothing promoCodes requires records with no promo code rather than ignoring
        ' promo codes, which is how Findjbookadd reaches promo-free records by passing
        ' String.Empty.
        If String.IsNullOrEmpty(promoCodes) Then
            predicates.Add(Function(bcac) String.IsNullOrEmpty(bcac.PromoCode))
        Else
            predicates.Add(Function(bcac) ComparisonFunctions.Can_Do(promoCodes, bcac.PromoCode))
        End If

        Dim filteredBookcodeAddCharges = ListFunctions.FilterList(bookcodeAddCharges, predicates)

        ' A Nothing result and an empty result are both treated as no match.
        If filteredBookcodeAddCharges IsNot Nothing AndAlso filteredBookcodeAddCharges.Count > 0 Then
            chrg = filteredBookcodeAddCharges(0)
            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' find price versions by criteria
    ''' </summary>
    ''' <param name="versionCode">Price version</param>
    ''' <param name="entityId">Entity ID</param>
    ''' <returns>True if a price version is found, false otherwise.</returns>
    ''' <remarks>
    ''' The search tries the Customer #, then the Charge To Customer #, then any customer,
    ''' each first with the Entity ID param and then with any entity.
    ''' If OperatingMode is quickquote no date is used, otherwise the OrderDate if it exists, today if not.
    ''' </remarks>
    Protected Function Findjpricever(ByVal versionCode As String, ByVal entityId As String) As Boolean

        Dim jpricever As Interfaces.CatalogManager.IPriceVersion

        ' Both customer numbers are read straight from the line item rather than from s_cust_no,
        ' so the charge-to customer is tried here in every operating mode.
        Dim mscustnumber = m_lineitem.CustomerID
        Dim mschrgcustno = m_lineitem.ChargeCustNumber
        Dim msJpvidate As Date = Nothing

        ' In both QuickQuote modes the date stays at Date's default value, which
        ' TryFindPriceVersion treats as no date, so the start and end date checks are skipped.
        If m_lineitem.Settings.OperatingMode = Attributer.OperatingModes.QuickQuote OrElse m_lineitem.Settings.OperatingMode = Attributer.OperatingModes.QuickQuoteLive Then
            msJpvidate = Nothing
        ElseIf m_lineitem.OrderDate <> Nothing Then
            msJpvidate = m_lineitem.OrderDate
        Else
            ' Now carries a time of day, but only its Date part is compared later, so a version
            ' whose end day is today still matches.
            msJpvidate = Now
        End If

        jpricever = Nothing

        ' Each TryFindPriceVersion call sets jpricever by reference on success, so the empty
        ' branches need no body and the first success ends the search.
        If Not TryFindPriceVersion(versionCode, entityId, mscustnumber, msJpvidate, jpricever) Then

            If TryFindPriceVersion(versionCode, "*", mscustnumber, msJpvidate, jpricever) Then

            ElseIf TryFindPriceVersion(versionCode, entityId, mschrgcustno, msJpvidate, jpricever) Then

            ElseIf TryFindPriceVersion(versionCode, "*", mschrgcustno, msJpvidate, jpricever) Then

            ElseIf TryFindPriceVersion(versionCode, entityId, "*", msJpvidate, jpricever) Then

            ElseIf TryFindPriceVersion(versionCode, "*", "*", msJpvidate, jpricever) Then

            Else

                ' Reached only after all six combinations fail, the last of which uses "*" for
                ' both entity and customer.
                m_logger.Warn("A valid price version could not be found.  versionCode={0}, entityId={1}", versionCode, entityId)
                Return False
            End If
        End If

        Return True

    End Function
    '''<summary>
    ''' Finds PriceVersion in m_lineitem.ProductCatalog.PriceVersions that satisfy the search criteria.
    '''</summary>
    '''<param name="versionCode">Price version code</param>
    '''<param name="entityId">e.g. "02"</param>
    '''<param name="customerNumber">Customer number</param>
    '''<param name="transactionDate">Will be used to match against from_date and to_date.  Can be Nothing.</param>
    '''<param name="priceVersion">Set to the Price Version that was found or Nothing if not found.</param>
    '''<returns>True if found</returns>
    '''<remarks>
    ''' 1) Match versionCode to PriceVersion.Version_Code
    ''' 2) Match entityId to PriceVersion.Entity
    ''' 3) Match customerNumber to PriceVersion.cust_no
    ''' </remarks>
    Private Function TryFindPriceVersion(versionCode As String, _
                                        entityId As String, _
                                        customerNumber As String, _
                                        transactionDate As Date, _
                                        ByRef priceVersion As Interfaces.CatalogManager.IPriceVersion) _
                                        As Boolean

        'condition#1 
        Dim pricevers As IEnumerable(Of Interfaces.CatalogManager.IPriceVersion)
        ' A default date means there is no transaction date. Only version code, entity and, unless
        ' SkipPriceVerCustNo is set, customer are matched, with no date range check.
        If transactionDate = Nothing Then
            'condition#2
            If m_lineitem.SkipPriceVerCustNo Then
                pricevers = From pv In m_lineitem.ProductCatalog.PriceVersions
                            Where _
                                String.Equals(pv.VersionCode, versionCode, StringComparison.OrdinalIgnoreCase) _
                            AndAlso _
                                String.Equals(pv.Entity, entityId, StringComparison.OrdinalIgnoreCase)
            Else
                'condition#3 
                pricevers = From pv In m_lineitem.ProductCatalog.PriceVersions
                            Where _
                                String.Equals(pv.VersionCode, versionCode, StringComparison.OrdinalIgnoreCase) _
                            AndAlso _
                                String.Equals(pv.CustomerNumber, customerNumber, StringComparison.OrdinalIgnoreCase) _
                            AndAlso _
                                String.Equals(pv.Entity, entityId, StringComparison.OrdinalIgnoreCase)
            End If
        Else
            'condition#4
            pricevers = From pv In m_lineitem.ProductCatalog.PriceVersions
                        Where _
                            String.Equals(pv.VersionCode, versionCode, StringComparison.OrdinalIgnoreCase) _
                        AndAlso _
                            String.Equals(pv.Entity, entityId, StringComparison.OrdinalIgnoreCase)
            ' With a date, the query is built in stages, and each Skip flag that is False adds one
            ' more Where. The customer, start date and end date checks can therefore each be
            ' turned off independently.
            If m_lineitem.SkipPriceVerCustNo = False Then
                'condition#5
                pricevers = From pv In pricevers
                            Where _
                                String.Equals(pv.CustomerNumber, customerNumber, StringComparison.OrdinalIgnoreCase)
            End If
            ' Both bounds are inclusive and compared by day only. For example, a version running
            ' from day D1 to day D2 matches a transaction at any time on D1 or on D2.
            If m_lineitem.SkipPriceVerFromDate = False Then
                'condition#5
                pricevers = From pv In pricevers
                            Where _
                                pv.StartDate.Date <= transactionDate.Date
            End If
            If m_lineitem.SkipPriceVerToDate = False Then
                'condition#6
                pricevers = From pv In pricevers
                            Where _
                                pv.EndDate.Date >= transactionDate.Date
            End If
        End If

        ' The LINQ query is deferred, so Count and then First each run the filters over
        ' PriceVersions. First returns the earliest match in the catalog's order.
        If Not pricevers Is Nothing AndAlso pricevers.Count > 0 Then
            priceVersion = pricevers.First
            Return True
        End If

        ' priceVersion is set to Nothing on failure, so the caller never keeps a value from an
        ' earlier call.
        priceVersion = Nothing
        Return False

    End Function

#Region "ELTAVEX"
    ''' <summary>
    ''' Plain property bag implementing IPriceDriver. Each public read-write property has a private
    ''' read-only twin that implements the interface member, so code holding only an IPriceDriver
    ''' can read the values but not change them.
    ''' </summary>
    Protected Class PriceFormulaPriceDriver : Implements Interfaces.Model.IPriceDriver
        Private m_addDesc As String = String.Empty
        Private m_codes As String = String.Empty
        Private m_description As String = String.Empty
        Private m_midevioComponent As Boolean = False
        Private m_midevioDescription As String = String.Empty
        Private m_formulaCode As String = String.Empty
        Private m_genericItemID As String = String.Empty
        Private m_genericPattern As String = String.Empty
        Private m_priceCode As String = String.Empty
        Private m_priceType As String = String.Empty
        Private m_priceVersion As String = String.Empty
        Private m_promoCode As String = String.Empty
        ''' <summary>
        ''' The selection and entity fields start as "*" and the other strings start empty, so a
        ''' freshly created driver has no Nothing strings.
        ''' </summary>
        Private m_selMask As String = "*"
        Private m_selType As String = "*"
        Private m_validEntities As String = "*"
        Private m_valueCodeA As String = String.Empty
        Private m_valueCodeB As String = String.Empty

        Public Property AddDesc As String
            Get
                Return m_addDesc
            End Get
            Set(ByVal value As String)
                m_addDesc = value
            End Set
        End Property
        Private ReadOnly Property AddDescIFace As String Implements Interfaces.Model.IPriceDriver.AddDesc
            Get
                Return m_addDesc
            End Get
        End Property

        Public Property Codes As String
            Get
                Return m_codes
            End Get
            Set(ByVal value As String)
                m_codes = value
            End Set
        End Property
        Private ReadOnly Property CodesIFace As String Implements Interfaces.Model.IPriceDriver.Codes
            Get
                Return m_codes
            End Get
        End Property

        Public Property Description As String
            Get
                Return m_description
            End Get
            Set(ByVal value As String)
                m_description = value
            End Set
        End Property
        Private ReadOnly Property DescriptionIFace As String Implements Interfaces.Model.IPriceDriver.Description
            Get
                Return m_description
            End Get
        End Property

        Public Property MIDEVIOComponent As Boolean
            Get
                Return m_midevioComponent
            End Get
            Set(ByVal value As Boolean)
                m_midevioComponent = value
            End Set
        End Property
        Private ReadOnly Property MIDEVIOComponentIFace As Boolean Implements Interfaces.Model.IPriceDriver.MIDEVIOComponent
            Get
                Return m_midevioComponent
            End Get
        End Property

        Public Property MIDEVIODescription As String
            Get
                Return m_midevioDescription
            End Get
            Set(ByVal value As String)
                m_midevioDescription = value
            End Set
        End Property
        Private ReadOnly Property MIDEVIODescriptionIFace As String Implements Interfaces.Model.IPriceDriver.MIDEVIODescription
            Get
                Return m_midevioDescription
            End Get
        End Property

        Public Property FormulaCode As String
            Get
                Return m_formulaCode
            End Get
            Set(ByVal value As String)
                m_formulaCode = value
            End Set
        End Property
        Private ReadOnly Property FormulaCodeIFace As String Implements Interfaces.Model.IPriceDriver.FormulaCode
            Get
                Return m_formulaCode
            End Get
        End Property

        Public Property GenericItemID As String
            Get
                Return m_genericItemID
            End Get
            Set(ByVal value As String)
                m_genericItemID = value
            End Set
        End Property
        Private ReadOnly Property GenericItemIDIFace As String Implements Interfaces.Model.IPriceDriver.GenericItemID
            Get
                Return m_genericItemID
            End Get
        End Property

        Public Property GenericPattern As String
            Get
                Return m_genericPattern
            End Get
            Set(ByVal value As String)
                m_genericPattern = value
            End Set
        End Property
        Private ReadOnly Property GenericPatternIFace As String Implements Interfaces.Model.IPriceDriver.GenericPattern
            Get
                Return m_genericPattern
            End Get
        End Property

        ''' <summary>
        ''' Accepts every line item without examining it, so this driver never filters itself out.
        ''' </summary>
        Public Function IsValidForLineItem(lineitem As Interfaces.Attributer.ILineItem) As Boolean Implements Interfaces.Model.IPriceDriver.IsValidForLineItem
            Return True
        End Function

        Public Property PriceCode As String
            Get
                Return m_priceCode
            End Get
            Set(ByVal value As String)
                m_priceCode = value
            End Set
        End Property
        Private ReadOnly Property PriceCodeIFace As String Implements Interfaces.Model.IPriceDriver.PriceCode
            Get
                Return m_priceCode
            End Get
        End Property

        Public Property PriceType As String
            Get
                Return m_priceType
            End Get
            Set(ByVal value As String)
                m_priceType = value
            End Set
        End Property
        Private ReadOnly Property PriceTypeIFace As String Implements Interfaces.Model.IPriceDriver.PriceType
            Get
                Return m_priceType
            End Get
        End Property

        Public Property PriceVersion As String
            Get
                Return m_priceVersion
            End Get
            Set(ByVal value As String)
                m_priceVersion = value
            End Set
        End Property
        Private ReadOnly Property PriceVersionIFace As String Implements Interfaces.Model.IPriceDriver.PriceVersion
            Get
                Return m_priceVersion
            End Get
        End Property

        Public Property PromoCode As String
            Get
                Return m_promoCode
            End Get
            Set(ByVal value As String)
                m_promoCode = value
            End Set
        End Property
        Private ReadOnly Property PromoCodeIFace As String Implements Interfaces.Model.IPriceDriver.PromoCode
            Get
                Return m_promoCode
            End Get
        End Property

        Public Property SelMask As String
            Get
                Return m_selMask
            End Get
            Set(ByVal value As String)
                m_selMask = value
            End Set
        End Property
        Private ReadOnly Property SelMaskIFace As String Implements Interfaces.Model.IPriceDriver.SelMask
            Get
                Return m_selMask
            End Get
        End Property

        Public Property SelType As String
            Get
                Return m_selType
            End Get
            Set(ByVal value As String)
                m_selType = value
            End Set
        End Property
        Private ReadOnly Property SelTypeIFace As String Implements Interfaces.Model.IPriceDriver.SelType
            Get
                Return m_selType
            End Get
        End Property

        ''' <summary>
        ''' ValidEntities defaults to "*", and IsValidForLineItem does not consult it, so this class
        ''' does not enforce any entity list stored here.
        ''' </summary>
        Public Property ValidEntities As String
            Get
                Return m_validEntities
            End Get
            Set(ByVal value As String)
                m_validEntities = value
            End Set
        End Property
        Private ReadOnly Property ValidEntitiesIFace As String Implements Interfaces.Model.IPriceDriver.ValidEntities
            Get
                Return m_validEntities
            End Get
        End Property

        Public Property ValueCodeA As String
            Get
                Return m_valueCodeA
            End Get
            Set(ByVal value As String)
                m_valueCodeA = value
            End Set
        End Property
        Private ReadOnly Property ValueCodeAIFace As String Implements Interfaces.Model.IPriceDriver.ValueCodeA
            Get
                Return m_valueCodeA
            End Get
        End Property

        Public Property ValueCodeB As String
            Get
                Return m_valueCodeB
            End Get
            Set(ByVal value As String)
                m_valueCodeB = value
            End Set
        End Property
        Private ReadOnly Property ValueCodeBIFace As String Implements Interfaces.Model.IPriceDriver.ValueCodeB
            Get
                Return m_valueCodeB
            End Get
        End Property

    End Class
#End Region

End Class
