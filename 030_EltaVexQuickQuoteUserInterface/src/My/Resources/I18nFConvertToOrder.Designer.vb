Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nFConvertToOrder
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFConvertToOrder", GetType(I18nFConvertToOrder).Assembly)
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
        
        Friend Shared ReadOnly Property BecauseYouAreA_0_CustomerTheDiscountsOnThisOrderHaveBeenChanged() As String
            Get
                Return ResourceManager.GetString("BecauseYouAreA_0_CustomerTheDiscountsOnThisOrderHaveBeenChanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ChangePONumber() As String
            Get
                Return ResourceManager.GetString("ChangePONumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Close() As String
            Get
                Return ResourceManager.GetString("Close", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConvertedOrders() As String
            Get
                Return ResourceManager.GetString("ConvertedOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DiscountsChanged() As String
            Get
                Return ResourceManager.GetString("DiscountsChanged", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Done() As String
            Get
                Return ResourceManager.GetString("Done", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property EnterTheNewPONumber() As String
            Get
                Return ResourceManager.GetString("EnterTheNewPONumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorsWereEncountered() As String
            Get
                Return ResourceManager.GetString("ErrorsWereEncountered", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LoadingLineItems() As String
            Get
                Return ResourceManager.GetString("LoadingLineItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseNoteThatABuildingTYpeMustBeSetBeforeThisQuote() As String
            Get
                Return ResourceManager.GetString("PleaseNoteThatABuildingTYpeMustBeSetBeforeThisQuote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseNoteThatAConstructionTypeMustBeSetBeforeThisQuote() As String
            Get
                Return ResourceManager.GetString("PleaseNoteThatAConstructionTypeMustBeSetBeforeThisQuote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseNoteThatEachItemRequiresABuildingTypeToBe() As String
            Get
                Return ResourceManager.GetString("PleaseNoteThatEachItemRequiresABuildingTypeToBe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseNoteThatEachItemRequiresAConstructionTypeToBe() As String
            Get
                Return ResourceManager.GetString("PleaseNoteThatEachItemRequiresAConstructionTypeToBe", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseReEnterThePONumber() As String
            Get
                Return ResourceManager.GetString("PleaseReEnterThePONumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PONumberTooLong() As String
            Get
                Return ResourceManager.GetString("PONumberTooLong", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuoteStatusFail() As String
            Get
                Return ResourceManager.GetString("QuoteStatusFail", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuoteStatusPending() As String
            Get
                Return ResourceManager.GetString("QuoteStatusPending", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuoteStatusProcessing() As String
            Get
                Return ResourceManager.GetString("QuoteStatusProcessing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuoteStatusSuccess() As String
            Get
                Return ResourceManager.GetString("QuoteStatusSuccess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RePricing() As String
            Get
                Return ResourceManager.GetString("RePricing", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheFollowingListShowsQuotesByOrderNumber() As String
            Get
                Return ResourceManager.GetString("TheFollowingListShowsQuotesByOrderNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheFollowingQuotesWillBeConvertedToOrders() As String
            Get
                Return ResourceManager.GetString("TheFollowingQuotesWillBeConvertedToOrders", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ThisQuoteWillBeConvertedToAnOrder() As String
            Get
                Return ResourceManager.GetString("ThisQuoteWillBeConvertedToAnOrder", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
