Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class I18nFImportContacts

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFImportContacts", GetType(I18nFImportContacts).Assembly)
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

        Friend Shared ReadOnly Property ActionColumn_HeaderText1() As String
            Get
                Return ResourceManager.GetString("ActionColumn_HeaderText1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ActionColumn_HeaderText2() As String
            Get
                Return ResourceManager.GetString("ActionColumn_HeaderText2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddressColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("AddressColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CellColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("CellColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CityColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("CityColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ContactColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("ContactColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CountryColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("CountryColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DisplayLabel_Displaying_0_Of_1_Records() As String
            Get
                Return ResourceManager.GetString("DisplayLabel_Displaying_0_Of_1_Records", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EMailAddressColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("EMailAddressColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EndCustomerid_Header_Text() As String
            Get
                Return ResourceManager.GetString("EndCustomerid_Header_Text", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorReasonColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("ErrorReasonColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FaxColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("FaxColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FormTitle_ImportContacts() As String
            Get
                Return ResourceManager.GetString("FormTitle_ImportContacts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MsgboxText_0_ContactRecordsImported() As String
            Get
                Return ResourceManager.GetString("MsgboxText_0_ContactRecordsImported", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NameColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("NameColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PhoneColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("PhoneColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StateColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("StateColumn_HeaderText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ZipColumn_HeaderText() As String
            Get
                Return ResourceManager.GetString("ZipColumn_HeaderText", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
