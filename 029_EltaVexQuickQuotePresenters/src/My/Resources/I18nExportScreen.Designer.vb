Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class I18nExportScreen
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Presenters.I18nExportScreen", GetType(I18nExportScreen).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property ACustomExportProviderCouldNotBeFoundOrCouldNotBeCreatedCheckTheCustomExportSettingsInTheOptionsScreenAndTryAgain() As String
            Get
                Return ResourceManager.GetString("ACustomExportProviderCouldNotBeFoundOrCouldNotBeCreatedCheckTheCustomExportSetti"& _ 
                        "ngsInTheOptionsScreenAndTryAgain", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnEndCustomerNumberIsRequiredToExportItemsToEltaVexForCustomPricing() As String
            Get
                Return ResourceManager.GetString("AnEndCustomerNumberIsRequiredToExportItemsToEltaVexForCustomPricing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AwaitingResult() As String
            Get
                Return ResourceManager.GetString("AwaitingResult", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Declined() As String
            Get
                Return ResourceManager.GetString("Declined", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Emailed() As String
            Get
                Return ResourceManager.GetString("Emailed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Export() As String
            Get
                Return ResourceManager.GetString("Export", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportCancelled() As String
            Get
                Return ResourceManager.GetString("ExportCancelled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Exported() As String
            Get
                Return ResourceManager.GetString("Exported", resourceCulture)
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
        
        Friend Shared ReadOnly Property ExportedReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ExportedReplacementOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedServiceOrder() As String
            Get
                Return ResourceManager.GetString("ExportedServiceOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedToCustomExportProvider() As String
            Get
                Return ResourceManager.GetString("ExportedToCustomExportProvider", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedToEmail() As String
            Get
                Return ResourceManager.GetString("ExportedToEmail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedToQqeFile() As String
            Get
                Return ResourceManager.GetString("ExportedToQqeFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedToTheCustomPricingWebService() As String
            Get
                Return ResourceManager.GetString("ExportedToTheCustomPricingWebService", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedToTheMeasurementDevice() As String
            Get
                Return ResourceManager.GetString("ExportedToTheMeasurementDevice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportedToTheOrderEntryWebService() As String
            Get
                Return ResourceManager.GetString("ExportedToTheOrderEntryWebService", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportFailed() As String
            Get
                Return ResourceManager.GetString("ExportFailed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property For_0_1_() As String
            Get
                Return ResourceManager.GetString("For_0_1_", resourceCulture)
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
        
        Friend Shared ReadOnly Property ImportedReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ImportedReplacementOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImportedServiceOrder() As String
            Get
                Return ResourceManager.GetString("ImportedServiceOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Incomplete() As String
            Get
                Return ResourceManager.GetString("Incomplete", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoErrorsFound() As String
            Get
                Return ResourceManager.GetString("NoErrorsFound", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NotEmailed() As String
            Get
                Return ResourceManager.GetString("NotEmailed", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NotTransferred() As String
            Get
                Return ResourceManager.GetString("NotTransferred", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoValidQuotesWereFoundForExporting() As String
            Get
                Return ResourceManager.GetString("NoValidQuotesWereFoundForExporting", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Order() As String
            Get
                Return ResourceManager.GetString("Order", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterOrSelectTheFolderWhereTheExportedMeasuringDeviceDataWillBeStored() As String
            Get
                Return ResourceManager.GetString("PleaseEnterOrSelectTheFolderWhereTheExportedMeasuringDeviceDataWillBeStored", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterOrSelectTheFolderWhereTheExportedQuotesWillBeStored() As String
            Get
                Return ResourceManager.GetString("PleaseEnterOrSelectTheFolderWhereTheExportedQuotesWillBeStored", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Processing() As String
            Get
                Return ResourceManager.GetString("Processing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuickQuoteOrder() As String
            Get
                Return ResourceManager.GetString("QuickQuoteOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuickQuoteOrders() As String
            Get
                Return ResourceManager.GetString("QuickQuoteOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Quote() As String
            Get
                Return ResourceManager.GetString("Quote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuoteConvertedToOrder() As String
            Get
                Return ResourceManager.GetString("QuoteConvertedToOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ReadyToExport() As String
            Get
                Return ResourceManager.GetString("ReadyToExport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ReplacementOrder() As String
            Get
                Return ResourceManager.GetString("ReplacementOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Retrying() As String
            Get
                Return ResourceManager.GetString("Retrying", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SeparateOrderSpecialDoorHandlesError() As String
            Get
                Return ResourceManager.GetString("SeparateOrderSpecialDoorHandlesError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ServiceOrder() As String
            Get
                Return ResourceManager.GetString("ServiceOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SubmittedToEltavex() As String
            Get
                Return ResourceManager.GetString("SubmittedToEltavex", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheCustomerIsBlockedInQQ() As String
            Get
                Return ResourceManager.GetString("TheCustomerIsBlockedInQQ", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheCustomExportProviderYouSelectedCanOnlyExportAQuoteOrOrderWhenAllItsLineItemsAreFromTheSameCatalog() As String
            Get
                Return ResourceManager.GetString("TheCustomExportProviderYouSelectedCanOnlyExportAQuoteOrOrderWhenAllItsLineItemsAr"& _ 
                        "eFromTheSameCatalog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheCustomExportProviderYouSelectedCanOnlyExportOneItemAtATime() As String
            Get
                Return ResourceManager.GetString("TheCustomExportProviderYouSelectedCanOnlyExportOneItemAtATime", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheCustomExportProviderYouSelectedCanOnlyExportOrders() As String
            Get
                Return ResourceManager.GetString("TheCustomExportProviderYouSelectedCanOnlyExportOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheExportWasCanceled() As String
            Get
                Return ResourceManager.GetString("TheExportWasCanceled", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheFolderYouSelectedDoesNotExistOrIsUnavailablePleaseSelectAnotherOne() As String
            Get
                Return ResourceManager.GetString("TheFolderYouSelectedDoesNotExistOrIsUnavailablePleaseSelectAnotherOne", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteCouldNotBeExportedToAnEtxFile() As String
            Get
                Return ResourceManager.GetString("TheQuoteCouldNotBeExportedToAnEtxFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteCouldNotBeTransferredToEltaVex() As String
            Get
                Return ResourceManager.GetString("TheQuoteCouldNotBeTransferredToEltaVex", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisQuoteCannotBeTransferredToEltaVexBecauseTheCatalogSettingsPreventIt() As String
            Get
                Return ResourceManager.GetString("ThisQuoteCannotBeTransferredToEltaVexBecauseTheCatalogSettingsPreventIt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Transferred() As String
            Get
                Return ResourceManager.GetString("Transferred", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UnableToExport() As String
            Get
                Return ResourceManager.GetString("UnableToExport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Waiting() As String
            Get
                Return ResourceManager.GetString("Waiting", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WorkInProgress() As String
            Get
                Return ResourceManager.GetString("WorkInProgress", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WritingToFile() As String
            Get
                Return ResourceManager.GetString("WritingToFile", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property YouMustSelectAnExportTypeToContinue() As String
            Get
                Return ResourceManager.GetString("YouMustSelectAnExportTypeToContinue", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
