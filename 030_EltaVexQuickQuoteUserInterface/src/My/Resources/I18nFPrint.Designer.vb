Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nFPrint
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFPrint", GetType(I18nFPrint).Assembly)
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
        
        Friend Shared ReadOnly Property EMailPDFFiles() As String
            Get
                Return ResourceManager.GetString("EMailPDFFiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ExportPDFFiles() As String
            Get
                Return ResourceManager.GetString("ExportPDFFiles", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PdfFilter() As String
            Get
                Return ResourceManager.GetString("PdfFilter", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrinTItem() As String
            Get
                Return ResourceManager.GetString("PrinTItem", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrintItems() As String
            Get
                Return ResourceManager.GetString("PrintItems", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrintLineItemWindowTitle() As String
            Get
                Return ResourceManager.GetString("PrintLineItemWindowTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrintOrder() As String
            Get
                Return ResourceManager.GetString("PrintOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrintOrderWindowTitle() As String
            Get
                Return ResourceManager.GetString("PrintOrderWindowTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrintQuote() As String
            Get
                Return ResourceManager.GetString("PrintQuote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrintQuoteWindowTitle() As String
            Get
                Return ResourceManager.GetString("PrintQuoteWindowTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ReYourOrder() As String
            Get
                Return ResourceManager.GetString("ReYourOrder", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ReYourQuote() As String
            Get
                Return ResourceManager.GetString("ReYourQuote", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SaveReportAsPDF() As String
            Get
                Return ResourceManager.GetString("SaveReportAsPDF", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WarningPrinterPaperTypeMismatch() As String
            Get
                Return ResourceManager.GetString("WarningPrinterPaperTypeMismatch", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
