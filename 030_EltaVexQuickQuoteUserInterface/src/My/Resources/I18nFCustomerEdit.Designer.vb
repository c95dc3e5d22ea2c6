Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>  _
    Friend Class I18nFCustomerEdit
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFCustomerEdit", GetType(I18nFCustomerEdit).Assembly)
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
        
        Friend Shared ReadOnly Property PleaseEnterACustomerName() As String
            Get
                Return ResourceManager.GetString("PleaseEnterACustomerName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterADescriptionForTax1() As String
            Get
                Return ResourceManager.GetString("PleaseEnterADescriptionForTax1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterADescriptionForTax2() As String
            Get
                Return ResourceManager.GetString("PleaseEnterADescriptionForTax2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseEnterANumericValueFor_0_() As String
            Get
                Return ResourceManager.GetString("PleaseEnterANumericValueFor_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PleaseUseAValueThatIsGreaterThan200ButLessThan100For_0_() As String
            Get
                Return ResourceManager.GetString("PleaseUseAValueThatIsGreaterThan200ButLessThan100For_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TaxRates() As String
            Get
                Return ResourceManager.GetString("TaxRates", resourceCulture)
            End Get
        End Property
        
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
        
        Friend Shared ReadOnly Property TheTaxRateMustHaveNumericValuesOnly() As String
            Get
                Return ResourceManager.GetString("TheTaxRateMustHaveNumericValuesOnly", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
