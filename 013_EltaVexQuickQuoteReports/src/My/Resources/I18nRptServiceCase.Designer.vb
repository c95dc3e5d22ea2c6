Namespace My.Resources
	
	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
	 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Friend Class I18nRptServiceCase
		
		Private Shared resourceMan As Global.System.Resources.ResourceManager
		
		Private Shared resourceCulture As Global.System.Globalization.CultureInfo
		
		<Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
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
					Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Reports.I18nRptServiceCase", GetType(I18nRptServiceCase).Assembly)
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
			Set
				resourceCulture = value
			End Set
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Builder.
		'</summary>
		Friend Shared ReadOnly Property Builder() As String
			Get
				Return ResourceManager.GetString("Builder", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Comments.
		'</summary>
		Friend Shared ReadOnly Property Comments() As String
			Get
				Return ResourceManager.GetString("Comments", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Contact.
		'</summary>
		Friend Shared ReadOnly Property Contact() As String
			Get
				Return ResourceManager.GetString("Contact", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Customer Site.
		'</summary>
		Friend Shared ReadOnly Property CustomerSite() As String
			Get
				Return ResourceManager.GetString("CustomerSite", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Drawings are for visual reference only and may not be to exact scale. All orders are subject to review by.
		'</summary>
		Friend Shared ReadOnly Property DrawingsAreForVisualReferenceOnlyAndMayNotBeToExactScaleAllOrdersAreSubjectToReviewBy() As String
			Get
				Return ResourceManager.GetString("DrawingsAreForVisualReferenceOnlyAndMayNotBeToExactScaleAllOrdersAreSubjectToReviewBy", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Failure.
		'</summary>
		Friend Shared ReadOnly Property Failure() As String
			Get
				Return ResourceManager.GetString("Failure", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Ground/Next Truck.
		'</summary>
		Friend Shared ReadOnly Property GroundNextTruck() As String
			Get
				Return ResourceManager.GetString("GroundNextTruck", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Homeowner.
		'</summary>
		Friend Shared ReadOnly Property HomeOwner() As String
			Get
				Return ResourceManager.GetString("HomeOwner", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Home Structure.
		'</summary>
		Friend Shared ReadOnly Property HomeStructure() As String
			Get
				Return ResourceManager.GetString("HomeStructure", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Last Modified {0}.
		'</summary>
		Friend Shared ReadOnly Property LastModified_0_() As String
			Get
				Return ResourceManager.GetString("LastModified_0_", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Line.
		'</summary>
		Friend Shared ReadOnly Property Line() As String
			Get
				Return ResourceManager.GetString("Line", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Location.
		'</summary>
		Friend Shared ReadOnly Property Location() As String
			Get
				Return ResourceManager.GetString("Location", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Next Day.
		'</summary>
		Friend Shared ReadOnly Property NextDay() As String
			Get
				Return ResourceManager.GetString("NextDay", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to No.
		'</summary>
		Friend Shared ReadOnly Property No() As String
			Get
				Return ResourceManager.GetString("No", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Order.
		'</summary>
		Friend Shared ReadOnly Property Order() As String
			Get
				Return ResourceManager.GetString("Order", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Original Date.
		'</summary>
		Friend Shared ReadOnly Property OriginalDate() As String
			Get
				Return ResourceManager.GetString("OriginalDate", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Other.
		'</summary>
		Friend Shared ReadOnly Property Other() As String
			Get
				Return ResourceManager.GetString("Other", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Page {0} of.
		'</summary>
		Friend Shared ReadOnly Property PageOf() As String
			Get
				Return ResourceManager.GetString("PageOf", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Product Groups.
		'</summary>
		Friend Shared ReadOnly Property ProductGroups() As String
			Get
				Return ResourceManager.GetString("ProductGroups", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Products.
		'</summary>
		Friend Shared ReadOnly Property Products() As String
			Get
				Return ResourceManager.GetString("Products", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Products Installed.
		'</summary>
		Friend Shared ReadOnly Property ProductsInstalled() As String
			Get
				Return ResourceManager.GetString("ProductsInstalled", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Qty.
		'</summary>
		Friend Shared ReadOnly Property Qty() As String
			Get
				Return ResourceManager.GetString("Qty", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Quote Date {0}.
		'</summary>
		Friend Shared ReadOnly Property QuoteDate_0_() As String
			Get
				Return ResourceManager.GetString("QuoteDate_0_", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Service Case Information.
		'</summary>
		Friend Shared ReadOnly Property ServiceCaseInformation() As String
			Get
				Return ResourceManager.GetString("ServiceCaseInformation", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Service Order No.
		'</summary>
		Friend Shared ReadOnly Property ServiceOrderNo() As String
			Get
				Return ResourceManager.GetString("ServiceOrderNo", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Shipping Method.
		'</summary>
		Friend Shared ReadOnly Property ShippingMethod() As String
			Get
				Return ResourceManager.GetString("ShippingMethod", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Ship To.
		'</summary>
		Friend Shared ReadOnly Property ShipTo() As String
			Get
				Return ResourceManager.GetString("ShipTo", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to 2-3 Day Priority.
		'</summary>
		Friend Shared ReadOnly Property TwoThreeDayPriority() As String
			Get
				Return ResourceManager.GetString("TwoThreeDayPriority", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Yes.
		'</summary>
		Friend Shared ReadOnly Property Yes() As String
			Get
				Return ResourceManager.GetString("Yes", resourceCulture)
			End Get
		End Property
	End Class
End Namespace
