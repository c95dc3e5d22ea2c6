Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nRptImport
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.Reports.I18nRptImport", GetType(I18nRptImport).Assembly)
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
        
        Friend Shared ReadOnly Property Customer() As String
            Get
                Return ResourceManager.GetString("Customer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DStatus() As String
            Get
                Return ResourceManager.GetString("DStatus", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportReport() As String
            Get
                Return ResourceManager.GetString("ExportReport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property GFSubTotal() As String
            Get
                Return ResourceManager.GetString("GFSubTotal", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ImportReport() As String
            Get
                Return ResourceManager.GetString("ImportReport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PFOf() As String
            Get
                Return ResourceManager.GetString("PFOf", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PFPage() As String
            Get
                Return ResourceManager.GetString("PFPage", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PHCatalogName() As String
            Get
                Return ResourceManager.GetString("PHCatalogName", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PHCustomer() As String
            Get
                Return ResourceManager.GetString("PHCustomer", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PHPONumber() As String
            Get
                Return ResourceManager.GetString("PHPONumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PHProject() As String
            Get
                Return ResourceManager.GetString("PHProject", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PHQuoteNumber() As String
            Get
                Return ResourceManager.GetString("PHQuoteNumber", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PHReference() As String
            Get
                Return ResourceManager.GetString("PHReference", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PHTotals() As String
            Get
                Return ResourceManager.GetString("PHTotals", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuoteReport() As String
            Get
                Return ResourceManager.GetString("QuoteReport", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuotesExportedStationID_0_() As String
            Get
                Return ResourceManager.GetString("QuotesExportedStationID_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property QuotesImportedStationID_0_() As String
            Get
                Return ResourceManager.GetString("QuotesImportedStationID_0_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheQuoteContainsNoLineItemsSoTheReportWillNotBePrinted() As String
            Get
                Return ResourceManager.GetString("TheQuoteContainsNoLineItemsSoTheReportWillNotBePrinted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property To_1_() As String
            Get
                Return ResourceManager.GetString("To_1_", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Type() As String
            Get
                Return ResourceManager.GetString("Type", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
