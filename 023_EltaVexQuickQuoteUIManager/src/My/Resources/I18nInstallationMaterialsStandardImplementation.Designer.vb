Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class I18nInstallationMaterialsStandardImplementation

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UIManager.I18nInstallationMaterialsStandardImplementation", GetType(I18nInstallationMaterialsStandardImplementation).Assembly)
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

        Friend Shared ReadOnly Property InstallationMaterials() As String
            Get
                Return ResourceManager.GetString("InstallationMaterials", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property None() As String
            Get
                Return ResourceManager.GetString("None", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ParentPart_0() As String
            Get
                Return ResourceManager.GetString("ParentPart_0", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PartsFound() As String
            Get
                Return ResourceManager.GetString("PartsFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PartsNotFound() As String
            Get
                Return ResourceManager.GetString("PartsNotFound", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _partsNotFound() As String
            Get
                Return ResourceManager.GetString("_partsNotFound", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
