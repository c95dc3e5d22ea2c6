' Supplies localized text for quote header prompts, tax validation messages and payment labels
' from its own embedded resource file. It keeps a separate lazily built ResourceManager and a
' separate culture override, so it resolves text independently of I18nFQuote. Each String property
' hands a literal key and this class's culture to GetString and returns the raw result.
Namespace My.Resources
    ''' <summary>
    ''' A strongly-typed resource class, for looking up localized strings, etc.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nFQuoteHeader

        ''' <summary>
        ''' This cache is independent of I18nFQuote's, so both classes can hold a manager at the
        ''' same time, each reading a different embedded resource.
        ''' </summary>
        Private Shared resourceMan As Global.System.Resources.ResourceManager

        ''' <summary>
        ''' Nothing by default, which means lookups use CurrentUICulture. Setting I18nFQuote.Culture
        ''' does not change this field, so both must be set to switch every quote text to one
        ''' language.
        ''' </summary>
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        ''' <summary>
        ''' Stops code analysis rule CA1811 from reporting the constructor. The class is used only
        ''' through its Shared members.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Same unlocked lazy creation as in I18nFQuote: concurrent first reads may each
                ' build a manager, and the one assigned last is kept.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' This base name differs from I18nFQuote's. If it does not match an embedded
                    ' manifest name, the first GetString call throws
                    ' MissingManifestResourceException.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFQuoteHeader", GetType(I18nFQuoteHeader).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' A Nothing result means lookups follow the thread's CurrentUICulture.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                ' For example, assigning de-DE makes lookups try de-DE, then de, then the neutral
                ' resources.
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AdditionalFooterInformationForThisQuote() As String
            Get
                Return ResourceManager.GetString("AdditionalFooterInformationForThisQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AdditionalShippingChargesWillApplyContactThePlantForDetails() As String
            Get
                Return ResourceManager.GetString("AdditionalShippingChargesWillApplyContactThePlantForDetails", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddNewCustomer() As String
            Get
                Return ResourceManager.GetString("AddNewCustomer", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' Cash, Check, Credit and OutsideFinancing each have their own key, so every label can be
        ''' translated separately.
        ''' </summary>
        Friend Shared ReadOnly Property Cash() As String
            Get
                Return ResourceManager.GetString("Cash", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Check() As String
            Get
                Return ResourceManager.GetString("Check", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ClickingOKWillRepriceThisQuoteClickCancelToAvoidRepricing() As String
            Get
                Return ResourceManager.GetString("ClickingOKWillRepriceThisQuoteClickCancelToAvoidRepricing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Credit() As String
            Get
                Return ResourceManager.GetString("Credit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CustomerFooter() As String
            Get
                Return ResourceManager.GetString("CustomerFooter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CustomerNumberDescription() As String
            Get
                Return ResourceManager.GetString("CustomerNumberDescription", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoYouWantToSaveTheCurrentTaxesAsTheDefault() As String
            Get
                Return ResourceManager.GetString("DoYouWantToSaveTheCurrentTaxesAsTheDefault", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' I18nFQuote has a key with the same name, but this property reads a different resource
        ''' file, so the two texts can differ per culture.
        ''' </summary>
        Friend Shared ReadOnly Property IsNotOnTheListOfCustomers() As String
            Get
                Return ResourceManager.GetString("IsNotOnTheListOfCustomers", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OrderWillBeRepriced() As String
            Get
                Return ResourceManager.GetString("OrderWillBeRepriced", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OutsideFinancing() As String
            Get
                Return ResourceManager.GetString("OutsideFinancing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PaymentTypeChangeWillClearPreviousValues() As String
            Get
                Return ResourceManager.GetString("PaymentTypeChangeWillClearPreviousValues", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The tax identifier is not inserted here; callers format the text themselves.
        ''' </summary>
        Friend Shared ReadOnly Property PleaseEnterADescriptionForTax_0_() As String
            Get
                Return ResourceManager.GetString("PleaseEnterADescriptionForTax_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterANumericValueFor_0_() As String
            Get
                Return ResourceManager.GetString("PleaseEnterANumericValueFor_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterATaxRateForTax_0_() As String
            Get
                Return ResourceManager.GetString("PleaseEnterATaxRateForTax_0_", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This is separate from the same-named entry in I18nFQuote. Changing one file's text does
        ''' not change the other.
        ''' </summary>
        Friend Shared ReadOnly Property PleaseSelectACustomerFromTheList() As String
            Get
                Return ResourceManager.GetString("PleaseSelectACustomerFromTheList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseUseAValueThatIsGreaterThan200ButLessThan100For_0_() As String
            Get
                Return ResourceManager.GetString("PleaseUseAValueThatIsGreaterThan200ButLessThan100For_0_", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' This is a distinct entry from OrderWillBeRepriced, so quote and order wording are
        ''' maintained separately.
        ''' </summary>
        Friend Shared ReadOnly Property QuoteWillBeRepriced() As String
            Get
                Return ResourceManager.GetString("QuoteWillBeRepriced", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReplaceShipToInformation() As String
            Get
                Return ResourceManager.GetString("ReplaceShipToInformation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveDefaultCustomerTaxes() As String
            Get
                Return ResourceManager.GetString("SaveDefaultCustomerTaxes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SDACodeValidation() As String
            Get
                Return ResourceManager.GetString("SDACodeValidation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SelectEndCustomerNumber() As String
            Get
                Return ResourceManager.GetString("SelectEndCustomerNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShipToCustomer() As String
            Get
                Return ResourceManager.GetString("ShipToCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SoldToCustomer() As String
            Get
                Return ResourceManager.GetString("SoldToCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Taxes() As String
            Get
                Return ResourceManager.GetString("Taxes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TaxRate() As String
            Get
                Return ResourceManager.GetString("TaxRate", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The figure in the key name is not checked by this class. Any change to the limit has to
        ''' be made in the text of each culture file.
        ''' </summary>
        Friend Shared ReadOnly Property TheTaxRateMustBeGreaterThan100() As String
            Get
                Return ResourceManager.GetString("TheTaxRateMustBeGreaterThan100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheTaxRateMustBeLessThan100() As String
            Get
                Return ResourceManager.GetString("TheTaxRateMustBeLessThan100", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' The text is only returned here. Validating the tax rate's input happens elsewhere.
        ''' </summary>
        Friend Shared ReadOnly Property TheTaxRateMustHaveNumericValuesOnly() As String
            Get
                Return ResourceManager.GetString("TheTaxRateMustHaveNumericValuesOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisEltaVexDiscountIsAppliedOnTheIndividualLinesAndNotTheHeader() As String
            Get
                Return ResourceManager.GetString("ThisEltaVexDiscountIsAppliedOnTheIndividualLinesAndNotTheHeader", resourceCulture)
            End Get
        End Property

        ''' <summary>
        ''' If this key is missing from every culture, the lookup returns Nothing and the caller
        ''' receives Nothing.
        ''' </summary>
        Friend Shared ReadOnly Property ThisWillReplaceYourCurrentShipToInformationAreYouSureYouWantToDoThis() As String
            Get
                Return ResourceManager.GetString("ThisWillReplaceYourCurrentShipToInformationAreYouSureYouWantToDoThis", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
