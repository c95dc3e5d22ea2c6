Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class I18nFImportWizard

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFImportWizard", GetType(I18nFImportWizard).Assembly)
                    resourceMan = temp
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

        Friend Shared ReadOnly Property Action() As String
            Get
                Return ResourceManager.GetString("Action", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Close() As String
            Get
                Return ResourceManager.GetString("Close", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IMPORTED() As String
            Get
                Return ResourceManager.GetString("IMPORTED", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidEntityDetailsText() As String
            Get
                Return ResourceManager.GetString("InvalidEntityDetailsText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidEntityToolTipText() As String
            Get
                Return ResourceManager.GetString("InvalidEntityToolTipText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InvalidEntityToolTipTextMultiple() As String
            Get
                Return ResourceManager.GetString("InvalidEntityToolTipTextMultiple", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ItemNumber() As String
            Get
                Return ResourceManager.GetString("ItemNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoneOfTheSelectedFilesCouldBeImported() As String
            Get
                Return ResourceManager.GetString("NoneOfTheSelectedFilesCouldBeImported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Project() As String
            Get
                Return ResourceManager.GetString("Project", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Reference() As String
            Get
                Return ResourceManager.GetString("Reference", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Status() As String
            Get
                Return ResourceManager.GetString("Status", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingFilesCouldNotBeImported() As String
            Get
                Return ResourceManager.GetString("TheFollowingFilesCouldNotBeImported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Totals() As String
            Get
                Return ResourceManager.GetString("Totals", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
