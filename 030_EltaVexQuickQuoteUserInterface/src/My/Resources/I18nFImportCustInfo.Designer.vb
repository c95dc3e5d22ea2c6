Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class I18nFImportCustInfo

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFImportCustInfo", GetType(I18nFImportCustInfo).Assembly)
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

        Friend Shared ReadOnly Property CustInfoUpdateSuccessful() As String
            Get
                Return ResourceManager.GetString("CustInfoUpdateSuccessful", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CustomerInfoFileFilter() As String
            Get
                Return ResourceManager.GetString("CustomerInfoFileFilter", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnterYourPortalUserNameAndPasswordAndClickGetCustomerInfoToRetrieveYourCustomerInfoFromThePortal() As String
            Get
                Return ResourceManager.GetString("EnterYourPortalUserNameAndPasswordAndClickGetCustomerInfoToRetrieveYourCustomerInfoFromThePortal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NoCustomerInfoFileHasBeenSpecifiedPleaseSelectOrEnterTheNameOfACustomerInfoFileOnYourComputer() As String
            Get
                Return ResourceManager.GetString("NoCustomerInfoFileHasBeenSpecifiedPleaseSelectOrEnterTheNameOfACustomerInfoFileOnYourComputer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property OpenCustomerInfoFile() As String
            Get
                Return ResourceManager.GetString("OpenCustomerInfoFile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomerDataCouldNotBeLoadedPleaseInformPartnersTechSupportAndTryAgainLater() As String
            Get
                Return ResourceManager.GetString("TheCustomerDataCouldNotBeLoadedPleaseInformPartnersTechSupportAndTryAgainLater", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomerInfoFileYouSelectedDoesNotExistOrIsUnreachablePleaseSelectOrEnterTheNameOfAnExistingCustomerInfoFileOnYourComputer() As String
            Get
                Return ResourceManager.GetString("TheCustomerInfoFileYouSelectedDoesNotExistOrIsUnreachablePleaseSelectOrEnterTheNameOfAnExistingCustomerInfoFileOnYourComputer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheCustomerInformationWasGeneratedSuccessfully() As String
            Get
                Return ResourceManager.GetString("TheCustomerInformationWasGeneratedSuccessfully", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFileYouSelectedDoesNotAppearToContainValidCustomerInformationPleaseContactYourLocalSalesRepresentativeOrEmail_0_ToResolveThisIssue() As String
            Get
                Return ResourceManager.GetString("TheFileYouSelectedDoesNotAppearToContainValidCustomerInformationPleaseContactYourLocalSalesRepresentativeOrEmail_0_ToResolveThisIssue", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
