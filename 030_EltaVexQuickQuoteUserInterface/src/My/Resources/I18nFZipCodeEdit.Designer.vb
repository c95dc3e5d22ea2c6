Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class I18nFZipCodeEdit

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFZipCodeEdit", GetType(I18nFZipCodeEdit).Assembly)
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

        Friend Shared ReadOnly Property AValidCityIsRequired() As String
            Get
                Return ResourceManager.GetString("AValidCityIsRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AValidZipPostalCodeIsRequired() As String
            Get
                Return ResourceManager.GetString("AValidZipPostalCodeIsRequired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OverwriteZipCode() As String
            Get
                Return ResourceManager.GetString("OverwriteZipCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheZipPostalCodeMustBeAtLeast5CharactersLong() As String
            Get
                Return ResourceManager.GetString("TheZipPostalCodeMustBeAtLeast5CharactersLong", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisZipPostalCodeAlreadyExistsEnterADifferentValue() As String
            Get
                Return ResourceManager.GetString("ThisZipPostalCodeAlreadyExistsEnterADifferentValue", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisZipPostalCodeAlreadyExistsWouldYouLikeToOverwriteIt() As String
            Get
                Return ResourceManager.GetString("ThisZipPostalCodeAlreadyExistsWouldYouLikeToOverwriteIt", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
