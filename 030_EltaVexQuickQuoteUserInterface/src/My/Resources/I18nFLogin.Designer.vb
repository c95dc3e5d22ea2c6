Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Class I18nFLogin

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFLogin", GetType(I18nFLogin).Assembly)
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

        Friend Shared ReadOnly Property NoUserName() As String
            Get
                Return ResourceManager.GetString("NoUserName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterAUserNameOrSelectOneFromTheList() As String
            Get
                Return ResourceManager.GetString("PleaseEnterAUserNameOrSelectOneFromTheList", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomerNumberIsBlocked() As String
            Get
                Return ResourceManager.GetString("TheCustomerNumberIsBlocked", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomerNumberWillBlock() As String
            Get
                Return ResourceManager.GetString("TheCustomerNumberWillBlock", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheUserNameYouEnteredIsTooLong() As String
            Get
                Return ResourceManager.GetString("TheUserNameYouEnteredIsTooLong", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UserLogIn() As String
            Get
                Return ResourceManager.GetString("UserLogIn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property UserNameTooLong() As String
            Get
                Return ResourceManager.GetString("UserNameTooLong", resourceCulture)
            End Get
        End Property

    End Class

End Namespace
