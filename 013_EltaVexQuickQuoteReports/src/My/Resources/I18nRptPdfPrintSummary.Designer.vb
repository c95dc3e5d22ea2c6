Namespace My.Resources
	
	<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
	 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>  _
	Friend Class I18nRptPdfPrintSummary
		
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
					Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Reports.I18nRptPdfPrintSummary", GetType(I18nRptPdfPrintSummary).Assembly)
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
		'  Looks up a localized string similar to List and Net prices shown..
		'</summary>
		Friend Shared ReadOnly Property ListAndNetPricesShown() As String
			Get
				Return ResourceManager.GetString("ListAndNetPricesShown", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to List Prices shown only..
		'</summary>
		Friend Shared ReadOnly Property ListPricesOnlyShown() As String
			Get
				Return ResourceManager.GetString("ListPricesOnlyShown", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to Net Prices shown only..
		'</summary>
		Friend Shared ReadOnly Property NetPricesOnlyShown() As String
			Get
				Return ResourceManager.GetString("NetPricesOnlyShown", resourceCulture)
			End Get
		End Property
		
		'<summary>
		'  Looks up a localized string similar to No prices will be shown.
		'</summary>
		Friend Shared ReadOnly Property NoPricesShown() As String
			Get
				Return ResourceManager.GetString("NoPricesShown", resourceCulture)
			End Get
		End Property
	End Class
End Namespace
