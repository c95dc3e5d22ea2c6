Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Class I18nFLicense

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFLicense", GetType(I18nFLicense).Assembly)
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

        Friend Shared ReadOnly Property CancelRequest() As String
            Get
                Return ResourceManager.GetString("CancelRequest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnterYourPortalUserNameAndPasswordAndClickGetLicenseToRetrieveYourLicenseFromThePortal() As String
            Get
                Return ResourceManager.GetString("EnterYourPortalUserNameAndPasswordAndClickGetLicenseToRetrieveYourLicenseFromThePorta" & _
                        "l", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LicenseFileFilter() As String
            Get
                Return ResourceManager.GetString("LicenseFileFilter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoCustomerNumberHasBeenEnteredPleaseEnterYourELTAVEXCustomerNumber() As String
            Get
                Return ResourceManager.GetString("NoCustomerNumberHasBeenEnteredPleaseEnterYourELTAVEXCustomerNumber", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoLicenseFileHasBeenSpecifiedPleaseSelectOrEnterTheNameOfALicenseFileOnYourComputer() As String
            Get
                Return ResourceManager.GetString("NoLicenseFileHasBeenSpecifiedPleaseSelectOrEnterTheNameOfALicenseFileOnYourComputer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OpenLicenseFile() As String
            Get
                Return ResourceManager.GetString("OpenLicenseFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomerNumberYouEnteredCouldNotBeValidated() As String
            Get
                Return ResourceManager.GetString("TheCustomerNumberYouEnteredCouldNotBeValidated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFileYouSelectedDoesNotAppearToContainAValid_0_License() As String
            Get
                Return ResourceManager.GetString("TheFileYouSelectedDoesNotAppearToContainAValid_0_License", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheLicenseDataCouldNotBeLoadedPleaseInformPartnersTechSupportAndTryAgainLater() As String
            Get
                Return ResourceManager.GetString("TheLicenseDataCouldNotBeLoadedPleaseInformPartnersTechSupportAndTryAgainLater", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheLicenseFileYouSelectedDoesNotExistOrIsUnreachablePleaseSelectOrEnterTheNameOfAnExistingLicenseFileOnYourComputer() As String
            Get
                Return ResourceManager.GetString("TheLicenseFileYouSelectedDoesNotExistOrIsUnreachablePleaseSelectOrEnterTheNameOfAnExi" & _
                        "stingLicenseFileOnYourComputer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheLicenseInformationWasGeneratedSuccessfully() As String
            Get
                Return ResourceManager.GetString("TheLicenseInformationWasGeneratedSuccessfully", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheLicenseInformationWasGeneratedSuccessfullyQuickQuoteWillUpdateYourCustomerNumberToMatchTheLicenseInformation() As String
            Get
                Return ResourceManager.GetString("TheLicenseInformationWasGeneratedSuccessfullyQuickQuoteWillUpdateYourCustomerNumberToM" & _
                        "atchTheLicenseInformation", resourceCulture)
            End Get
        End Property
    End Class

End Namespace
