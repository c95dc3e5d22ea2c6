Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class I18nFExportWizard

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFExportWizard", GetType(I18nFExportWizard).Assembly)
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

        Friend Shared ReadOnly Property Proceed() As String
            Get
                Return ResourceManager.GetString("Proceed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property QuickQuoteExportFilesFilter() As String
            Get
                Return ResourceManager.GetString("QuickQuoteExportFilesFilter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SaveExportedFileAs() As String
            Get
                Return ResourceManager.GetString("SaveExportedFileAs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SelectExportLocation() As String
            Get
                Return ResourceManager.GetString("SelectExportLocation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFile_1_AlreadyExists_0_DoYouWishToOverwriteThisFile() As String
            Get
                Return ResourceManager.GetString("TheFile_1_AlreadyExists_0_DoYouWishToOverwriteThisFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VerifyExportToJW() As String
            Get
                Return ResourceManager.GetString("VerifyExportToJW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VerifyJWExport() As String
            Get
                Return ResourceManager.GetString("VerifyJWExport", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
