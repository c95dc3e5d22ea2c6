Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nHttpRequestStatusMessages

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UIManager.I18nHttpRequestStatusMessages", GetType(I18nHttpRequestStatusMessages).Assembly)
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

        Friend Shared ReadOnly Property Complete() As String
            Get
                Return ResourceManager.GetString("Complete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Initializing() As String
            Get
                Return ResourceManager.GetString("Initializing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidData() As String
            Get
                Return ResourceManager.GetString("InvalidData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Loading() As String
            Get
                Return ResourceManager.GetString("Loading", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LoginNotRecognized() As String
            Get
                Return ResourceManager.GetString("LoginNotRecognized", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoDataReturned() As String
            Get
                Return ResourceManager.GetString("NoDataReturned", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TimeOut() As String
            Get
                Return ResourceManager.GetString("TimeOut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnableToSendRequest() As String
            Get
                Return ResourceManager.GetString("UnableToSendRequest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnexpectedError() As String
            Get
                Return ResourceManager.GetString("UnexpectedError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UrlNotLocated() As String
            Get
                Return ResourceManager.GetString("UrlNotLocated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UrlNotReached() As String
            Get
                Return ResourceManager.GetString("UrlNotReached", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UserAborted() As String
            Get
                Return ResourceManager.GetString("UserAborted", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
