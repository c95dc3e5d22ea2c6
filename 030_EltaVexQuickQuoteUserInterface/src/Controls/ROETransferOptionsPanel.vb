' Edits the order-entry transfer options: the convert-to-order address block, the site ID, the
' proxy settings and an optional custom export provider, all backed by one shared FOptionsData
' object. LoadOptions copies that object into the controls, ValidatePanel checks them,
' UpdateOptionsInMemory writes the controls back into the object, and TrySaveToDisk copies the
' object into an ISettings instance. The last two steps must run in that order, because
' TrySaveToDisk reads only the data object and never the controls. The custom export part keeps a
' property dictionary and a provider instance stored in the Configure button's Tag. Several event
' handlers and validation routines read and update these. LoadOptions also fetches the warning
' icons, so it has to run before any routine that shows them.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces.CustomExport
Imports EltaVex.QuickQuote.UserInterface.My.Resources

Namespace Controls
Friend Class ROETransferOptionsPanel
    Inherits FOptionsUserControlBase

#Region "Fields"
    Public Const UserControlName As String = "ROETransferOptionsPanel"

    ''' <summary>
    ''' Property bag of the selected export provider. LoadOptions fills it, the Configure button
    ''' reads it into the provider and writes it back, and UpdateOptionsInMemory serializes it. When
    ''' no providers exist it is cleared if present, or left as Nothing.
    ''' </summary>
    Private m_customExportProperties As Specialized.StringDictionary
    ''' <summary>
    ''' Both icons are fetched by key from ilsOptions in LoadOptions and stay Nothing until then.
    ''' </summary>
    Private m_iconExclamation As Image
    Private m_iconInformation As Image

    ''' <summary>
    ''' Read once at construction; only its company short name is used, inside the site ID error
    ''' message.
    ''' </summary>
    Private m_config As Interfaces.IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
    Private m_proxyType As Enumerations.EProxyType

    ''' <summary>
    ''' Catalogs from this manager are matched by their Index to positions in m_catalogData when
    ''' SetRoeCtrlsEnabledState decides whether the email box is enabled.
    ''' </summary>
    Private m_catalogManager As ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    ''' <summary>
    ''' Assigned only when at least one catalog exists. With zero catalogs it stays Nothing, but it
    ''' is then never read, because the loop that indexes it has nothing to iterate.
    ''' </summary>
    Private m_catalogData As List(Of FOptionsData.TCatalogData)

    ''' <summary>
    ''' Kept in step with the use-custom-export checkbox by its CheckStateChanged handler;
    ''' ValidatePanel reads it.
    ''' </summary>
    Private m_useCustomExportMethod As Boolean
    Private m_roeTransferIsLoading As Boolean = True
    Private m_visibleChangedCount As Integer = 0

    Private m_roeChanged As Boolean

    ''' <summary>
    ''' The options object shared with the caller: loaded from, written to and saved from by every
    ''' data path in this panel.
    ''' </summary>
    Private m_userControlData As FOptionsData

    ''' <summary>
    ''' Character codes that bound the ranges in the site ID key filter: 32 is space, 48 to 57 are
    ''' digits, 65 to 90 are upper-case letters and 97 to 122 are lower-case letters.
    ''' </summary>
    Private Const mc_AscBksp As Byte = 8
    Private Const mc_AscSpace As Byte = 32
    Private Const mc_Asc0 As Byte = 48
    Private Const mc_Asc9 As Byte = 57
    Private Const mc_AscAupper As Byte = 65
    Private Const mc_AscZupper As Byte = 90
    Private Const mc_AscAlower As Byte = 97
    Private Const mc_AscZlower As Byte = 122

    ''' <summary>
    ''' Despite its name, this holds the customer number string taken from the options data in
    ''' LoadOptions, not a text box.
    ''' </summary>
    Private m_customerNumberTextBox As String
#End Region

#Region " Properties "

    ''' <summary>
    ''' Returns the customer number captured by LoadOptions, and Nothing before LoadOptions has run.
    ''' </summary>
    Public ReadOnly Property CustomerNumberTextBox As String
        Get
            Return Me.m_customerNumberTextBox
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the checkbox state; ValidatePanel combines it with the custom export check result.
    ''' </summary>
    Public Property UseCustomExportMethod As Boolean
        Get
            Return Me.m_useCustomExportMethod
        End Get
        Set(value As Boolean)
            Me.m_useCustomExportMethod = value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Keeps the shared options object and the parent's image list. It then sizes each section
    ''' header label to its text and stretches the matching line label across the space left for
    ''' that section.
    ''' </summary>
    Public Sub New(myData As FOptionsData, parentILSOptions As ImageList)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_userControlData = myData

        ' Catalog data is taken only when catalogs exist; otherwise the field stays Nothing.
        If m_catalogManager.Catalogs.Count > 0 Then
            Me.m_catalogData = myData.CatalogDataList
        End If

        ' Replaces the designer's image list with the parent's one, so LoadOptions can find the
        ' icons by key.
        Me.ilsOptions = parentILSOptions

        '-----------------------------------------------------------------------------
        ' Right justify the labels and line up the line labels to their respective
        ' labels.
        '-----------------------------------------------------------------------------
On Error GoTo ErrorHandler


        ' Control.Right is the panel's right edge in its parent's coordinates. The right-column
        ' sections (site information and proxy) stretch their lines to this edge.
        Dim pnlRight As Integer = Me.Right

        ' The Graphics object is used only to measure label text, and Using disposes it when the
        ' block ends.
        Using altGraph As Graphics = Me.CreateGraphics
            'Now determine the amount to extend the horizontal lines between the labels.
            Dim lblRight As Integer = Me.uxConvertToOrderEnabledCheckBox.Left - 8
            ' The final limit for the left-column headers is 8 pixels before the site information
            ' label. For example, with that label at left 300 the limit is 292, and a header
            ' starting at 12 gets 280 pixels.
            lblRight = Me.uxSiteInformationLabel.Left - 8

            'Adjust the width of the labels and lines based on the new left.
            Me.uxConvertToOrderLabel.Width = altGraph.MeasureString(Me.uxConvertToOrderLabel.Text, Me.uxConvertToOrderLabel.Font).ToSize.Width + 4
            ' The helper receives the line label, the header label and the width available from
            ' the header's left edge up to the column limit.
            ControlFunctions.AdjustSectionHeader(Me.uxConvertToOrderLineLabel, Me.uxConvertToOrderLabel, lblRight - Me.uxConvertToOrderLabel.Left)

            'Adjust the width of the labels and lines based on the new left.
            Me.uxSiteInformationLabel.Width = altGraph.MeasureString(Me.uxSiteInformationLabel.Text, Me.uxSiteInformationLabel.Font).ToSize.Width + 4
            ControlFunctions.AdjustSectionHeader(Me.uxSiteInformationLineLabel, Me.uxSiteInformationLabel, pnlRight - Me.uxSiteInformationLabel.Left)

            'Adjust the width of the labels and lines based on the new left.
            Me.uxAddressInformationLabel.Width = altGraph.MeasureString(Me.uxAddressInformationLabel.Text, Me.uxAddressInformationLabel.Font).ToSize.Width + 4
            ControlFunctions.AdjustSectionHeader(Me.uxAddressInformationLineLabel, Me.uxAddressInformationLabel, lblRight - Me.uxAddressInformationLabel.Left)

            'Adjust the width of the labels and lines based on the new left.
            Me.uxRoeProxyLabel.Width = altGraph.MeasureString(Me.uxRoeProxyLabel.Text, Me.uxRoeProxyLabel.Font).ToSize.Width + 4
            ControlFunctions.AdjustSectionHeader(Me.uxRoeProxyLineLabel, Me.uxRoeProxyLabel, pnlRight - Me.uxRoeProxyLabel.Left)

            'Adjust the width of the labels and lines based on the new left.
            Me.uxCustomExportLabel.Width = altGraph.MeasureString(Me.uxCustomExportLabel.Text, Me.uxCustomExportLabel.Font).ToSize.Width + 4
            ControlFunctions.AdjustSectionHeader(Me.uxCustomExportLineLabel, Me.uxCustomExportLabel, lblRight - Me.uxCustomExportLabel.Left)

        End Using


        ' Leaves before the handler label so the normal path does not run the error code.
        Exit Sub

' If ErrMustStop returns True, Resume re-executes the statement that failed. Otherwise ErrorIn is
' given the routine name and its arguments. The same pattern ends most routines in this panel.
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.New(myData, parentIlsoptions)", New Object() {myData, parentILSOptions}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Copies the options object into the controls. The icons are fetched first because
    ''' ShowCustomExportInfo ends in CheckCustomExportMethod, which places them in the picture box.
    ''' </summary>
    Public Overrides Sub LoadOptions()
        Dim ROECatalog = Me.m_userControlData

        Dim strData As String = String.Empty

        With Me.ilsOptions.Images()
            Me.m_iconExclamation = .Item("icoExclamation")
            Me.m_iconInformation = .Item("icoInformation")
        End With

        Me.m_customerNumberTextBox = ROECatalog.CustomerNumber

        'Load Custom Export info.
        ShowCustomExportInfo(loadFromSettings:=True)

        '-- Proxy Server (3) --
        Me.m_proxyType = ROECatalog.ProxyType

        ' HTTP selects index 1 and every other type selects index 0. UpdateOptionsInMemory stores
        ' SelectedIndex straight into ProxyType, so the combo positions must stay aligned with the
        ' enum values read here.
        Select Case Me.m_proxyType
            Case Enumerations.EProxyType.EPT_HTTP
                Me.uxProxyTypeComboBox.SelectedIndex = 1
            Case Else
                Me.uxProxyTypeComboBox.SelectedIndex = 0
        End Select

        ' An empty server leaves the radio buttons as they are. The text "%IE%" selects the IE
        ' proxy option, and any other value selects the custom option and fills the server box.
        ' Checking a radio button fires the handler that enables or disables the proxy inputs.
        If Not String.IsNullOrEmpty(ROECatalog.ProxyServer) Then
            If ROECatalog.ProxyServer = "%IE%" Then
                Me.uxProxySettingsUseIeProxyRadioButton.Checked = True
            Else
                Me.uxProxySettingsCustomProxyRadioButton.Checked = True
                Me.uxProxyServerTextBox.Text = ROECatalog.ProxyServer
            End If
        End If

        '-- Convert to Order --
        Me.uxConvertToOrderEnabledCheckBox.Checked = ROECatalog.ConvertToOrderEnabled

        '-- ROE Address Information --
        Me.uxRoeAddressTextBox.Text = ROECatalog.CustomerAddress
        Me.uxRoeCityTextBox.Text = ROECatalog.CustomerCity
        Me.uxRoeCompanyNameTextBox.Text = ROECatalog.CustomerName
        Me.uxRoeEmailAddressTextBox.Text = ROECatalog.CustomerEmailAddress
        Me.uxRoePhoneMaskedTextBox.Text = ROECatalog.CustomerPhone
        Me.uxRoeStateTextBox.Text = ROECatalog.CustomerState
        Me.uxRoeZipTextBox.Text = ROECatalog.CustomerZip

        '-- Site ID --
        Me.uxSiteIdTextBox.Text = ROECatalog.SiteID

        Me.m_roeChanged = False

        ROECatalog = Nothing

        ' Called explicitly because setting the checkbox fires CheckStateChanged only when its
        ' state actually changes.
        Me.SetRoeCtrlsEnabledState()
    End Sub


    ''' <summary>
    ''' Writes the control values back into the options object and returns True. It returns False
    ''' when custom export is checked but no provider is selected. On that path the address fields
    ''' and UseCustomExportMethod are already written, while the provider, site ID and proxy fields
    ''' are left unchanged.
    ''' </summary>
    Public Overrides Function UpdateOptionsInMemory() As Boolean

        Dim options = Me.m_userControlData
        options.ConvertToOrderEnabled = Me.uxConvertToOrderEnabledCheckBox.Checked
        options.CustomerAddress = Me.uxRoeAddressTextBox.Text
        options.CustomerCity = Me.uxRoeCityTextBox.Text
        options.CustomerEmailAddress = Me.uxRoeEmailAddressTextBox.Text
        options.CustomerName = Me.uxRoeCompanyNameTextBox.Text
        options.CustomerPhone = Me.uxRoePhoneMaskedTextBox.Text
        options.CustomerState = Me.uxRoeStateTextBox.Text
        options.CustomerZip = Me.uxRoeZipTextBox.Text

        If Me.uxUseCustomExportMethodCheckBox.Checked Then
            options.UseCustomExportMethod = True

            If Me.uxCustomExportMethodComboBox.SelectedItem Is Nothing Then
                Return False
            End If

            ' The name, assembly path and type name are stored so the provider can be recreated
            ' later. m_userControlData refers to the same object as options.
            Dim p1 = DirectCast(Me.uxCustomExportMethodComboBox.SelectedItem, CustomExportFunctions.CustomExportProviderInfo)
            m_userControlData.CustomExportProviderName = p1.Name
            m_userControlData.CustomExportProviderPath = p1.AssemblyPath
            m_userControlData.CustomExportProviderType = p1.TypeName

            p1 = Nothing

            ' Serializes the dictionary that the Configure button may have edited; this is the
            ' only place those edits enter the options data.
            options.CustomExportProviderData = CustomExportFunctions.SerializeProviderProperties(m_customExportProperties)
        Else
            ' With custom export off, all four provider fields are cleared so no stale provider
            ' remains.
            options.UseCustomExportMethod = False
            options.CustomExportProviderName = String.Empty
            options.CustomExportProviderPath = String.Empty
            options.CustomExportProviderType = String.Empty
            options.CustomExportProviderData = String.Empty
        End If

        options.SiteID = Me.uxSiteIdTextBox.Text

        ' The first checked radio button decides the value. If none is checked, ProxyServer keeps
        ' its previous value.
        Select Case True
            Case Me.uxProxySettingsNoProxyRadioButton.Checked
                options.ProxyServer = String.Empty
            Case Me.uxProxySettingsUseIeProxyRadioButton.Checked
                options.ProxyServer = "%IE%"
            Case Me.uxProxySettingsCustomProxyRadioButton.Checked
                options.ProxyServer = Trim(Me.uxProxyServerTextBox.Text)
        End Select

        ' The index is stored as the proxy type, matching the mapping used in LoadOptions.
        options.ProxyType = Me.uxProxyTypeComboBox.SelectedIndex

        options = Nothing

        Return True

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.UpdateOptionsInMemory", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Copies every value from the options object into the settings, not from the controls, so
    ''' UpdateOptionsInMemory must run first. An exception stops the copy, returns False and passes
    ''' the full exception text back; assignments made before the failure remain in the settings.
    ''' </summary>
    Public Overrides Function TrySaveToDisk(midevioSettings As Interfaces.ISettings, ByRef errorDescription As String) As Boolean

        Try
            midevioSettings.ConvertToOrderEnabled = Me.m_userControlData.ConvertToOrderEnabled
            midevioSettings.CustAddress = Me.m_userControlData.CustomerAddress
            midevioSettings.CustCity = Me.m_userControlData.CustomerCity
            midevioSettings.CustEmailAddress = Me.m_userControlData.CustomerEmailAddress
            midevioSettings.CustName = Me.m_userControlData.CustomerName
            midevioSettings.CustPhone = Me.m_userControlData.CustomerPhone
            midevioSettings.CustState = Me.m_userControlData.CustomerState
            midevioSettings.CustZip = Me.m_userControlData.CustomerZip
            midevioSettings.CustomExportProviderData = Me.m_userControlData.CustomExportProviderData
            midevioSettings.CustomExportProviderName = Me.m_userControlData.CustomExportProviderName
            midevioSettings.CustomExportProviderPath = Me.m_userControlData.CustomExportProviderPath
            midevioSettings.CustomExportProviderType = Me.m_userControlData.CustomExportProviderType
            midevioSettings.ProxyServer = Me.m_userControlData.ProxyServer
            midevioSettings.ProxyType = Me.m_userControlData.ProxyType
            midevioSettings.SiteID = Me.m_userControlData.SiteID
            midevioSettings.UseCustomExportMethod = Me.m_userControlData.UseCustomExportMethod
            Return True
        Catch ex As Exception
            errorDescription = ex.ToString
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs three checks in a fixed order, and each later check runs only if the earlier ones
    ''' passed. So at most one check moves focus and reports an error per call. Convert-to-order and
    ''' proxy failures show their own message; the custom export failure shows its message inside
    ''' CheckCustomExportMethod.
    ''' </summary>
    Public Overrides Function ValidatePanel() As Boolean
        '-- Perform validations in order. One validation will call the corresponding
        '-- Set-Focus method.
        Dim isValid As Boolean = True

        '-- Convert To Order --
        If Not Me.ValidateConvertToOrder() Then
            Me.SetFocusToROEControl()
            isValid = False
        End If

        '-- Proxy Server --
        If isValid Then
            If Not Me.ValidateProxyServer() Then
                Me.SetFocusToProxyServer()
                isValid = False
            End If
        End If

        If isValid Then
            ' CheckCustomExportMethod(True) is the left operand, so it always runs here,
            ' refreshing the icon and possibly showing its message. It returns Exclamation only
            ' when the checkbox is checked and no provider text is present.
            If CheckCustomExportMethod(True) = MsgBoxStyle.Exclamation AndAlso Me.UseCustomExportMethod Then
                Me.SetFocusToCustomExportMethodComboBox()
                isValid = False
            End If
        End If

        Return isValid
    End Function

    ''' <summary>
    ''' Fails only when the server box is enabled (custom proxy chosen) and holds nothing but
    ''' whitespace; the format of the text is not examined. A failure sets the tooltip and shows the
    ''' warning icon, and a pass hides the icon.
    ''' </summary>
    Private Function ValidateProxyServer() As Boolean
'-----------------------------------------------------------------------------
' SETS a reference to the valid test for valid server name and port.
'-----------------------------------------------------------------------------
On Error GoTo ErrorHandler

        ' If returns 0 for failure and 1 for success, and CBool turns these into False and True.
        ' For example, an enabled box containing "   " trims to empty, which gives 0 and so False.
        ValidateProxyServer = CBool(If(Me.uxProxyServerTextBox.Enabled AndAlso String.IsNullOrEmpty(Trim(Me.uxProxyServerTextBox.Text)), 0, 1))

        With Me.uxProxyServerPictureBox
            If ValidateProxyServer Then
                .Visible = False
            Else
                ' The tooltip text is set here because SetFocusToProxyServer later reads it back
                ' as its dialog message.
                Me.ToolTip1.SetToolTip(Me.uxProxyServerPictureBox, I18nFOptions.PleaseEnterAProxyServerInTheFormatServerNamePort)
                .Image = Me.m_iconExclamation
                .Visible = True
            End If
        End With

        Exit Function

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.ValidateProxyServer", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Shows the panel, focuses the server box and displays the tooltip text set by
    ''' ValidateProxyServer, so that method must have failed first.
    ''' </summary>
    Private Sub SetFocusToProxyServer()
        Me.Show()
        Me.uxProxyServerTextBox.Focus()
        CustomControls.TaskDialog.TaskDialog.Show(Me.ToolTip1.GetToolTip(Me.uxProxyServerPictureBox), MsgBoxStyle.Exclamation, I18nFOptions.InvalidProxySpecified)
    End Sub

    Private Sub SetFocusToCustomExportMethodComboBox()
        Me.Show()
        Me.uxCustomExportMethodComboBox.Focus()
    End Sub

    ''' <summary>
    ''' Reloads the provider list for the customer number. With no providers, custom export is
    ''' switched off and locked. With settings loading, the saved check state, properties and
    ''' provider name are applied. Otherwise the current selection is kept by matching its name.
    ''' </summary>
    Private Sub ShowCustomExportInfo(ByVal loadFromSettings As Boolean)
        Dim options = Me.m_userControlData
        Dim providersInfoList = 
            CustomExportFunctions.GetCustomExportProviderInfoList(options.CustomerNumber)

        ' Unchecking here fires the checkbox handler, which also sets UseCustomExportMethod to
        ' False.
        If providersInfoList.Count = 0 Then
            If Me.m_customExportProperties IsNot Nothing Then
                Me.m_customExportProperties.Clear()
            End If
            Me.uxUseCustomExportMethodCheckBox.Checked = False
            Me.uxUseCustomExportMethodCheckBox.Enabled = False
            Me.uxCustomExportMethodComboBox.Enabled = False
        Else
            If loadFromSettings Then
                ' The dictionary is replaced with the saved provider properties before the
                ' provider list is rebuilt.
                Me.m_customExportProperties = CustomExportFunctions.GetSelectedExportProviderProperties()
                Me.uxUseCustomExportMethodCheckBox.Checked = options.UseCustomExportMethod
                Me.uxCustomExportMethodComboBox.Items.Clear()
                Me.uxCustomExportMethodComboBox.Items.AddRange(providersInfoList.ToArray())

                ' A single provider is selected automatically. Otherwise the saved name is matched
                ' against each item's display text, and FindStringExact returns -1 (no selection)
                ' when nothing matches.
                If providersInfoList.Count = 1 Then
                    Me.uxCustomExportMethodComboBox.SelectedIndex = 0
                ElseIf loadFromSettings AndAlso Not String.IsNullOrEmpty(options.CustomExportProviderName) Then
                    Me.uxCustomExportMethodComboBox.SelectedIndex =
                        Me.uxCustomExportMethodComboBox.FindStringExact(options.CustomExportProviderName)
                End If

                ' The explicit check after the selection covers the case where SelectedIndex did
                ' not change and so fired no SelectedIndexChanged event.
                Me.uxCustomExportMethodComboBox.Enabled = Me.uxUseCustomExportMethodCheckBox.Checked
                CheckCustomExportMethod()
            Else
                ' The current selection is captured before Items.Clear removes it, so it can be
                ' restored by name afterwards.
                Dim selectedExportProviderInfo As CustomExportFunctions.CustomExportProviderInfo = Nothing
                If Me.uxCustomExportMethodComboBox.SelectedItem IsNot Nothing Then
                    selectedExportProviderInfo =
                        DirectCast(Me.uxCustomExportMethodComboBox.SelectedItem, CustomExportFunctions.CustomExportProviderInfo)
                End If

                Me.uxCustomExportMethodComboBox.Items.Clear()
                Me.uxCustomExportMethodComboBox.Items.AddRange(providersInfoList.ToArray())

                If providersInfoList.Count = 1 Then
                    Me.uxCustomExportMethodComboBox.SelectedIndex = 0
                ElseIf selectedExportProviderInfo IsNot Nothing Then
                    Me.uxCustomExportMethodComboBox.SelectedIndex =
                        Me.uxCustomExportMethodComboBox.FindStringExact(selectedExportProviderInfo.Name)
                End If

                Me.uxCustomExportMethodComboBox.Enabled = Me.uxUseCustomExportMethodCheckBox.Checked
                CheckCustomExportMethod()

            End If
        End If

        options = Nothing
    End Sub

    ''' <summary>
    ''' Returns Exclamation (48) when the checkbox is checked but the combo text is empty, and
    ''' OkOnly (0) otherwise. For non-empty text it creates an instance of the selected provider,
    ''' asks whether it supports configuration and stores it in the Configure button's Tag. It also
    ''' sets the icon and the button, and shows a message box when asked to.
    ''' </summary>
    Private Function CheckCustomExportMethod(Optional ByVal showMsgBox As Boolean = False) As MsgBoxStyle
'-----------------------------------------------------------------------------
' This method will check to see if the custom export method has been
' set and if not it will allow the user to select the method.
'-----------------------------------------------------------------------------
On Error GoTo ErrorHandler

        Dim customExportConfigured As Boolean = False
        ' The combo's trimmed text, not the selected item, decides between the empty and non-empty
        ' branches.
        Dim names As String = Trim(Me.uxCustomExportMethodComboBox.Text)
        Dim bValueOK As MsgBoxStyle

        If String.IsNullOrEmpty(names) Then
            If Me.uxUseCustomExportMethodCheckBox.Checked Then
                Me.ToolTip1.SetToolTip(Me.uxCustomExportPictureBox, I18nFOptions.SelectTheCustomExportProviderYouWishToUse)
                bValueOK = MsgBoxStyle.Exclamation
            Else
                Me.ToolTip1.SetToolTip(Me.uxCustomExportPictureBox, String.Empty)
                bValueOK = 0    'OK
            End If
        Else
            ' Each call with a provider selected creates a new provider instance, replacing the
            ' one the Configure button held.
            Me.ToolTip1.SetToolTip(Me.uxCustomExportPictureBox, Nothing)
            bValueOK = 0    'OK
            '-- Set-up a "checker" export provider instance so that the Supports method can be called.
            Dim providerInfo = CType(Me.uxCustomExportMethodComboBox.SelectedItem, CustomExportFunctions.CustomExportProviderInfo)
            Dim exportProvider =
                CustomExportFunctions.CreateExportProvider(providerInfo.AssemblyPath, providerInfo.TypeName)
            ' Only providers that report configuration support get an enabled Configure button.
            customExportConfigured = exportProvider.Supports(ExportOptions.Configuration)
            Me.ToolTip1.SetToolTip(Me.uxConfigureCustomExportButton, String.Format(I18nFOptions.ConfigureThe_0_CustomExportProvider, exportProvider.Name))
            Me.uxConfigureCustomExportButton.Tag = exportProvider
        End If

        With Me.uxCustomExportPictureBox
            Select Case bValueOK
                Case MsgBoxStyle.Information
                    .Image = Me.m_iconInformation
                    .Visible = True
                Case MsgBoxStyle.Exclamation
                    .Image = Me.m_iconExclamation
                    .Visible = True
                Case Else
                    .Visible = False
            End Select
        End With

        With Me.uxConfigureCustomExportButton
            ' The button shows only for a configurable provider, an OK result and a non-empty
            ' name. For example, when the checkbox is checked but the combo is empty, the result
            ' is Exclamation and the button is hidden.
            .Visible = (customExportConfigured AndAlso bValueOK = MsgBoxStyle.OkOnly AndAlso (Not String.IsNullOrEmpty(names)))
            .Enabled = customExportConfigured
        End With

        If showMsgBox Then
            If MsgBoxStyle.OkOnly <> bValueOK Then
                ' The message reuses the tooltip text just set, and the return style doubles as
                ' the message box icon.
                MsgBox(Me.ToolTip1.GetToolTip(Me.uxCustomExportPictureBox), bValueOK)
            End If
        End If

        Return bValueOK

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.CheckCustomExportMethod(showMsgBox)", showMsgBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Applies only when the convert-to-order checkbox is checked. The fields are tested in the
    ''' order company name, address, city, state, postal code and phone, and only the first
    ''' whitespace-only field is reported. The email box is not checked.
    ''' </summary>
    Private Function ValidateConvertToOrder() As Boolean
    '-----------------------------------------------------------------------------
    ' Checks that Convert To Order is enable that the Customer Name, Address, etc.. 
    ' have values
    '-----------------------------------------------------------------------------
    On Error GoTo ErrorHandler

        Dim errMsg As String = String.Empty
        Dim retBln As Boolean = True

        '-- Convert To Order --
        If Me.uxConvertToOrderEnabledCheckBox.CheckState = CheckState.Checked Then
            If String.IsNullOrEmpty(Trim(Me.uxRoeCompanyNameTextBox.Text)) Then
                errMsg = I18nFOptions.PleaseEnterTheCompanyNameThatWillBeUsedWhenExportingQuotesAndOrders
                retBln = False
            ElseIf String.IsNullOrEmpty(Trim(Me.uxRoeAddressTextBox.Text)) Then
                errMsg = I18nFOptions.PleaseEnterTheAddressThatWillBeUsedWhenExportingQuotesAndOrders
                retBln = False
            ElseIf String.IsNullOrEmpty(Trim(Me.uxRoeCityTextBox.Text)) Then
                errMsg = I18nFOptions.PleaseEnterTheCityThatWillBeUsedWhenExportingQuotesAndOrders
                retBln = False
            ElseIf String.IsNullOrEmpty(Trim(Me.uxRoeStateTextBox.Text)) Then
                errMsg = I18nFOptions.PleaseEnterTheStateThatWillBeUsedWhenExportingQuotesAndOrders
                retBln = False
            ElseIf String.IsNullOrEmpty(Trim(Me.uxRoeZipTextBox.Text)) Then
                errMsg = I18nFOptions.PleaseEnterThePostalZipCodeThatWillBeUsedWhenExportingQuotesAndOrders
                retBln = False
            ElseIf String.IsNullOrEmpty(Trim(Me.uxRoePhoneMaskedTextBox.Text)) Then
                errMsg = I18nFOptions.PleaseEnterTheTelephoneNumberThatWillBeUsedWhenExportingQuotesAndOrders
                retBln = False
            End If

        End If
        If Not retBln Then
            MsgBox(errMsg, MsgBoxStyle.Exclamation)
        End If
        Return retBln

    ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.ValidateConvertToOrder", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Uses the same field order as ValidateConvertToOrder, so focus lands on the field its message
    ''' named. A disabled field gets no focus.
    ''' </summary>
    Private Sub SetFocusToROEControl()
    '-----------------------------------------------------------------------------
    ' Set focus to the first empty Convert To Order field
    '-----------------------------------------------------------------------------
    On Error GoTo ErrorHandler

        Me.Show()
        If String.IsNullOrEmpty(Trim(Me.uxRoeCompanyNameTextBox.Text)) Then
            If Me.uxRoeCompanyNameTextBox.Enabled Then
                Me.uxRoeCompanyNameTextBox.Focus()
            End If
        ElseIf String.IsNullOrEmpty(Trim(Me.uxRoeAddressTextBox.Text)) Then
            If Me.uxRoeAddressTextBox.Enabled Then
                Me.uxRoeAddressTextBox.Focus()
            End If
        ElseIf String.IsNullOrEmpty(Trim(Me.uxRoeCityTextBox.Text)) Then
            If Me.uxRoeCityTextBox.Enabled Then
                Me.uxRoeCityTextBox.Focus()
            End If
        ElseIf String.IsNullOrEmpty(Trim(Me.uxRoeStateTextBox.Text)) Then
            If Me.uxRoeStateTextBox.Enabled Then
                Me.uxRoeStateTextBox.Focus()
            End If
        ElseIf String.IsNullOrEmpty(Trim(Me.uxRoeZipTextBox.Text)) Then
            If Me.uxRoeZipTextBox.Enabled Then
                Me.uxRoeZipTextBox.Focus()
            End If
        ElseIf String.IsNullOrEmpty(Trim(Me.uxRoePhoneMaskedTextBox.Text)) Then
            If Me.uxRoePhoneMaskedTextBox.Enabled Then
                Me.uxRoePhoneMaskedTextBox.Focus()
            End If
        End If

        Exit Sub

    ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.SetFocusToROEControl", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' The Tag holds the provider instance created by the latest CheckCustomExportMethod call. The
    ''' saved properties are loaded into it, its own configuration dialog runs, and the results are
    ''' written back into the same dictionary. They are persisted later by UpdateOptionsInMemory.
    ''' </summary>
    Private Sub uxConfigureCustomExportButton_Click(sender As Object, e As EventArgs) Handles uxConfigureCustomExportButton.Click
    '-----------------------------------------------------------------------------
    ' Will display the configuration GUI provided by the IExportProvider.
    '-----------------------------------------------------------------------------
On Error GoTo ErrorHandler

        If Me.uxConfigureCustomExportButton.Tag IsNot Nothing Then
            '-- Provide the provider with previously saved settings.
            Dim exportProvider = DirectCast(Me.uxConfigureCustomExportButton.Tag, Interfaces.CustomExport.IExportProvider)
            exportProvider.ReadProperties(Me.m_customExportProperties)
            exportProvider.Configure()
            exportProvider.WriteProperties(Me.m_customExportProperties)
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxConfigureCustomExportButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ' Event handlers pass EA_NORERAISE and then call HandleError, instead of using the default
        ' action that the other routines use.
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' The address fields follow the convert-to-order checkbox. The email box instead depends on
    ''' whether any catalog's entry in m_catalogData has its export flag set, independent of the
    ''' checkbox.
    ''' </summary>
    Private Sub SetRoeCtrlsEnabledState()
    On Error GoTo ErrorHandler

        Dim convertToOrderIsEnabled As Boolean = Me.uxConvertToOrderEnabledCheckBox.Checked

        SetTextBoxEnabled(Me.uxRoeAddressTextBox, convertToOrderIsEnabled)
        SetTextBoxEnabled(Me.uxRoeCityTextBox, convertToOrderIsEnabled)
        SetTextBoxEnabled(Me.uxRoeCompanyNameTextBox, convertToOrderIsEnabled)
        SetTextBoxEnabled(Me.uxRoePhoneMaskedTextBox, convertToOrderIsEnabled)
        SetTextBoxEnabled(Me.uxRoeStateTextBox, convertToOrderIsEnabled)
        SetTextBoxEnabled(Me.uxRoeZipTextBox, convertToOrderIsEnabled)

        ' The variable is reused for the email decision. The loop stops at the first catalog with
        ' the flag set; for example, with two catalogs where only the second has it, the email box
        ' is enabled even when the checkbox is cleared.
        convertToOrderIsEnabled = False
        For Each itm In Me.m_catalogManager.Catalogs
            If Me.m_catalogData(itm.Index).c_CanExportToEltaVex Then
                convertToOrderIsEnabled = True
                Exit For
            End If
        Next

        SetTextBoxEnabled(Me.uxRoeEmailAddressTextBox, convertToOrderIsEnabled)

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.SetROECtrlsEnabledState", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Sets the enabled state and the matching back colour (Window when enabled, Control when
    ''' disabled), so disabled boxes look greyed.
    ''' </summary>
    Private Sub SetTextBoxEnabled(ByVal txtBox As TextBoxBase, ByVal isEnabled As Boolean)
On Error GoTo ErrorHandler

        txtBox.Enabled = isEnabled
        If isEnabled Then
            txtBox.BackColor = SystemColors.Window
        Else
            txtBox.BackColor = SystemColors.Control
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.SetTextBoxEnabled(txtBox,isEnabled)", New Object() {txtBox, isEnabled}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region

#Region "Event Handling"
    ''' <summary>
    ''' Writes the site ID into the options object on every change, so the object holds the current
    ''' text even before UpdateOptionsInMemory runs.
    ''' </summary>
    Private Sub uxSiteIdTextBox_TextChanged(sender As Object, e As EventArgs) Handles uxSiteIdTextBox.TextChanged
On Error GoTo ErrorHandler

        Me.m_userControlData.SiteID = Me.uxSiteIdTextBox.Text

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxSiteIdTextBox_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Control characters below 32, such as backspace, pass unchanged. Digits and upper-case
    ''' letters pass, and lower-case letters are turned into upper case. Every other character
    ''' becomes 0 and is swallowed. For example, "-" (45) falls in 32 to 47 and is rejected, and "{"
    ''' (123) falls to Case Else.
    ''' </summary>
    Private Sub uxSiteIdTextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles uxSiteIdTextBox.KeyPress
    '-----------------------------------------------------------------------------
    ' Limit text box to uppercase alphanumeric characters
    '-----------------------------------------------------------------------------
    On Error GoTo ErrorHandler

        Dim keyAsc As Integer = Asc(e.KeyChar)

        'Limit character set to alphanumeric, mapped to upper case (lower case interpreted as upper case) and
        'let control characters such as backspace through.
        Select Case keyAsc
            Case Is < mc_AscSpace ' allow Backspace and other control characters

            Case mc_AscSpace To mc_Asc0 - 1, mc_Asc9 + 1 To mc_AscAupper - 1, mc_AscZupper + 1 To mc_AscAlower - 1

                keyAsc = 0

            Case mc_Asc0 To mc_Asc9, mc_AscAupper To mc_AscZupper

            Case mc_AscAlower To mc_AscZlower

                ' Clearing bit 5 subtracts 32 from a lower-case code: "a" (97) becomes 65, which
                ' is "A".
                keyAsc = keyAsc And (&HFFFFFFDFI) 'Clear bit 5 (&H20) to convert the letter to upper case.

            Case Else

                keyAsc = 0

        End Select

        ' The replacement character is written back, so the box receives the upper-case letter.
        e.KeyChar = Chr(keyAsc)

        If keyAsc = 0 Then e.Handled = True


        Exit Sub

    ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxSiteIdTextBox_KeyPress(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' The site ID must be exactly MaxLength characters long. Anything shorter, including empty,
    ''' shows a message and cancels the focus change. For example, with MaxLength 8, "AB12" has
    ''' length 4 and is refused.
    ''' </summary>
    Private Sub uxSiteIdTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxSiteIdTextBox.Validating
    On Error GoTo ErrorHandler

        ' Starting from the incoming Cancel value keeps a cancel set by an earlier handler in
        ' place.
        Dim cancel_ As Boolean = e.Cancel

        'If the site ID is not complete then cancel focus loss.
        If Len(Me.uxSiteIdTextBox.Text) <> Me.uxSiteIdTextBox.MaxLength Then
            'Invalid site ID

            MsgBox(String.Format(I18nFOptions.mc_MsgInvalidSiteID, vbCrLf, Me.m_config.CompanyShortName), MsgBoxStyle.Exclamation)

            cancel_ = True

        End If


        e.Cancel = cancel_

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxSiteIdTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Each radio change fires this handler for the button losing its check and the button gaining
    ''' it; only the newly checked one is acted on. The custom option enables the server box and
    ''' type combo. The other two options disable them and hide the warning icon, because an empty
    ''' server no longer matters.
    ''' </summary>
    Private Sub uxProxySettings_CheckedChanged(sender As Object, e As EventArgs) Handles uxProxySettingsCustomProxyRadioButton.CheckedChanged, _
                                                                                         uxProxySettingsNoProxyRadioButton.CheckedChanged, _
                                                                                         uxProxySettingsUseIeProxyRadioButton.CheckedChanged
'-----------------------------------------------------------------------------
' If no proxy is set then disable the proxy server text box.
'-----------------------------------------------------------------------------
On Error GoTo ErrorHandler

        Dim radBtn As RadioButton = DirectCast(sender, RadioButton)

        If radBtn.Checked Then
            If sender Is Me.uxProxySettingsCustomProxyRadioButton Then
                'Enable the text box since the user must supply the proxy information.
                Me.uxProxyServerTextBox.Enabled = True
                Me.uxProxyServerTextBox.BackColor = SystemColors.Window
                Me.uxProxyTypeComboBox.Enabled = True
                Me.uxProxyTypeComboBox.BackColor = SystemColors.Window
            Else
                'Disable the text box since either no proxy or use the IE proxy is checked.
                Me.uxProxyServerTextBox.Enabled = False
                Me.uxProxyServerTextBox.BackColor = SystemColors.Control
                Me.uxProxyTypeComboBox.Enabled = False
                Me.uxProxyTypeComboBox.BackColor = SystemColors.Control
                Me.uxProxyServerPictureBox.Visible = False
            End If
        End If

        radBtn = Nothing

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxProxySettings_CheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxConvertToOrderEnabledCheckBox_CheckStateChanged(sender As Object, e As EventArgs) Handles uxConvertToOrderEnabledCheckBox.CheckStateChanged
    '-----------------------------------------------------------------------------
    'Set the ROE Convert To Order text boxes to disabled or enabled based on the
    'ROE convert to order enabled checkbox state.
    '-----------------------------------------------------------------------------
    On Error GoTo ErrorHandler

        Me.SetRoeCtrlsEnabledState()

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxConvertToOrderEnabledCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Only the combo's enabled state and the property are updated here. The icon is refreshed at
    ''' the next selection change or validation.
    ''' </summary>
    Private Sub uxUseCustomExportMethodCheckBox_CheckStateChanged(sender As Object, e As EventArgs) Handles uxUseCustomExportMethodCheckBox.CheckStateChanged
    '-----------------------------------------------------------------------------
    ' UPDATES the state of the provider selection based on if the custom export
    ' check box is checked.
    '-----------------------------------------------------------------------------
On Error GoTo ErrorHandler

        Me.uxCustomExportMethodComboBox.Enabled = Me.uxUseCustomExportMethodCheckBox.Checked
        Me.UseCustomExportMethod = Me.uxUseCustomExportMethodCheckBox.Checked

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxUseCustomExportMethodCheckBox_CheckStateChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Only refreshes the warning icon and never cancels, so focus may still leave an empty box.
    ''' </summary>
    Private Sub uxProxyServerTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles uxProxyServerTextBox.Validating
    '-----------------------------------------------------------------------------
    ' Check for invalid proxy format.
    '-----------------------------------------------------------------------------
    On Error GoTo ErrorHandler

        Me.ValidateProxyServer()

        Exit Sub

    ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxProxyServerTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Re-runs the check on every selection change, which creates a fresh provider instance for the
    ''' Configure button.
    ''' </summary>
    Private Sub uxCustomExportMethodComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxCustomExportMethodComboBox.SelectedIndexChanged
On Error GoTo ErrorHandler

        Me.CheckCustomExportMethod()

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxCustomExportMethodComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)

    End Sub

    ''' <summary>
    ''' Delete clears the selection. This fires SelectedIndexChanged, and the check then shows the
    ''' warning if the checkbox is checked.
    ''' </summary>
    Private Sub uxCustomExportMethodComboBox_KeyUp(sender As Object, e As KeyEventArgs) Handles uxCustomExportMethodComboBox.KeyUp
    '-----------------------------------------------------------------------------
    ' SETS the export provider name based on the selection.
    '-----------------------------------------------------------------------------
On Error GoTo ErrorHandler

        If e.KeyCode = Keys.Delete Then
            Me.uxCustomExportMethodComboBox.SelectedIndex = -1
        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("ROETransferOptionsPanel.uxCustomExportMethodComboBox_KeyUp(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)

    End Sub

#End Region
End Class
End Namespace
