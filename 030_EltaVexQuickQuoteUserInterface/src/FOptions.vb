' Shows a tree of option categories and swaps in the settings panel for whichever node is
' selected. Each node's Tag holds a MyPanelInfo that builds its panel by reflection only when the
' node is first shown, and every panel shares one FOptionsData loaded from settings at form load.
' Switching nodes pushes the outgoing panel's edits into that shared data and reloads the incoming
' panel from it. OK validates and saves only the panels that were created, reruns the
' gross-discount calculation, and offers an elevated restart when the licence data changed.
' Closing re-initializes discounts for visible catalogs and stores the selected category for the
' next session, and disposal frees every created panel.
Option Explicit On
Option Strict On

Imports System.ComponentModel

Imports NLog

Imports CustomControls
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.UserInterface.Controls
Imports EltaVex.QuickQuote.UIManager

Public Class FOptions
    ''' <summary>
    ''' Holds what is needed to construct one options panel on demand, and owns that panel once it
    ''' exists, disposing it with itself.
    ''' </summary>
    Private Class MyPanelInfo
        Implements IDisposable

        Private m_displayName As String = String.Empty
        Private m_controlName As String = String.Empty
        Private m_type As Type = Nothing
        ''' <summary>
        ''' Passed unchanged to Activator.CreateInstance, so the values must match a constructor of
        ''' m_type in count, order and type. For example, the licence node passes (m_data,
        ''' ilsOptions).
        ''' </summary>
        Private m_params() As Object = Nothing
        Private m_panel As FOptionsUserControlBase = Nothing

        Public Sub New(displayName As String, controlName As String, type As Type, params() As Object)
            m_displayName = displayName
            m_controlName = controlName
            m_type = type
            m_params = params
        End Sub

        Public ReadOnly Property ControlName As String
            Get
                Return m_controlName
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return m_displayName
            End Get
        End Property

        ''' <summary>
        ''' Creates the panel on the first call and caches it, so later calls return the same
        ''' instance and edits made in it survive switching between nodes. The DirectCast raises
        ''' InvalidCastException if m_type does not derive from FOptionsUserControlBase.
        ''' </summary>
        Public Function GetPanel() As FOptionsUserControlBase
            If (m_panel Is Nothing) Then
                m_panel = DirectCast(Activator.CreateInstance(m_type, m_params), FOptionsUserControlBase)
                ' Gives the panel the same name as its tree node key and lookup key.
                m_panel.Name = m_controlName
            End If

            Return m_panel
        End Function

        ''' <summary>
        ''' Lets callers ask whether the panel exists without GetPanel creating it. The OK handler
        ''' uses this to touch only panels the user actually opened.
        ''' </summary>
        Public ReadOnly Property PanelIsInitialized As Boolean
            Get
                Return (Not (m_panel Is Nothing))
            End Get
        End Property

#Region "IDisposable Support"
        Private disposedValue As Boolean

        ''' <summary>
        ''' The panel is released only on the explicit Dispose path. disposedValue is set either
        ''' way, so a second call does nothing.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If (Not disposedValue) Then
                If (disposing) Then
                    If (Not m_panel Is Nothing) Then
                        m_panel.Dispose()
                        m_panel = Nothing
                    End If
                End If
            End If
            disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' All constructors funnel into the two-argument one. Where no panel name is given, it comes
    ''' from the saved session setting.
    ''' </summary>
    Public Sub New()
        Me.New(True, GetInitialPanelName())
    End Sub

    Public Sub New(allowQuoteDbChange As Boolean)
        Me.New(allowQuoteDbChange, GetInitialPanelName())
    End Sub

    Public Sub New(initialPanelName As String)
        Me.New(True, initialPanelName)
    End Sub

    Public Sub New(allowQuoteDbChange As Boolean, initialPanelName As String)
        InitializeComponent()
        m_allowQuoteDBChange = allowQuoteDbChange
        m_initialPanelName = initialPanelName
    End Sub

    ''' <summary>
    ''' Returns the category selected when the dialog last closed, falling back to
    ''' "LicenseOptionsPanel" when no setting has been written yet.
    ''' </summary>
    Private Shared Function GetInitialPanelName() As String
        Return MyQuickQuoteContainerProperty.QQContainer.Settings.ReadProgramSetting("SessionState", "Options.LastOptionsCategoryName", "LicenseOptionsPanel").ToString
    End Function

    ''' <summary>
    ''' Every node in m_nodeLookup was added by AddTreeNode, so its Tag is a MyPanelInfo. Disposing
    ''' each one disposes any panel it created, and clearing the lookup stops a repeat pass from
    ''' disposing them again.
    ''' </summary>
    Private Sub FOptions_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        On Error GoTo HandleError

        For Each node As TreeNode In m_nodeLookup.Values
            Dim info As MyPanelInfo = DirectCast(node.Tag, MyPanelInfo)
            info.Dispose()
        Next

        m_nodeLookup.Clear()

        Exit Sub
' If ErrMustStop returns True, Resume retries the failing statement. Otherwise the error is passed
' to ErrorIn with EA_NORERAISE and then to HandleError.
HandleError:
        If ErrMustStop() Then Resume
        ErrorIn("FOptions.FOptions_Disposed(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub FOptions_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        On Error GoTo HandleError

        If (Not m_currentPanel Is Nothing) Then
            ' Lets the visible panel react to the form's key presses. Nothing happens before a
            ' panel has been shown.
            m_currentPanel.ApplyShortCutKeys(sender, e)
        End If

        Exit Sub
HandleError:
        If ErrMustStop() Then Resume
        ErrorIn("FOptions.KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Adds a top-level node keyed by controlName. m_nodeLookup.Add throws on a duplicate key, so
    ''' control names must be unique across the whole tree, child nodes included.
    ''' </summary>
    Private Function AddTreeNode(displayName As String, controlName As String, panelType As System.Type, ParamArray panelParams() As Object) As TreeNode
        Dim panelInfo As New MyPanelInfo(displayName, controlName, panelType, panelParams)
        Dim newNode As TreeNode = uxOptionsTreeView.Nodes.Add(controlName, displayName)
        newNode.Tag = panelInfo
        m_nodeLookup.Add(controlName, newNode)
        Return newNode
    End Function

    ''' <summary>
    ''' Same as the root overload but nests the node under parent. The null check gives a clear
    ''' error before any state changes.
    ''' </summary>
    Private Function AddTreeNode(parent As TreeNode, displayName As String, controlName As String, panelType As System.Type, ParamArray panelParams() As Object) As TreeNode
        If (parent Is Nothing) Then
            Throw New ArgumentNullException("parent", "A parent tree node must be provided.")
        End If

        Dim panelInfo As New MyPanelInfo(displayName, controlName, panelType, panelParams)
        Dim newNode As TreeNode = parent.Nodes.Add(controlName, displayName)
        newNode.Tag = panelInfo
        m_nodeLookup.Add(controlName, newNode)
        Return newNode
    End Function

    Private Sub FOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error GoTo HandleError

        ' The shared data is loaded before any node is added, because each panel receives this
        ' same FOptionsData instance as its first constructor argument.
        m_data.LoadFromDisk(m_settings)

        AddTreeNode(My.Resources.I18nFOptions.License, "LicenseOptionsPanel", GetType(LicenseOptionsPanel), m_data, ilsOptions)

        Dim catalogRoot As TreeNode = AddTreeNode(My.Resources.I18nFOptions.Catalogs, "CatalogMainOptions", GetType(CatalogMainOptionsPanel), m_data)
        AddTreeNode(My.Resources.I18nFOptions.FileLocations, "FileLocationsOptionsPanel", GetType(FileLocationsOptionsPanel), m_data, ilsOptions, m_allowQuoteDBChange)
        ' One child node per catalog, keyed "CatalogsOptionsPanel" plus the catalog's
        ' CompanyEPCID; an ID of "12" gives "CatalogsOptionsPanel12". Two catalogs with the same
        ' ID would collide in m_nodeLookup. The panel also receives the CatalogID as its third
        ' argument.
        For Each catalog As ICatalog In m_catalogManager.Catalogs
            AddTreeNode(catalogRoot,
                        catalog.CatalogConfig.CatalogName,
                        String.Concat("CatalogsOptionsPanel", catalog.CatalogConfig.CompanyEPCID),
                        GetType(CatalogsOptionsPanel),
                        m_data,
                        ilsOptions,
                        catalog.CatalogConfig.CatalogID)
        Next
        catalogRoot.ExpandAll()

        Dim printSetupRootNode As TreeNode = AddTreeNode(My.Resources.I18nFOptions.PrintSetup, "PrintSetupOptionsPanel", GetType(PrintSetupOptionsPanel), m_data)
        AddTreeNode(printSetupRootNode, My.Resources.I18nFOptions.HeaderInformation, "PrintHeaderSetupOptionsPanel", GetType(PrintHeaderSetupOptionsPanel), m_data, ilsOptions)
        printSetupRootNode.ExpandAll()

        AddTreeNode(My.Resources.I18nFOptions.ROETransfer, "ROETransferOptionsPanel", GetType(ROETransferOptionsPanel), m_data, ilsOptions)

        AddTreeNode(My.Resources.I18nFOptions.Settings, "SettingsOptionsPanel", GetType(SettingsOptionsPanel), m_data)

        AddTreeNode(My.Resources.I18nFOptions.QuotePreferences, "QuotePreferencesOptionsPanel", GetType(QuotePreferencesOptionsPanel), m_data)

        Dim selectedNode As TreeNode = Nothing
        ' Falls back to the licence node when the saved name is empty or no longer in the tree,
        ' for example after a catalog disappears. Assigning SelectedNode raises AfterSelect, which
        ' shows that panel.
        If ((String.IsNullOrEmpty(m_initialPanelName)) OrElse (Not m_nodeLookup.TryGetValue(m_initialPanelName, selectedNode))) Then
            selectedNode = m_nodeLookup("LicenseOptionsPanel")
        End If
        uxOptionsTreeView.SelectedNode = selectedNode

        Exit Sub
HandleError:
        If ErrMustStop() Then Resume
        ErrorIn("FOptions.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs after both OK and Cancel. Discounts are re-initialized only for visible catalogs, and
    ''' then the selected node's key is saved so GetInitialPanelName can reopen it next time.
    ''' </summary>
    Private Sub FOptions_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        On Error GoTo HandleError

        For Each catalog As ICatalog In m_catalogManager.Catalogs
            If catalog.Visible Then
                catalog.InitializeDiscounts(True, Nothing)
            End If
        Next

        If ((Not uxOptionsTreeView.SelectedNode Is Nothing) AndAlso (Not uxOptionsTreeView.SelectedNode.Tag Is Nothing)) Then
            m_settings.WriteProgramSetting("SessionState", "Options.LastOptionsCategoryName", DirectCast(uxOptionsTreeView.SelectedNode.Tag, MyPanelInfo).ControlName)
        Else
            m_settings.WriteProgramSetting("SessionState", "Options.LastOptionsCategoryName", "LicenseOptionsPanel")
        End If

        Exit Sub
HandleError:
        If ErrMustStop() Then Resume
        ErrorIn("FOptions.FormClosed(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Nodes built by AddTreeNode always carry a MyPanelInfo, so the Else branch is reached only
    ''' for a node added without a Tag. It hides the current panel and shows the node text.
    ''' </summary>
    Public Sub uxOptionsTreeView_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles uxOptionsTreeView.AfterSelect
        Try
            If (Not uxOptionsTreeView.SelectedNode.Tag Is Nothing) Then
                ShowPanel(DirectCast(uxOptionsTreeView.SelectedNode.Tag, MyPanelInfo))
            Else
                uxOptionsLabel.Text = uxOptionsTreeView.SelectedNode.Text
                m_currentPanel.Visible = False
                m_currentPanel = Nothing
            End If

        Catch ex As Exception
            ExceptionFunctions.HandleException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The outgoing panel writes its edits to the shared data before it is
    ''' hidden, and the incoming panel runs LoadOptions afterwards, so it sees any change made
    ''' elsewhere. Reselecting the current panel exits early, so it is neither flushed nor reloaded.
    ''' </summary>
    Private Sub ShowPanel(info As MyPanelInfo)
        If (info Is Nothing) Then
            Throw New ArgumentNullException("info", "Panel information must be provided if the panel is to be shown.")
        End If

        Dim panel As FOptionsUserControlBase = info.GetPanel()

        If ((Not m_currentPanel Is Nothing) AndAlso (m_currentPanel Is panel)) Then
            Exit Sub
        End If

        If (Not m_currentPanel Is Nothing) Then
            m_currentPanel.UpdateOptionsInMemory()
            m_currentPanel.Visible = False
        End If

        panel.LoadOptions()

        ' A panel joins the anchor panel's controls only once. Later visits just make it visible
        ' and bring it in front of the hidden ones.
        If (Not uxUserControlsAnchorPanel.Controls.Contains(panel)) Then
            uxUserControlsAnchorPanel.Controls.Add(panel)
            panel.Dock = DockStyle.Fill
        End If
        panel.Visible = True
        panel.BringToFront()

        uxOptionsLabel.Text = info.DisplayName
        m_currentPanel = panel
    End Sub

    Private Sub uxOkButton_Click(sender As Object, e As System.EventArgs) Handles uxOkButton.Click

        Try
            Validate()

            ' Captured before anything is written, so the check after saving can tell whether the
            ' licence data changed.
            Dim liceneseDataPriorToChanged As String = m_settings.LicenseData

            ' The visible panel's edits reach m_data only when it is left, so they are flushed
            ' here before validation.
            If (Not m_currentPanel Is Nothing) Then
                m_currentPanel.UpdateOptionsInMemory()
            End If

            For Each node As TreeNode In m_nodeLookup.Values
                ' The prefix match, ignoring case, picks out the per-catalog nodes created in
                ' Load. Only panels that were opened have discounts to push.
                If node.Name.StartsWith("CatalogsOptionsPanel", StringComparison.OrdinalIgnoreCase) Then

                    Dim panelInfo As MyPanelInfo = DirectCast(node.Tag, MyPanelInfo)
                    If panelInfo.PanelIsInitialized Then
                        With DirectCast(panelInfo.GetPanel(), CatalogsOptionsPanel)
                            .UpdateCustomerDiscounts()
                        End With
                    End If
                End If
            Next

            Dim ok As Boolean = True

            Dim catSelectPanel As CatalogsOptionsPanel = Nothing

            ' ok ends False only when the list has entries and none is visible. Three hidden
            ' catalogs leave it False, while an empty list leaves it True.
            For Each catDat As FOptionsData.TCatalogData In m_data.CatalogDataList
                If catDat.IsVisible Then
                    ok = True
                    Exit For
                Else
                    ok = False
                End If
            Next

            'if all are deselected show cat panel
            If ok = False Then
                Dim catPanelInfo As MyPanelInfo = Nothing
                For Each node As TreeNode In m_nodeLookup.Values
                    ' Only the first catalog node is used.
                    If node.Name.StartsWith("CatalogsOptionsPanel") Then
                        catPanelInfo = DirectCast(node.Tag, MyPanelInfo)
                        Exit For
                    End If
                Next
                ' ShowPanel calls GetPanel, so the catalog panel always exists by the time
                ' PanelIsInitialized is checked here.
                If Not catPanelInfo Is Nothing Then
                    ShowPanel(catPanelInfo)
                    If (catPanelInfo.PanelIsInitialized) Then
                        With DirectCast(catPanelInfo.GetPanel(), CatalogsOptionsPanel)
                            .ShowCatalogPanelOnInvalid()
                            .CheckProductCatalogs()
                        End With
                    End If
                End If

            End If

            ' Validation covers only created panels and stops at the first one that fails, leaving
            ' that panel's own feedback to the user.
            For Each node As TreeNode In m_nodeLookup.Values
                Dim panelInfo As MyPanelInfo = DirectCast(node.Tag, MyPanelInfo)
                If (panelInfo.PanelIsInitialized) Then
                    Dim panel As FOptionsUserControlBase = panelInfo.GetPanel()
                    If (Not panel.ValidatePanel()) Then
                        ok = False
                        Exit For
                    End If
                End If
            Next

            ' Saves each created panel in dictionary order. On the first failure it shows the
            ' error, switches to that panel and stops, so later panels are not written; the
            ' settings and discount steps below the loop still run inside this block.
            If (ok) Then
                For Each node As TreeNode In m_nodeLookup.Values
                    Dim panelInfo As MyPanelInfo = DirectCast(node.Tag, MyPanelInfo)
                    If (panelInfo.PanelIsInitialized) Then
                        Dim panel As FOptionsUserControlBase = panelInfo.GetPanel()
                        Dim ErrorMsg As String = String.Empty
                        If Not panel.TrySaveToDisk(m_settings, ErrorMsg) Then
                            With New TaskDialog.TaskDialog
                                .WindowTitle = My.Application.Info.Title
                                .Content = ErrorMsg
                                .MainInstruction = String.Format("An error occurred when saving data from the {0} panel.", panelInfo.DisplayName)
                                .MainIcon = TaskDialog.TaskDialogIcon.Warning
                                .UseCommandLinks = False
                                .CommonButtons = TaskDialog.TaskDialogCommonButtons.Ok
                                .Show()
                            End With

                            ShowPanel(panelInfo)
                            ok = False
                            Exit For
                        End If
                    End If
                Next

                m_settings.nonUSA = QuoteFunctions.SetNonUSA()
                m_settings.ShowJWEnergyStarLogo = QuoteFunctions.SetShowJWEnergyStarLogo()

                m_DiscountGrossCalculation = New DiscountGrossCalculation
                m_DiscountGrossCalculation.Execute()
            End If
            If (ok) Then
                ' ok was refreshed by the save loop, so a failed save skips both the restart
                ' prompt and closing the dialog.
                If (liceneseDataPriorToChanged <> m_settings.LicenseData) Then
                    uxOkButton.Enabled = False
                    uxCancelButton.Enabled = False
                    ' The dialog returns the ID of the button pressed. ID 1 is the single custom
                    ' button built in ApplicationRestartTaskDialog. Any other result leaves the
                    ' form open with both buttons disabled.
                    Dim dia As Integer = ApplicationRestartTaskDialog("Please close and restart the application", "You have updated your licence file, In order for quick quote to operate effectively the application must be restarted.", TaskDialog.TaskDialogIcon.Information, True, 300, "", False, "").Show()
                    Select Case dia
                        Case 1
                            Dim exePath As String = System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName
                            Dim startInfo As New ProcessStartInfo(exePath)
                            ' The "runas" verb starts the new instance with elevation, and
                            ' Application.Exit ends this one.
                            startInfo.Verb = "runas"
                            Process.Start(startInfo)
                            Application.Exit()
                    End Select
                Else
                    DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            ExceptionFunctions.HandleException(ex, True)
        End Try
    End Sub

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo HandleError

        ' Nothing is saved on Cancel, but FormClosed still re-initializes the catalog discounts
        ' and records the selected category.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

        Exit Sub
HandleError:
        If ErrMustStop() Then Resume
        ErrorIn("FOptions.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Builds, but does not show, a task dialog with one command button whose ID is 1, which the
    ''' caller checks in its Select Case. dialogWidth is converted to UInteger, so a negative width
    ''' raises an overflow error.
    ''' </summary>
    Private Function ApplicationRestartTaskDialog(mainMsg As String, dialogContent As String, icon As TaskDialog.TaskDialogIcon, Optional useLinks As Boolean = False, Optional dialogWidth As Integer = 0,
                                                  Optional expandedInfo As String = Nothing, Optional expandFooter As Boolean = False, Optional footerInfo As String = Nothing) As TaskDialog.TaskDialog
        On Error GoTo HandleError

        Dim tdButtons() As TaskDialog.TaskDialogButton = New TaskDialog.TaskDialogButton() _
        {
            New TaskDialog.TaskDialogButton(1, "Close" & vbLf & "Click close and restart the Quick Quote application")
        }

        Dim taskDiag As New TaskDialog.TaskDialog
        With taskDiag
            .WindowTitle = My.Application.Info.Title
            .MainInstruction = mainMsg
            .MainIcon = icon
            .Content = dialogContent
            .UseCommandLinks = useLinks
            .DefaultButton = 1
            .Width = CType(dialogWidth, UInteger)
        End With

        If (Not tdButtons Is Nothing) Then
            taskDiag.Buttons = tdButtons
        End If

        ' Empty or Nothing strings leave out the expandable section and the footer; the OK handler
        ' passes "" for both.
        If Not String.IsNullOrEmpty(expandedInfo) Then
            taskDiag.ExpandedInformation = expandedInfo
            taskDiag.ExpandFooterArea = expandFooter
        End If
        If Not String.IsNullOrEmpty(footerInfo) Then
            taskDiag.Footer = footerInfo
        End If

        Return taskDiag

' Reached only on error, since the Return above exits first. It uses EA_DEFAULT rather than the
' EA_NORERAISE used by the event handlers.
HandleError:
        If ErrMustStop() Then Resume
        ErrorIn("ApplicationRestartTaskDialog(mainMsg,dialogContent,tdButtons,icon,useLinks,dialogWidth,expandedInfo,footerInfo)", New Object() {mainMsg, dialogContent, tdButtons, icon, useLinks, dialogWidth, expandedInfo, footerInfo}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


    Private m_allowQuoteDBChange As Boolean = True
    Private m_initialPanelName As String = String.Empty
    ''' <summary>
    ''' Field initializers run in declaration order before the constructor body, so m_catalogManager
    ''' is already set when m_data is built from it below.
    ''' </summary>
    Private m_settings As Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private m_catalogManager As Interfaces.CatalogManager.ICatalogManager = MyQuickQuoteContainerProperty.QQContainer.CatalogManager
    Private m_currentPanel As FOptionsUserControlBase = Nothing
    ''' <summary>
    ''' Maps each node's control name to its node. It drives the initial selection, the OK-time
    ''' update, validation and saving, and disposal.
    ''' </summary>
    Private m_nodeLookup As New Dictionary(Of String, TreeNode)
    Private m_data As FOptionsData = New FOptionsData(m_catalogManager)
    ''' <summary>
    ''' Replaced with a new instance on each successful OK and executed right away.
    ''' </summary>
    Private m_DiscountGrossCalculation As DiscountGrossCalculation = Nothing

End Class
