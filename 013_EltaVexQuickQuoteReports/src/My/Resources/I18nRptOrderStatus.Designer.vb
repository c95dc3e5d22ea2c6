Namespace My.Resources
	
	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
	 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
	Friend Class I18nRptOrderStatus
		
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
					Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Reports.I18nRptOrderStatus", GetType(I18nRptOrderStatus).Assembly)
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
		'  Looks up a localized string similar to As Of {0}.
		'</summary>
		Friend Shared ReadOnly Property AsOf_0_() As String
			Get
				Return ResourceManager.GetString("AsOf_0_", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Load Date.
		'</summary>
		Friend Shared ReadOnly Property LoadDate() As String
			Get
				Return ResourceManager.GetString("LoadDate", resourceCulture)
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
		'  Looks up a localized string similar to Order Status for Quote.
		'</summary>
		Friend Shared ReadOnly Property OrderStatusForQuote() As String
			Get
				Return ResourceManager.GetString("OrderStatusForQuote", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Request Date.
		'</summary>
		Friend Shared ReadOnly Property RequestDate() As String
			Get
				Return ResourceManager.GetString("RequestDate", resourceCulture)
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
