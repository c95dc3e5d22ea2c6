Namespace My.Resources
'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class I18nFServiceOrderHeader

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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFServiceOrderHeader", GetType(I18nFServiceOrderHeader).Assembly)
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

    Friend Shared ReadOnly Property AdditionalShippingChargesWillApplyContactThePlantForDetails() As String
        Get
            Return ResourceManager.GetString("AdditionalShippingChargesWillApplyContactThePlantForDetails", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AreYouSureYouWantToDeleteThisProductThisOperationCannotBeUndone() As String
        Get
            Return ResourceManager.GetString("AreYouSureYouWantToDeleteThisProductThisOperationCannotBeUndone", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AssociatingThisServiceCaseWithAnExistingServiceCase() As String
        Get
            Return ResourceManager.GetString("AssociatingThisServiceCaseWithAnExistingServiceCase", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ChangingTheChargedServiceFlagRequiresReprice() As String
        Get
            Return ResourceManager.GetString("ChangingTheChargedServiceFlagRequiresReprice", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property DeleteProduct() As String
        Get
            Return ResourceManager.GetString("DeleteProduct", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseCorrectAllProductIncidentErrors() As String
        Get
            Return ResourceManager.GetString("PleaseCorrectAllProductIncidentErrors", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterAProductIncident() As String
        Get
            Return ResourceManager.GetString("PleaseEnterAProductIncident", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheCaseNumber() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheCaseNumber", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheContactsEMailAddress() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheContactsEMailAddress", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheContactsFirstName() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheContactsFirstName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheContactsLastName() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheContactsLastName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheContactsPhoneNumber() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheContactsPhoneNumber", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheOwnersDayPhone() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheOwnersDayPhone", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheOwnersFirstName() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheOwnersFirstName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheOwnersLastName() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheOwnersLastName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheStructuresAddress() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheStructuresAddress", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheStructuresCity() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheStructuresCity", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheStructuresCountry() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheStructuresCountry", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheStructuresPostalCode() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheStructuresPostalCode", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheStructuresProvince() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheStructuresProvince", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheStructuresState() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheStructuresState", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property PleaseEnterTheStructuresZipCode() As String
        Get
            Return ResourceManager.GetString("PleaseEnterTheStructuresZipCode", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ShippingMethodGround() As String
        Get
            Return ResourceManager.GetString("ShippingMethodGround", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ShippingMethodNextDay() As String
        Get
            Return ResourceManager.GetString("ShippingMethodNextDay", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ShippingMethodPriority() As String
        Get
            Return ResourceManager.GetString("ShippingMethodPriority", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ShipToCustomer() As String
        Get
            Return ResourceManager.GetString("ShipToCustomer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ShipToOther() As String
        Get
            Return ResourceManager.GetString("ShipToOther", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ShipToStructure() As String
        Get
            Return ResourceManager.GetString("ShipToStructure", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property State() As String
        Get
            Return ResourceManager.GetString("State", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property StProv() As String
        Get
            Return ResourceManager.GetString("StProv", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Zip() As String
        Get
            Return ResourceManager.GetString("Zip", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ZipPC() As String
        Get
            Return ResourceManager.GetString("ZipPC", resourceCulture)
        End Get
    End Property
End Class
End Namespace
