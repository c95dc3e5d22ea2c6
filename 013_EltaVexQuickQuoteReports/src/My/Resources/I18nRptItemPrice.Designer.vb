Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nRptItemPrice
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Reports.I18nRptItemPrice", GetType(I18nRptItemPrice).Assembly)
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
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property Discount1() As String
            Get
                Return ResourceManager.GetString("Discount1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Discount2() As String
            Get
                Return ResourceManager.GetString("Discount2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Discount3() As String
            Get
                Return ResourceManager.GetString("Discount3", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Formula() As String
            Get
                Return ResourceManager.GetString("Formula", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemDescription() As String
            Get
                Return ResourceManager.GetString("ItemDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ItemPricingReport() As String
            Get
                Return ResourceManager.GetString("ItemPricingReport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Line() As String
            Get
                Return ResourceManager.GetString("Line", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ListPrice() As String
            Get
                Return ResourceManager.GetString("ListPrice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Location() As String
            Get
                Return ResourceManager.GetString("Location", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NetPrice() As String
            Get
                Return ResourceManager.GetString("NetPrice", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Page() As String
            Get
                Return ResourceManager.GetString("Page", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PageOf() As String
            Get
                Return ResourceManager.GetString("PageOf", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PriceCode() As String
            Get
                Return ResourceManager.GetString("PriceCode", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PriceDescription() As String
            Get
                Return ResourceManager.GetString("PriceDescription", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PriceDriver() As String
            Get
                Return ResourceManager.GetString("PriceDriver", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Totals() As String
            Get
                Return ResourceManager.GetString("Totals", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Type() As String
            Get
                Return ResourceManager.GetString("Type", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ValueCodeA() As String
            Get
                Return ResourceManager.GetString("ValueCodeA", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ValueCodeB() As String
            Get
                Return ResourceManager.GetString("ValueCodeB", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Version_0_() As String
            Get
                Return ResourceManager.GetString("Version_0_", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
