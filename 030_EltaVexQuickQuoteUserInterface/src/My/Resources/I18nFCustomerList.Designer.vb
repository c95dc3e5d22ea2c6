Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class I18nFCustomerList

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFCustomerList", GetType(I18nFCustomerList).Assembly)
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

        Friend Shared ReadOnly Property Address() As String
            Get
                Return ResourceManager.GetString("Address", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteCustomer_0_() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteCustomer_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AreYouSureYouWantToDeleteThese_0_Customers() As String
            Get
                Return ResourceManager.GetString("AreYouSureYouWantToDeleteThese_0_Customers", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property City() As String
            Get
                Return ResourceManager.GetString("City", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Contact() As String
            Get
                Return ResourceManager.GetString("Contact", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Customer() As String
            Get
                Return ResourceManager.GetString("Customer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DeleteCustomer() As String
            Get
                Return ResourceManager.GetString("DeleteCustomer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EMail() As String
            Get
                Return ResourceManager.GetString("EMail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExternalAddressBook() As String
            Get
                Return ResourceManager.GetString("ExternalAddressBook", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExternalAddressBookReadOnly() As String
            Get
                Return ResourceManager.GetString("ExternalAddressBookReadOnly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Name() As String
            Get
                Return ResourceManager.GetString("Name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Phone() As String
            Get
                Return ResourceManager.GetString("Phone", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SelectAllContacts() As String
            Get
                Return ResourceManager.GetString("SelectAllContacts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TheFollowingCustomersWillBeDeleted() As String
            Get
                Return ResourceManager.GetString("TheFollowingCustomersWillBeDeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property View() As String
            Get
                Return ResourceManager.GetString("View", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
