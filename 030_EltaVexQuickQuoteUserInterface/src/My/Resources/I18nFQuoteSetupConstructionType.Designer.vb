Namespace My.Resources
'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class I18nFQuoteSetupConstructionType

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
    End Sub

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFQuoteSetupConstructionType", GetType(I18nFQuoteSetupConstructionType).Assembly)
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

    Friend Shared ReadOnly Property AgreementChecking() As String
        Get
            Return ResourceManager.GetString("AgreementChecking", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property BuildingTypeInstructionText() As String
        Get
            Return ResourceManager.GetString("BuildingTypeInstructionText", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property CA24ResidentialMessageText() As String
        Get
            Return ResourceManager.GetString("CA24ResidentialMessageText", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property CACommericalorUnknownMessageText() As String
        Get
            Return ResourceManager.GetString("CACommericalorUnknownMessageText", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ConstructionTypeInstructionText() As String
        Get
            Return ResourceManager.GetString("ConstructionTypeInstructionText", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property CouldNotGetProjectList() As String
        Get
            Return ResourceManager.GetString("CouldNotGetProjectList", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property CreateProjectNotSucceedAdmin() As String
        Get
            Return ResourceManager.GetString("CreateProjectNotSucceedAdmin", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property CreateProjectNotSucceedForThisCustomer() As String
        Get
            Return ResourceManager.GetString("CreateProjectNotSucceedForThisCustomer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property CustomerNumberIsMissing() As String
        Get
            Return ResourceManager.GetString("CustomerNumberIsMissing", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ErrorOccuredGettingAgreement() As String
        Get
            Return ResourceManager.GetString("ErrorOccuredGettingAgreement", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ErrorOccuredSigningAgreement() As String
        Get
            Return ResourceManager.GetString("ErrorOccuredSigningAgreement", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property NumberOfFloorsInstructionText() As String
        Get
            Return ResourceManager.GetString("NumberOfFloorsInstructionText", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterProjectName() As String
        Get
            Return ResourceManager.GetString("PleaseEnterProjectName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterValidNumberOfFloors() As String
        Get
            Return ResourceManager.GetString("PleaseEnterValidNumberOfFloors", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterValidProjectId() As String
        Get
            Return ResourceManager.GetString("PleaseEnterValidProjectId", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterValidProjectIdWithOutSpaces() As String
        Get
            Return ResourceManager.GetString("PleaseEnterValidProjectIdWithOutSpaces", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ProjecNameInstructionText() As String
        Get
            Return ResourceManager.GetString("ProjecNameInstructionText", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ProjectIdAlreadyExisting() As String
        Get
            Return ResourceManager.GetString("ProjectIdAlreadyExisting", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ProjectIdInstructionText() As String
        Get
            Return ResourceManager.GetString("ProjectIdInstructionText", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SalesuserInvalidCustomerNumber() As String
        Get
            Return ResourceManager.GetString("SalesuserInvalidCustomerNumber", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property SalesuserInvalidCustomerNumberEmpty() As String
        Get
            Return ResourceManager.GetString("SalesuserInvalidCustomerNumberEmpty", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property UnExpectedErrorAgreementGet() As String
        Get
            Return ResourceManager.GetString("UnExpectedErrorAgreementGet", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property UnExpectedErrorAgreementSigning() As String
        Get
            Return ResourceManager.GetString("UnExpectedErrorAgreementSigning", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property UserUniqueEmailAddressInstuctionText() As String
        Get
            Return ResourceManager.GetString("UserUniqueEmailAddressInstuctionText", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property YouMustSelectABuildingTypeBeforeYouCanContinue() As String
        Get
            Return ResourceManager.GetString("YouMustSelectABuildingTypeBeforeYouCanContinue", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property YouMustSelectAConstructionTypeBeforeYouCanContinue() As String
        Get
            Return ResourceManager.GetString("YouMustSelectAConstructionTypeBeforeYouCanContinue", resourceCulture)
        End Get
    End Property
End Class
End Namespace
