Namespace My.Resources
'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class I18nFRegistrationInfo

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
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFRegistrationInfo", GetType(I18nFRegistrationInfo).Assembly)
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

    Friend Shared ReadOnly Property _Continue() As String
        Get
            Return ResourceManager.GetString("_Continue", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AnUnexpectedProblemWasEncounteredWhenRetrivingDealerName() As String
        Get
            Return ResourceManager.GetString("AnUnexpectedProblemWasEncounteredWhenRetrivingDealerName", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation() As String
        Get
            Return ResourceManager.GetString("AnUnexpectedProblemWasEncounteredWhenSendingYourRegistrationInformation", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property ByRegisteringYouWillReceiveNewProductAnnouncements() As String
        Get
            Return ResourceManager.GetString("ByRegisteringYouWillReceiveNewProductAnnouncements", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Close() As String
        Get
            Return ResourceManager.GetString("Close", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Connecting() As String
        Get
            Return ResourceManager.GetString("Connecting", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property EmailAndConfirmEmailShouldMatch() As String
        Get
            Return ResourceManager.GetString("EmailAndConfirmEmailShouldMatch", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property EmailShouldBeValidEmailAddress() As String
        Get
            Return ResourceManager.GetString("EmailShouldBeValidEmailAddress", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Initializing() As String
        Get
            Return ResourceManager.GetString("Initializing", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property InvalidDirectCustomerNumber() As String
        Get
            Return ResourceManager.GetString("InvalidDirectCustomerNumber", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property No() As String
        Get
            Return ResourceManager.GetString("No", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property RemindMeLater() As String
        Get
            Return ResourceManager.GetString("RemindMeLater", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property TheDealerNameFieldMustContainAValue() As String
        Get
            Return ResourceManager.GetString("TheDealerNameFieldMustContainAValue", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property TheEmailFieldMustContainAValue() As String
        Get
            Return ResourceManager.GetString("TheEmailFieldMustContainAValue", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property TheTitleFieldMustContainAValue() As String
        Get
            Return ResourceManager.GetString("TheTitleFieldMustContainAValue", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property TheUserNameFieldMustContainAValue() As String
        Get
            Return ResourceManager.GetString("TheUserNameFieldMustContainAValue", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property TheXMLSentToTheWebServiceDidNotProcessCorrectly() As String
        Get
            Return ResourceManager.GetString("TheXMLSentToTheWebServiceDidNotProcessCorrectly", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property UpdatingYourInformationWillEnsureThatYouWillReceiveNewProductAnnouncements() As String
        Get
            Return ResourceManager.GetString("UpdatingYourInformationWillEnsureThatYouWillReceiveNewProductAnnouncements", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property WouldYouLikeToUpdateYourRegistrationInformationFor_0_() As String
        Get
            Return ResourceManager.GetString("WouldYouLikeToUpdateYourRegistrationInformationFor_0_", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Yes() As String
        Get
            Return ResourceManager.GetString("Yes", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property YourRegistrationInformationHasBeenSentSuccessfully() As String
        Get
            Return ResourceManager.GetString("YourRegistrationInformationHasBeenSentSuccessfully", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property YouWillNeedToRegisterTthisCopyOfQuickQuote_0_() As String
        Get
            Return ResourceManager.GetString("YouWillNeedToRegisterTthisCopyOfQuickQuote_0_", resourceCulture)
        End Get
    End Property
End Class
End Namespace
