Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nFProductIncident
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFProductIncident", GetType(I18nFProductIncident).Assembly)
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
        
        Friend Shared ReadOnly Property Catalog_0_() As String
            Get
                Return ResourceManager.GetString("Catalog_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterAQuantityGreaterThanZero() As String
            Get
                Return ResourceManager.GetString("PleaseEnterAQuantityGreaterThanZero", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheLineNumberFromTheOriginalTitanOrder() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheLineNumberFromTheOriginalTitanOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheOriginalOrderDate() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheOriginalOrderDate", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheOriginalTitanOrderNumber() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheOriginalTitanOrderNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheQuantityOfAffectedUnits() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheQuantityOfAffectedUnits", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterTheWINNumberTheWINNumberMustBe13DigitsLong() As String
            Get
                Return ResourceManager.GetString("PleaseEnterTheWINNumberTheWINNumberMustBe13DigitsLong", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseSelectAProductCatalog() As String
            Get
                Return ResourceManager.GetString("PleaseSelectAProductCatalog", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseSelectAProductGroup() As String
            Get
                Return ResourceManager.GetString("PleaseSelectAProductGroup", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseSelectAtLeastOneFailureCode() As String
            Get
                Return ResourceManager.GetString("PleaseSelectAtLeastOneFailureCode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheOrderDateMustNotBeEarlierThan1950() As String
            Get
                Return ResourceManager.GetString("TheOrderDateMustNotBeEarlierThan1950", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
