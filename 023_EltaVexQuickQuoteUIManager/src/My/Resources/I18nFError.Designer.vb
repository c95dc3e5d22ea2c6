Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nFError

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UIManager.I18nFError", GetType(I18nFError).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property EncounteredAnUnexpectedErrorCanContinue() As String
            Get
                Return ResourceManager.GetString("EncounteredAnUnexpectedErrorCanContinue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EncounteredAnUnexpectedErrorWillQuit() As String
            Get
                Return ResourceManager.GetString("EncounteredAnUnexpectedErrorWillQuit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorReportLogged() As String
            Get
                Return ResourceManager.GetString("ErrorReportLogged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisErrorHasBeenLogged() As String
            Get
                Return ResourceManager.GetString("ThisErrorHasBeenLogged", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
