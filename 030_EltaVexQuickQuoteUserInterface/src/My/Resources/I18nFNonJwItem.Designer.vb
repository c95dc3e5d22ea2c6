Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class I18nFNonJwItem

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFNonJwItem", GetType(I18nFNonJwItem).Assembly)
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

        Friend Shared ReadOnly Property ADescriptionIsRequiredForThisLineItem() As String
            Get
                Return ResourceManager.GetString("ADescriptionIsRequiredForThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ANetUnitPriceIsRequired() As String
            Get
                Return ResourceManager.GetString("ANetUnitPriceIsRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ApplyTax1_0_() As String
            Get
                Return ResourceManager.GetString("ApplyTax1_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ApplyTax2_0_() As String
            Get
                Return ResourceManager.GetString("ApplyTax2_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AQuantityGreaterThanZeroIsRequired() As String
            Get
                Return ResourceManager.GetString("AQuantityGreaterThanZeroIsRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DescriptionRequired() As String
            Get
                Return ResourceManager.GetString("DescriptionRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InTheSpaceBelowYouMayAddANon_0_LineItem() As String
            Get
                Return ResourceManager.GetString("InTheSpaceBelowYouMayAddANon_0_LineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidNetUnitPrice() As String
            Get
                Return ResourceManager.GetString("InvalidNetUnitPrice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidQuantity() As String
            Get
                Return ResourceManager.GetString("InvalidQuantity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Non_0_Item() As String
            Get
                Return ResourceManager.GetString("Non_0_Item", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Non_0_LineItem() As String
            Get
                Return ResourceManager.GetString("Non_0_LineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NonTaxableDetailDescription() As String
            Get
                Return ResourceManager.GetString("NonTaxableDetailDescription", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
