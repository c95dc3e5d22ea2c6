Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nPrintScales

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UIManager.I18nPrintScales", GetType(I18nPrintScales).Assembly)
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

        Friend Shared ReadOnly Property FitToPage() As String
            Get
                Return ResourceManager.GetString("FitToPage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneEighth() As String
            Get
                Return ResourceManager.GetString("OneEighth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneFourth() As String
            Get
                Return ResourceManager.GetString("OneFourth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneHalf() As String
            Get
                Return ResourceManager.GetString("OneHalf", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OneSixteenth() As String
            Get
                Return ResourceManager.GetString("OneSixteenth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SixInch() As String
            Get
                Return ResourceManager.GetString("SixInch", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Standard() As String
            Get
                Return ResourceManager.GetString("Standard", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThreeInch() As String
            Get
                Return ResourceManager.GetString("ThreeInch", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
