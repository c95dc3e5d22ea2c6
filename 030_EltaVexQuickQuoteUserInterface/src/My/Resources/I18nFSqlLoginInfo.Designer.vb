Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class I18nFSqlLoginInfo
        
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFSqlLoginInfo", GetType(I18nFSqlLoginInfo).Assembly)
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
        
        Friend Shared ReadOnly Property AccessToTheInformationInTheDatabaseHasBeenRestricted() As String
            Get
                Return ResourceManager.GetString("AccessToTheInformationInTheDatabaseHasBeenRestricted", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AConnectionToTheDatabaseCouldNotBeEstablished() As String
            Get
                Return ResourceManager.GetString("AConnectionToTheDatabaseCouldNotBeEstablished", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AConnectionToTheServerCouldNotBeEstablished() As String
            Get
                Return ResourceManager.GetString("AConnectionToTheServerCouldNotBeEstablished", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ADatabaseNameIsRequired() As String
            Get
                Return ResourceManager.GetString("ADatabaseNameIsRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AnUnknownErrorHasOccurred() As String
            Get
                Return ResourceManager.GetString("AnUnknownErrorHasOccurred", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property AServerNameIsRequired() As String
            Get
                Return ResourceManager.GetString("AServerNameIsRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ASQLPasswordIsRequired() As String
            Get
                Return ResourceManager.GetString("ASQLPasswordIsRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ASQLUserNameIsRequired() As String
            Get
                Return ResourceManager.GetString("ASQLUserNameIsRequired", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ConnectionSuccessful() As String
            Get
                Return ResourceManager.GetString("ConnectionSuccessful", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheDatabaseDoesNotAppearToBeAValidQuoteDatabase() As String
            Get
                Return ResourceManager.GetString("TheDatabaseDoesNotAppearToBeAValidQuoteDatabase", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property TheLoginInformationIsIncorrect() As String
            Get
                Return ResourceManager.GetString("TheLoginInformationIsIncorrect", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
