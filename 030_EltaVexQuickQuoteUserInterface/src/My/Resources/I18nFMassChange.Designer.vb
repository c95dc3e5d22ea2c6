Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nFMassChange

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFMassChange", GetType(I18nFMassChange).Assembly)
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

        Friend Shared ReadOnly Property ChangeAll_0_() As String
            Get
                Return ResourceManager.GetString("ChangeAll_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChangeAllForQuote_0_() As String
            Get
                Return ResourceManager.GetString("ChangeAllForQuote_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ChangedDuringChangeAll() As String
            Get
                Return ResourceManager.GetString("ChangedDuringChangeAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CurrentValue() As String
            Get
                Return ResourceManager.GetString("CurrentValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CustomPricingIsRequiredForThisUnit() As String
            Get
                Return ResourceManager.GetString("CustomPricingIsRequiredForThisUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Description() As String
            Get
                Return ResourceManager.GetString("Description", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FailedToPrice() As String
            Get
                Return ResourceManager.GetString("FailedToPrice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Include() As String
            Get
                Return ResourceManager.GetString("Include", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Line() As String
            Get
                Return ResourceManager.GetString("Line", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LineItemID() As String
            Get
                Return ResourceManager.GetString("LineItemID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoadingLineItemsForChangeAll() As String
            Get
                Return ResourceManager.GetString("LoadingLineItemsForChangeAll", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Location() As String
            Get
                Return ResourceManager.GetString("Location", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MC_RESULT_CHANGED() As String
            Get
                Return ResourceManager.GetString("MC_RESULT_CHANGED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MC_RESULT_CUSTOM_PRICE() As String
            Get
                Return ResourceManager.GetString("MC_RESULT_CUSTOM_PRICE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MC_RESULT_DATA_CHANGED() As String
            Get
                Return ResourceManager.GetString("MC_RESULT_DATA_CHANGED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MC_RESULT_FAILED_TO_PRICE() As String
            Get
                Return ResourceManager.GetString("MC_RESULT_FAILED_TO_PRICE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MC_RESULT_NEW_VALUE_NOT_PERMITTED() As String
            Get
                Return ResourceManager.GetString("MC_RESULT_NEW_VALUE_NOT_PERMITTED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MC_RESULT_NOT_ALLOWED_FOR_CUSTOM_DRAWING() As String
            Get
                Return ResourceManager.GetString("MC_RESULT_NOT_ALLOWED_FOR_CUSTOM_DRAWING", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MC_RESULT_NOT_PERMITTED() As String
            Get
                Return ResourceManager.GetString("MC_RESULT_NOT_PERMITTED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewValue() As String
            Get
                Return ResourceManager.GetString("NewValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NOT_ALLOWED() As String
            Get
                Return ResourceManager.GetString("NOT_ALLOWED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OK() As String
            Get
                Return ResourceManager.GetString("OK", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OptionsOrDataHaveChanged() As String
            Get
                Return ResourceManager.GetString("OptionsOrDataHaveChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Status() As String
            Get
                Return ResourceManager.GetString("Status", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnitIsInvalid() As String
            Get
                Return ResourceManager.GetString("UnitIsInvalid", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
