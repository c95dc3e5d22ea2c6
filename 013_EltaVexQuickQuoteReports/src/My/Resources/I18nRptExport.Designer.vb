Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nRptExport
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Reports.I18nRptExport", GetType(I18nRptExport).Assembly)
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
        
        Friend Shared ReadOnly Property CatalogName() As String
            Get
                Return ResourceManager.GetString("CatalogName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Customer() As String
            Get
                Return ResourceManager.GetString("Customer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Line_0_() As String
            Get
                Return ResourceManager.GetString("Line_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LineErrors() As String
            Get
                Return ResourceManager.GetString("LineErrors", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LineNumber() As String
            Get
                Return ResourceManager.GetString("LineNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property OverallTransferErrors() As String
            Get
                Return ResourceManager.GetString("OverallTransferErrors", resourceCulture)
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
        
        Friend Shared ReadOnly Property Project() As String
            Get
                Return ResourceManager.GetString("Project", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuoteErrors() As String
            Get
                Return ResourceManager.GetString("QuoteErrors", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuoteNumber() As String
            Get
                Return ResourceManager.GetString("QuoteNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuotesExportErrorReport() As String
            Get
                Return ResourceManager.GetString("QuotesExportErrorReport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Reference() As String
            Get
                Return ResourceManager.GetString("Reference", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SiteID_0_() As String
            Get
                Return ResourceManager.GetString("SiteID_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Supplier() As String
            Get
                Return ResourceManager.GetString("Supplier", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property To_1_() As String
            Get
                Return ResourceManager.GetString("To_1_", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
