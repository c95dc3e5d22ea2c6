Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nExportStatusConstants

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UIManager.I18nExportStatusConstants", GetType(I18nExportStatusConstants).Assembly)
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

        Friend Shared ReadOnly Property Emailed() As String
            Get
                Return ResourceManager.GetString("Emailed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportCancelled() As String
            Get
                Return ResourceManager.GetString("ExportCancelled", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Exported() As String
            Get
                Return ResourceManager.GetString("Exported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExportFailed() As String
            Get
                Return ResourceManager.GetString("ExportFailed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotEmailed() As String
            Get
                Return ResourceManager.GetString("NotEmailed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotTransferred() As String
            Get
                Return ResourceManager.GetString("NotTransferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Processing() As String
            Get
                Return ResourceManager.GetString("Processing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReadyToExport() As String
            Get
                Return ResourceManager.GetString("ReadyToExport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Retrying() As String
            Get
                Return ResourceManager.GetString("Retrying", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Transferred() As String
            Get
                Return ResourceManager.GetString("Transferred", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UnableToExport() As String
            Get
                Return ResourceManager.GetString("UnableToExport", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Waiting() As String
            Get
                Return ResourceManager.GetString("Waiting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property WritingToFile() As String
            Get
                Return ResourceManager.GetString("WritingToFile", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
