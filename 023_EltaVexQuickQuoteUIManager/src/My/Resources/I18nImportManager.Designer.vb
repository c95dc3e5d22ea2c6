Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nImportManager

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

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
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UIManager.I18nImportManager", GetType(I18nImportManager).Assembly)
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
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property ANewQuoteNumberWasAssignedToThisQuoteBecauseQuote_0_AlreadyExisted() As String
            Get
                Return ResourceManager.GetString("ANewQuoteNumberWasAssignedToThisQuoteBecauseQuote_0_AlreadyExisted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CantImportBecauseLicenseFileDoesNotSupportImportingQuotesForThisCustomer() As String
            Get
                Return ResourceManager.GetString("CantImportBecauseLicenseFileDoesNotSupportImportingQuotesForThisCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CantImportDueToEntityConflict() As String
            Get
                Return ResourceManager.GetString("CantImportDueToEntityConflict", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CantImportUsingExistingQuoteNumber() As String
            Get
                Return ResourceManager.GetString("CantImportUsingExistingQuoteNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CustomerNumberDescription() As String
            Get
                Return ResourceManager.GetString("CustomerNumberDescription", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportedOrder() As String
            Get
                Return ResourceManager.GetString("ExportedOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportedQuote() As String
            Get
                Return ResourceManager.GetString("ExportedQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportedServiceOrder() As String
            Get
                Return ResourceManager.GetString("ExportedServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ImportedFrom() As String
            Get
                Return ResourceManager.GetString("ImportedFrom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ImportedOrder() As String
            Get
                Return ResourceManager.GetString("ImportedOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ImportedQuote() As String
            Get
                Return ResourceManager.GetString("ImportedQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ImportedServiceOrder() As String
            Get
                Return ResourceManager.GetString("ImportedServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ImportFailed() As String
            Get
                Return ResourceManager.GetString("ImportFailed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LicenseFileDoesNotSupportImportingQuotesForThisCustomer() As String
            Get
                Return ResourceManager.GetString("LicenseFileDoesNotSupportImportingQuotesForThisCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Order() As String
            Get
                Return ResourceManager.GetString("Order", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Quote() As String
            Get
                Return ResourceManager.GetString("Quote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property QuoteAlreadyExistsNewQuote() As String
            Get
                Return ResourceManager.GetString("QuoteAlreadyExistsNewQuote", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SelectEndCustomerNumber() As String
            Get
                Return ResourceManager.GetString("SelectEndCustomerNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ServiceOrder() As String
            Get
                Return ResourceManager.GetString("ServiceOrder", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomDrawingFileWasNotFoundInTheDirectory() As String
            Get
                Return ResourceManager.GetString("TheCustomDrawingFileWasNotFoundInTheDirectory", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheQuote_0_AlreadyExistsItDidNotExistAtTheBeginningOfTheImportProcess() As String
            Get
                Return ResourceManager.GetString("TheQuote_0_AlreadyExistsItDidNotExistAtTheBeginningOfTheImportProcess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheTITANCommentCodeWasntRecognized() As String
            Get
                Return ResourceManager.GetString("TheTITANCommentCodeWasntRecognized", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteWasCreatedWithACatalogThatIsNotInstalled() As String
            Get
                Return ResourceManager.GetString("ThisQuoteWasCreatedWithACatalogThatIsNotInstalled", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisQuoteWasOverwrittenByTheImportedQuote() As String
            Get
                Return ResourceManager.GetString("ThisQuoteWasOverwrittenByTheImportedQuote", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
