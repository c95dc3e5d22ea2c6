Namespace My.Resources
	
	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
	 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Friend Class I18nRptQuoteSummary
		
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
					Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Reports.I18nRptQuoteSummary", GetType(I18nRptQuoteSummary).Assembly)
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
		'  Looks up a localized string similar to Any.
		'</summary>
		Friend Shared ReadOnly Property Any() As String
			Get
				Return ResourceManager.GetString("Any", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to BY.
		'</summary>
		Friend Shared ReadOnly Property [BY]() As String
			Get
				Return ResourceManager.GetString("BY", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Cell No.
		'</summary>
		Friend Shared ReadOnly Property CellNo() As String
			Get
				Return ResourceManager.GetString("CellNo", resourceCulture)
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
		'  Looks up a localized string similar to Exported.
		'</summary>
		Friend Shared ReadOnly Property Exported() As String
			Get
				Return ResourceManager.GetString("Exported", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Imported.
		'</summary>
		Friend Shared ReadOnly Property Imported() As String
			Get
				Return ResourceManager.GetString("Imported", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Order.
		'</summary>
		Friend Shared ReadOnly Property [ORDER]() As String
			Get
				Return ResourceManager.GetString("ORDER", resourceCulture)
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
		'  Looks up a localized string similar to Phone.
		'</summary>
		Friend Shared ReadOnly Property Phone() As String
			Get
				Return ResourceManager.GetString("Phone", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to PO No.
		'</summary>
		Friend Shared ReadOnly Property PoNo() As String
			Get
				Return ResourceManager.GetString("PoNo", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Project Name.
		'</summary>
		Friend Shared ReadOnly Property ProjectName() As String
			Get
				Return ResourceManager.GetString("ProjectName", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Reference.
		'</summary>
		Friend Shared ReadOnly Property Reference() As String
			Get
				Return ResourceManager.GetString("Reference", resourceCulture)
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
		'  Looks up a localized string similar to Sold To.
		'</summary>
		Friend Shared ReadOnly Property SoldTo() As String
			Get
				Return ResourceManager.GetString("SoldTo", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Summary Checking Report.
		'</summary>
		Friend Shared ReadOnly Property SummaryCheckingReport() As String
			Get
				Return ResourceManager.GetString("SummaryCheckingReport", resourceCulture)
			End Get
		End Property
	End Class
End Namespace
