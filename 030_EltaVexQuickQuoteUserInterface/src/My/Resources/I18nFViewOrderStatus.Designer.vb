Namespace My.Resources
	
	<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
	 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>  _
	Friend Class I18nFViewOrderStatus
		
		Private Shared resourceMan As Global.System.Resources.ResourceManager
		
		Private Shared resourceCulture As Global.System.Globalization.CultureInfo
		
		Friend Sub New()
			MyBase.New
		End Sub
		
		'<summary>
		'  Returns the cached ResourceManager instance used by this class.
		'</summary>
		<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
			Get
				If Object.ReferenceEquals(resourceMan, Nothing) Then
					Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFViewOrderStatus", GetType(I18nFViewOrderStatus).Assembly)
					resourceMan = temp
				End If
				Return resourceMan
			End Get
		End Property
		
		'<summary>
		'  Overrides the current thread's CurrentUICulture property for all
		'  resource lookups using this strongly typed resource class.
		'</summary>
		<Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
		Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
			Get
				Return resourceCulture
			End Get
			Set(ByVal value As Global.System.Globalization.CultureInfo)
				resourceCulture = value
			End Set
		End Property
		
		Friend Shared ReadOnly Property AnErrorHasOccurredWhileAttemptingToRetrieveTheOrderStatusFileCheckWorkOfflineOption() As String
			Get
				Return ResourceManager.GetString("AnErrorHasOccurredWhileAttemptingToRetrieveTheOrderStatusFileCheckWorkOfflineOption", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property AnErrorHasOccurredWhileAttemptingToRetrieveTheOrderStatusFileOther() As String
			Get
				Return ResourceManager.GetString("AnErrorHasOccurredWhileAttemptingToRetrieveTheOrderStatusFileOther", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property Bookcode() As String
			Get
				Return ResourceManager.GetString("Bookcode", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property Complete() As String
			Get
				Return ResourceManager.GetString("Complete", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property CustomerPONumber() As String
			Get
				Return ResourceManager.GetString("CustomerPONumber", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property LastShipment() As String
			Get
				Return ResourceManager.GetString("LastShipment", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property LineItemsFor_0_() As String
			Get
				Return ResourceManager.GetString("LineItemsFor_0_", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property LoadDate() As String
			Get
				Return ResourceManager.GetString("LoadDate", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property No() As String
			Get
				Return ResourceManager.GetString("No", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property NoBookcode() As String
			Get
				Return ResourceManager.GetString("NoBookcode", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property NoInformationWasFoundInTheStatusFileForAnyOfYourOrders() As String
			Get
				Return ResourceManager.GetString("NoInformationWasFoundInTheStatusFileForAnyOfYourOrders", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property NoOrderInformationFound() As String
			Get
				Return ResourceManager.GetString("NoOrderInformationFound", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property NoOrderStatusIsAvailableForCustomerNumber_0_PleaseCheckAgainLater() As String
			Get
				Return ResourceManager.GetString("NoOrderStatusIsAvailableForCustomerNumber_0_PleaseCheckAgainLater", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property Orders() As String
			Get
				Return ResourceManager.GetString("Orders", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property OrdersShowingAll() As String
			Get
				Return ResourceManager.GetString("OrdersShowingAll", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property OrderStatus() As String
			Get
				Return ResourceManager.GetString("OrderStatus", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property OrderStatusAsOf_0_() As String
			Get
				Return ResourceManager.GetString("OrderStatusAsOf_0_", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property ProductNameOrderStatus() As String
			Get
				Return ResourceManager.GetString("ProductNameOrderStatus", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property QuoteNumber() As String
			Get
				Return ResourceManager.GetString("QuoteNumber", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property RequestDate() As String
			Get
				Return ResourceManager.GetString("RequestDate", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property Shipped() As String
			Get
				Return ResourceManager.GetString("Shipped", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property ThereAreNoCustomerNumbersAvailableForWhichOrderStatusCanBeRetrieved() As String
			Get
				Return ResourceManager.GetString("ThereAreNoCustomerNumbersAvailableForWhichOrderStatusCanBeRetrieved", resourceCulture)
			End Get
		End Property
		
		Friend Shared ReadOnly Property Yes() As String
			Get
				Return ResourceManager.GetString("Yes", resourceCulture)
			End Get
		End Property
	End Class
End Namespace
