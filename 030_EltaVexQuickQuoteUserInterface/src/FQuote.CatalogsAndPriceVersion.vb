' Part of the quote form that builds the catalog menus, switches the active catalog and rebuilds
' the menus and toolbars that depend on it, sets the window caption, and handles the price
' version, installation materials and custom pricing commands. CreateCatalogMenus fills the
' catalog menu and toolbar drop-down with items tagged by catalog GUID, and the shared
' OnCatalogsItemClick handler is wired to each one. SelectNewActiveCatalog sets m_activeCatalog
' and m_quoteSettings and then calls UpdateCatalogUI, which reads both fields, so that order must
' hold. Most routines use On Error GoTo: ErrMustStop decides whether to Resume the failing
' statement, and otherwise ErrorIn records the routine name and context values.
Imports System.IO
Imports System.Runtime.Caching
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Collections.Specialized
Imports CustomControls
Imports EltaVex.Attributer.CatalogManager
Imports EltaVex.Attributer.Common
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.UIManager


Partial Friend Class FQuote
  Inherits Form
  Implements IMdiChildToolStrip


#Region " Variables/Properties User to display product group list "

#End Region


#Region " FQuote private functions "
  ''' <summary>
  ''' Builds two matching lists, one under the Catalogs menu and one under the toolbar button, with
  ''' the same text, icon, GUID tag and click handler. UpdateCatalogUI later compares these GUID
  ''' tags with the active catalog to place the check marks.
  ''' </summary>
  Private Sub CreateCatalogMenus()

    On Error GoTo ErrorHandler

    'Set up the catalog menu
    Dim catalogID As Guid

    Dim catalogName As String
    Dim entityID As String

    Dim catalogNumber As Integer

    ' Both lists are cleared first, so a repeat call rebuilds them instead of appending
    ' duplicates.
    uxToolBarCatalogsButton.DropDownItems.Clear()
    uxCatalogsMenuItem.DropDownItems.Clear()

    'Add new menu items to the catalog menu and toolbar
    For Each catalog As ICatalog In m_catalogManager.GetCatalogsByQuoteType(m_quote.IsServiceCase, m_quote.IsReplacementOrder)
      catalogID = catalog.CatalogConfig.CatalogID
      catalogName = catalog.CatalogConfig.CatalogName

      ' Only catalogs with more than one entity get the entity description added to their name;
      ' single-entity catalogs keep the configured name.
      If catalog.Entities.Count > 1 Then
        If m_quote.QuoteSettings.Contains(catalogID) Then
          entityID = m_quote.QuoteSettings(catalogID).Entity
        Else
          entityID = Nothing
        End If

        ' A missing, empty or "CE" entity (any letter case) falls back to the catalog's default
        ' entity. For example, a quote setting of "ce" is replaced by
        ' catalog.CatalogSettings.Entity, and only then is it checked against catalog.Entities.
        If String.IsNullOrEmpty(entityID) _
            OrElse String.Equals(entityID, "CE", StringComparison.OrdinalIgnoreCase) Then
          entityID = catalog.CatalogSettings.Entity
        End If

        ' If the chosen entity is not a key in catalog.Entities, the plain catalog name is kept
        ' and the entity ID is logged; otherwise the name becomes "DisplayName
        ' (EntityDescription)".
        If Not String.IsNullOrEmpty(entityID) _
            AndAlso catalog.Entities.ContainsKey(entityID) Then
          catalogName = catalog.CatalogConfig.GetCatalogDisplayName(entityID)
          catalogName = String.Format("{0} ({1})", catalogName, catalog.Entities(entityID).Description)
        Else
          m_logger.Info(My.Resources.I18nFQuote.EntityId_0_CouldNotBeFoundOrWasEmpty, entityID)
        End If
      End If

      ' ToolStrip text treats a single & as a mnemonic marker, so "A&B" would show as "AB" with B
      ' underlined; doubling it to "A&&B" shows a literal ampersand.
      catalogName = Replace(catalogName, "&", "&&")

      Dim uxItem As ToolStripItem = uxCatalogsMenuItem.DropDownItems.Add(catalogName)
      uxItem.Tag = catalogID
      uxItem.Image = catalog.CatalogConfig.SmallIcon.ToBitmap
      uxItem.Visible = True
      AddHandler uxItem.Click, AddressOf OnCatalogsItemClick

      uxItem = uxToolBarCatalogsButton.DropDownItems.Add(catalogName)
      uxItem.Tag = catalogID
      uxItem.Image = catalog.CatalogConfig.SmallIcon.ToBitmap
      uxItem.Visible = True
      AddHandler uxItem.Click, AddressOf OnCatalogsItemClick

      catalogNumber += 1
    Next

    ' With no catalogs both entry points are disabled. With exactly one they are hidden together
    ' with the toolbar separator, since there is nothing to switch to. With two or more they stay
    ' visible.
    If catalogNumber < 1 Then
      uxCatalogsMenuItem.Enabled = False
      uxToolBarCatalogsButton.Enabled = False
    ElseIf catalogNumber < 2 Then
      'Only one catalog is loaded, so hide the catalog menu and toolbar options.
      uxCatalogsMenuItem.Visible = False
      uxToolBarCatalogsButton.Visible = False
      uxToolBarSeparator1.Visible = False
    End If

    Exit Sub

ErrorHandler:
    ' Resume retries the statement that raised the error; otherwise ErrorIn receives the local
    ' catalog ID, name and entity so the failing catalog can be identified.
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FQuote.CreateCatalogMenus", Nothing, EA_DEFAULT, Nothing, "catalogID,catalogName,entityID",
        New Object() {catalogID, catalogName, entityID}, Nothing)

  End Sub
  ''' <summary>
  ''' Returns True only when the GUID finds a catalog in m_catalogManager.Catalogs. When the lookup
  ''' gives Nothing, the active catalog, settings and UI are left as they were and False is
  ''' returned.
  ''' </summary>
  Private Function SelectNewActiveCatalog(ByVal igCatalogID As Guid) As Boolean

    On Error GoTo ErrorHandler

    Dim workingCatalog As ICatalog

    SelectNewActiveCatalog = False

    workingCatalog = m_catalogManager.Catalogs.Item(igCatalogID)

    If Not workingCatalog Is Nothing Then
      ' m_activeCatalog must be assigned before the quote settings lookup and UpdateCatalogUI,
      ' because both read it.
      m_activeCatalog = workingCatalog

      'Update the quote settings to correspond to the selected catalog ID.
      m_quoteSettings = m_quote.QuoteSettings.Item(m_activeCatalog.CatalogConfig.CatalogID)

      ' m_itemTemplates is cleared here in the same case where UpdateCatalogUI hides the item
      ' template menu, label and combo box.
      If m_activeCatalog.DefaultGeneric Is Nothing Then
        'as of 6.2 Item Templates are only available for Defaults with Generics.  Multi-entity catalogs didn't previously
        'have Generics.
        m_itemTemplates = Nothing
      Else
        m_itemTemplates = m_orderEngine.Quotes.ItemTemplates
      End If
      UpdateCatalogUI()


      ' The price version check only runs once the form has finished loading, so selecting a
      ' catalog during start-up does not trigger it.
      If m_formLoaded Then
        CheckPriceVersion()
      End If

      ' The egress calculator help item and its separator are shown or hidden together, depending
      ' on the active catalog's special rules.
      If m_activeCatalog.SpecialRules.EnableEgressCalculater() Then
        uxHelpEgressCalculatorMenuItem.Visible = True
        uxHelpSeparator4.Visible = True
      Else
        uxHelpEgressCalculatorMenuItem.Visible = False
        uxHelpSeparator4.Visible = False
      End If

      SelectNewActiveCatalog = True
    End If

    Exit Function

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FQuote.SelectNewActiveCatalog(igCatalogID)", igCatalogID, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Function
  ''' <summary>
  ''' The caption is built as "[Status: QuoteNumber]", with " - Tag" appended when the MDI parent
  ''' has a Tag. For example, status Draft, number 1042 and parent tag Sales give "[Draft: 1042] -
  ''' Sales".
  ''' </summary>
  Private Sub SetWindowCaption()

    On Error GoTo ErrorHandler

    Dim title As StringBuilder

    title = New StringBuilder

    title.AppendFormat("[{0}: {1}]", m_quote.StatusDescription, m_quote.QuoteNumber)

    If Not Me.MdiParent Is Nothing _
       AndAlso Not Me.MdiParent.Tag Is Nothing Then
      title.AppendFormat(" - {0}", Me.MdiParent.Tag)
    End If

    Me.Text = title.ToString


    ' The MDI parent's caption is set to the same text, so the main window shows the current
    ' quote.
    If Not Me.MdiParent Is Nothing Then
      Me.MdiParent.Text = Me.Text
    End If

    title = Nothing

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FQuote.SetWindowCaption", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Sub
  ''' <summary>
  ''' The caption and product group toolbar are refreshed even when there is no active catalog. In
  ''' that case only the New item menu is disabled before the status bar refresh.
  ''' </summary>
  Private Sub UpdateCatalogUI()

    On Error GoTo ErrorHandler

    SetWindowCaption()

    'Show the master list of unique ProductGroups for the active catalog.
    RefreshProductGroupToolBar()

    If m_activeCatalog Is Nothing Then
      uxItemNewMenuItem.Enabled = False
    Else
      'Display the current Catalog ID
      Dim igCatalogID As Guid = m_activeCatalog.CatalogConfig.CatalogID

      Dim newItemMenuItem As ToolStripMenuItem
      Dim newContextMenuItem As ToolStripMenuItem
      Dim warrantyFilePath As String

      'Check the active catalog in the catalog menus, then clear the new item menus
      'and rebuild them from the active catalog.

      For Each uxMenuItem As ToolStripMenuItem In uxCatalogsMenuItem.DropDownItems
        ' An item is checked only when its GUID tag equals the active catalog ID; items without a
        ' tag are unchecked.
        If uxMenuItem.Tag Is Nothing Then
          uxMenuItem.Checked = False
        Else
          uxMenuItem.Checked = CType(uxMenuItem.Tag, Guid).Equals(igCatalogID)
        End If
      Next

      For Each uxMenuItem As ToolStripMenuItem In uxToolBarCatalogsButton.DropDownItems
        If uxMenuItem.Tag Is Nothing Then
          uxMenuItem.Checked = False
        Else
          uxMenuItem.Checked = CType(uxMenuItem.Tag, Guid).Equals(igCatalogID)
        End If
      Next

      For Each uxMenuItem As ToolStripItem In uxItemNewMenuItem.DropDownItems
        ' Handlers are detached before the items are cleared, so the discarded menu items no
        ' longer point at this form's OnNewItemClick.
        RemoveHandler uxMenuItem.Click, AddressOf OnNewItemClick
      Next

      uxItemNewMenuItem.DropDownItems.Clear()

      'Do the same for the context Menu
      For Each uxMenuItem As ToolStripItem In uxContextNewMenuItem.DropDownItems
        RemoveHandler uxMenuItem.Click, AddressOf OnNewItemClick
      Next

      uxContextNewMenuItem.DropDownItems.Clear()

      ' keyIndex counts the product groups actually added, across all product lines, and drives
      ' the Alt shortcut assignment below.
      Dim keyIndex As Integer = 1
      ' The customer number, together with the quote's entity and price version, decides which
      ' product groups this user may see.
      Dim customerNumber As String = GetCustomerNumber()

      'Show all the Product Groups from all the visible Product Lines
      For Each prodLine As IProductLine In m_activeCatalog.ProductLines
        ' Product lines that are not visible are skipped entirely, including all of their product
        ' groups.
        If prodLine.Visible Then
          For Each prodGroup As IProductGroup In prodLine.ProductGroups
            If prodGroup.ShouldBeVisibleToUser(customerNumber, m_quoteSettings.Entity, m_quoteSettings.PriceVersion) Then
              newItemMenuItem = New ToolStripMenuItem
              newItemMenuItem.Font = Me.Font
              newItemMenuItem.Text = prodGroup.Description
              newItemMenuItem.Tag = prodGroup.ProductGroupID
              newItemMenuItem.Visible = True

              ' The first nine visible groups get Alt+1 to Alt+9 and the tenth gets Alt+0. From
              ' the eleventh on, no case matches, so with twelve groups the last two have no
              ' shortcut.
              Select Case keyIndex
                Case 1
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D1
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+1"
                Case 2
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D2
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+2"
                Case 3
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D3
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+3"
                Case 4
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D4
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+4"
                Case 5
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D5
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+5"
                Case 6
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D6
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+6"
                Case 7
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D7
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+7"
                Case 8
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D8
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+8"
                Case 9
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D9
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+9"
                Case 10
                  newItemMenuItem.ShortcutKeys = Keys.Alt Or Keys.D0
                  newItemMenuItem.ShortcutKeyDisplayString = "Alt+0"

              End Select

              AddHandler newItemMenuItem.Click, AddressOf OnNewItemClick

              uxItemNewMenuItem.DropDownItems.Add(newItemMenuItem)

              'Set up the pop-up menu also
              newContextMenuItem = New ToolStripMenuItem
              newContextMenuItem.Font = Me.Font
              newContextMenuItem.Text = newItemMenuItem.Text
              newContextMenuItem.Tag = newItemMenuItem.Tag
              newContextMenuItem.Visible = True
              ' The context menu item copies only the shortcut display text, not ShortcutKeys, so
              ' the key combination itself is bound only to the main menu item.
              newContextMenuItem.ShortcutKeyDisplayString = newItemMenuItem.ShortcutKeyDisplayString

              AddHandler newContextMenuItem.Click, AddressOf OnNewItemClick

              uxContextNewMenuItem.DropDownItems.Add(newContextMenuItem)

              ' The counter only advances when a group is added, so hidden groups do not use up
              ' shortcut numbers.
              keyIndex += 1
            End If
          Next
        End If
      Next
      ' A separator and a fixed Non-ELTAVEX entry always follow the catalog's product groups, in
      ' both the main and context menus.
      uxItemNewMenuItem.DropDownItems.Add(New ToolStripSeparator)
      uxContextNewMenuItem.DropDownItems.Add(New ToolStripSeparator)

      newItemMenuItem = New ToolStripMenuItem
      newItemMenuItem.Text = "&Non-ELTAVEX Item"
      ' An empty-string Tag marks this entry apart from the product group items, whose Tag holds a
      ' ProductGroupID.
      newItemMenuItem.Tag = String.Empty
      newItemMenuItem.Visible = True
      AddHandler newItemMenuItem.Click, AddressOf OnNewItemClick
      uxItemNewMenuItem.DropDownItems.Add(newItemMenuItem)

      newContextMenuItem = New ToolStripMenuItem
      newContextMenuItem.Text = newItemMenuItem.Text
      newContextMenuItem.Tag = newItemMenuItem.Tag
      newContextMenuItem.Visible = True
      AddHandler newContextMenuItem.Click, AddressOf OnNewItemClick
      uxContextNewMenuItem.DropDownItems.Add(newContextMenuItem)

      ' The warranty help file is looked up as "<CompanyEPCID>Warranty.chm" inside the catalog's
      ' data folder. For example, folder D and ID 42 give D\42Warranty.chm, and the menu item
      ' appears only if that file exists.
      warrantyFilePath = IO.Path.Combine(m_activeCatalog.CatalogConfig.DataFolderName, String.Format("{0}Warranty.chm", m_activeCatalog.CatalogConfig.CompanyEPCID))
      uxHelpWarrantyMenuItem.Visible = File.Exists(warrantyFilePath)

      'Item Templates are only supported in Defaults with a Generic.
      If m_activeCatalog.DefaultGeneric Is Nothing Then
        uxToolsItemTemplatesMenuItem.Visible = False
        uxItemTemplateLabel.Visible = False
        uxItemTemplateComboBox.Visible = False
      Else
        uxToolsItemTemplatesMenuItem.Visible = True
        uxItemTemplateLabel.Visible = True
        uxItemTemplateComboBox.Visible = True
      End If
      ' The template list is refilled on every catalog change, whether the template controls are
      ' shown or hidden.
      PopulateItemTemplateList()

    End If
    ' The status bar is refreshed in both branches, including when there is no active catalog.
    RefreshStatusBar()

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FQuote.UpdateCatalogUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Sub
#End Region

  ''' <summary>
  ''' Checks to see if the provided warning has already been raised to the user in this quote.
  ''' If not, adds it to the dictionary of already raised warnings and returns True, otherwise, returns False.
  ''' </summary>
  ''' <param name="warningMessage"></param>
  ''' <returns></returns>
  Private Function CheckUserWarning(ByVal warningMessage As String) As Boolean
    ' The dictionary works as a set, with the message text as both key and value. The first call
    ' with a given text returns True; later calls with the same text return False.
    If Not m_userWarningMessages.ContainsKey(warningMessage) Then
      m_userWarningMessages.Add(warningMessage, warningMessage)
      Return True
    End If

    Return False
  End Function


  ''' <summary>
  ''' Delegates entirely to CheckPriceVersion, adding only this routine's error handling.
  ''' </summary>
  Private Sub RefreshPriceVersionList()

    On Error GoTo ErrorHandler

    CheckPriceVersion()

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ErrorIn("FQuote.RefreshPriceVersionList", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

  End Sub

  ''' <summary>
  ''' Nothing happens when there is no quote. Otherwise the price version dialog is shown modally
  ''' over the MDI parent and disposed. The toolbar, line items and screen are then refreshed
  ''' whatever the dialog result, since product group visibility depends on the price version.
  ''' </summary>
  Private Sub uxPriceVersionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxPriceVersionButton.Click

    On Error GoTo ErrorHandler

    If Not m_quote Is Nothing Then

      Using dialog As New FQuotePriceVersionSetup()

        dialog.InitializeObject(m_quote, m_lineItems)
        dialog.ShowDialog(Me.MdiParent)

      End Using

      RefreshProductGroupToolBar()
      RefreshLineItems(Nothing, True)
      RefreshScreen()

    End If

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ' EA_NORERAISE keeps the error from propagating out of the event handler, and HandleError then
    ' deals with it at the form level.
    ErrorIn("FQuote.uxPriceVersionButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)

  End Sub

  ''' <summary>
  ''' The wait cursor is set first and restored at the end. No prompt appears for HasNoStatus or
  ''' HasNoInstMat_NoUpdateNeeded, because those leave message empty.
  ''' </summary>
  Private Sub uxInstallationMaterialsButton_Click(sender As System.Object, e As System.EventArgs) Handles uxInstallationMaterialsButton.Click

    Me.Cursor = Cursors.WaitCursor

    Dim message As String = Nothing

    ' Passed to AddInstallationMaterials and checked afterwards; when it is not empty, its text is
    ' shown after the part-numbers-not-found message.
    Dim apartmentNumbers As String = String.Empty

    Dim status = InstallationMaterialsProcessor.GetInstallationMaterialStatus(m_quote, m_lineItems)

    ' HasNoStatus and HasNoInstMat_NoUpdateNeeded leave message empty, so no prompt appears and
    ' nothing is added.
    Select Case status
      Case InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoStatus
        'Don't allow the installation materials calculation to proceed until prices have been retrieved from the backend.
      Case InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_UpdateNeeded
        ' When installation materials already exist but the quote has changed, the user is asked
        ' to update them. When none exist but they are recommended, a different prompt is used.
        message = String.Format(My.Resources.I18nFQuote.YouHaveMadeChangesToYourQuoteWhichMayAffectTheInstallationMaterialQuantities, Environment.NewLine)

      Case InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoInstMat_NoUpdateNeeded
        'If the conditions are not met, don't display any confirmation.

      Case InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoInstMat_UpdateNeeded
        message = String.Format(My.Resources.I18nFQuote.WeRecommendThatYouAddInstallationMaterialsToThisOrder, Environment.NewLine)

    End Select

    If String.IsNullOrEmpty(message) = False Then
      ' Materials are added only when the user answers Yes; any other answer leaves the quote
      ' unchanged.
      If TaskDialog.TaskDialog.Show(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
        InstallationMaterialsProcessor.AddInstallationMaterials(m_quote, m_lineItems, apartmentNumbers)

        If String.IsNullOrEmpty(apartmentNumbers) = False Then
          Dim options As New TaskDialog.TaskDialog
          options.WindowTitle = My.Application.Info.ProductName
          options.MainInstruction = My.Resources.I18nFQuote.PartNumbersNotFound & vbNewLine & apartmentNumbers
          options.MainIcon = TaskDialog.TaskDialogIcon.Warning

          options.UseCommandLinks = True
          options.Buttons = New TaskDialog.TaskDialogButton() {
            New TaskDialog.TaskDialogButton(System.Windows.Forms.DialogResult.Yes, My.Resources.I18nFQuote.Ok)}

          options.Show(Me)

          options = Nothing
        End If

        ' After adding, the line items are refreshed and the button returns to its normal colour
        ' and is disabled. Its caption is recomputed from the quote, and the button is hidden if
        ' that caption is empty.
        RefreshLineItems(Nothing, True)
        uxInstallationMaterialsButton.BackColor = SystemColors.Control
        uxInstallationMaterialsButton.UseVisualStyleBackColor = True
        uxInstallationMaterialsButton.Enabled = False
        uxInstallationMaterialsButton.Text = InstallationMaterialsProcessor.ButtonCaption(m_quote)
        uxInstallationMaterialsButton.Visible = Not String.IsNullOrEmpty(uxInstallationMaterialsButton.Text)

        ' The extra notice appears only when materials were added for the first time, not when
        ' existing ones were updated.
        If status = InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoInstMat_UpdateNeeded Then
          TaskDialog.TaskDialog.Show(My.Resources.I18nFQuote.QuickQuoteApplicatorGunSpam, MsgBoxStyle.OkOnly)
        End If

      End If
    End If

    Me.Cursor = Cursors.Default

  End Sub


  ''' <summary>
  ''' Runs the web service call with a progress dialog, which is disposed before any message is
  ''' shown. A non-empty message is shown as a warning and skips the refresh; an empty one means
  ''' success, so the line items and screen are refreshed.
  ''' </summary>
  Private Sub uxQuoteRetrieveCustomPricingMenuItem_Click(ByVal sender As System.Object,
      ByVal e As System.EventArgs) Handles uxQuoteRetrieveCustomPricingMenuItem.Click

    On Error GoTo ErrorHandler

    Dim message As String = Nothing

    Using dialog As New FProgress(Me.ParentForm)
      QuoteFunctions.RetrieveCustomPricesFromWebService(m_quote, m_lineItems, dialog, message)
    End Using

    If Not String.IsNullOrEmpty(message) Then
      TaskDialog.TaskDialog.Show(message, MsgBoxStyle.Exclamation)
    Else
      RefreshLineItems(Nothing, True)
      RefreshScreen()
    End If

    Exit Sub

ErrorHandler:
    If ErrMustStop() Then
      Resume
    End If
    ' Same pattern as the price version handler: the error is not re-raised from the click event,
    ' and HandleError reports it instead.
    ErrorIn("FQuote.uxQuoteRetrieveCustomPricingMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)

  End Sub

End Class
