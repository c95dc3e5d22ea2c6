' Manages the quote form's line items and toolbars: it adds and deletes line items, checks mull
' sublines and price versions, and sets up the toolbar buttons, icons and menu labels.
' AddNewLineItem saves the quote header, then opens either the mull editor or the standard item
' editor as a modal dialog, and reselects the newest row when it closes.
' RefreshProductGroupToolBar fills an image list and adds one button per visible product group
' through AddProductGroupToolbarButton. Each button's click goes to OnNewItemClick.
' DeleteSelectedLineItems removes details from the quote, the shared line item list and the list
' view, then reprices. Each method uses the same On Error handler, which either retries the
' failing statement or reports to HuntERR31.ErrorIn.
Imports System.IO
Imports System.Text
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports EltaVex.UserInterface
Imports EltaVex.Utilities

Partial Friend Class FQuote
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region "Members"

#End Region

#Region "Private"

    ''' <summary>
    ''' Opens the item editor for a product group and, after it closes, selects the last list row,
    ''' which is where a newly added item appears. The quote header is saved and the item template
    ''' refreshed first, so the editor works from current quote data.
    ''' </summary>
    Private Sub AddNewLineItem(ByVal productGroupID As String)
        On Error GoTo HandleError

        Dim isMull As Boolean = False

        Me.Cursor = Cursors.WaitCursor

        SaveQuoteInfo()

        RefreshItemTemplate()

        ' Check for Mull
        Dim productGroup As IProductGroup = m_activeCatalog.FindProductGroup(productGroupID, Nothing)
        ' A group ID that the active catalog does not find is treated as a non-mull item and goes
        ' to FItem.
        If productGroup Is Nothing Then
            isMull = False
        Else
            isMull = productGroup.IsMull
        End If

        If isMull Then
            ' Mull groups get FItemMull with the resolved product group object. That editor is not
            ' hooked to RefreshQuoteScreen, so only FItem can ask this form to refresh while its
            ' dialog is open.
            Using formItem As New FItemMull(m_activeCatalog, m_quote, productGroup, m_lineItems, Nothing)
                AddHandler formItem.ShowUserWarning, AddressOf OnFItemShowUserWarning
                AddHandler formItem.FormClosed, AddressOf OnFItemFormClosed
                AddHandler formItem.Resize, AddressOf OnFItemResize

                formItem.ShowDialog(Me)

                ' Handlers are detached once ShowDialog returns and before Using disposes the
                ' editor, so the disposed form keeps no delegates pointing back at this form.
                RemoveHandler formItem.ShowUserWarning, AddressOf OnFItemShowUserWarning
                RemoveHandler formItem.FormClosed, AddressOf OnFItemFormClosed
                RemoveHandler formItem.Resize, AddressOf OnFItemResize
            End Using

        Else
            ' FItem gets the raw group ID rather than the group object, and it shares m_lineItems
            ' and m_quote with this form.
            Using formItem As New FItem(m_activeCatalog, m_quote, productGroupID, m_lineItems, Nothing)
                AddHandler formItem.RefreshQuoteScreen, AddressOf OnFItemRefreshQuoteScreen
                AddHandler formItem.ShowUserWarning, AddressOf OnFItemShowUserWarning
                AddHandler formItem.FormClosed, AddressOf OnFItemFormClosed
                AddHandler formItem.Resize, AddressOf OnFItemResize

                formItem.ShowDialog(Me)

                RemoveHandler formItem.RefreshQuoteScreen, AddressOf OnFItemRefreshQuoteScreen
                RemoveHandler formItem.ShowUserWarning, AddressOf OnFItemShowUserWarning
                RemoveHandler formItem.FormClosed, AddressOf OnFItemFormClosed
                RemoveHandler formItem.Resize, AddressOf OnFItemResize
            End Using
        End If

        ' Selection is cleared first so that only the last row ends up selected, even if other
        ' rows were selected before the dialog opened.
        Me.uxLineItemsListView.SelectedItems.Clear()

        If uxLineItemsListView.Items.Count > 0 Then

            ' Set the newly added item as the selected item in the line items list
            uxLineItemsListView.Items(uxLineItemsListView.Items.Count - 1).Selected = True

            ' Give the listview control the focus
            uxLineItemsListView.Focus()

            ' When customer information is required and no sold-to customer is entered, the label
            ' turns red and the tooltip explains that the quote cannot be saved yet. Nothing here
            ' resets the colour.
            If (m_settings.RequireCustomerInformationOnQuotes AndAlso String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text)) Then
                uxSoldToCustomerNameLabel.ForeColor = Color.Red
                ToolTip1.SetToolTip(uxSoldToCustomerNameComboBox, My.Resources.I18nFQuote.ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved)
            End If
        End If

        RefreshScreen()

        Me.Cursor = Cursors.Default

        Exit Sub
' ErrMustStop returning True makes Resume run the failing statement again. Otherwise the cursor is
' restored and the error is passed to ErrorIn along with the group ID.
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        Me.Cursor = Cursors.Default
        HuntERR31.HuntERR31.ErrorIn("FQuote.AddNewLineItem(productGroupID)", productGroupID, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Warns the user about expired price versions on the quote. It shows one dialog that lists
    ''' each expired catalog with its version description and end date, and it does nothing when the
    ''' quote is Nothing or nothing has expired.
    ''' </summary>
    Private Sub CheckPriceVersion()
        On Error GoTo HandleError

        If m_quote Is Nothing Then Exit Sub

        Dim catalog As ICatalog = Nothing
        Dim versionsFound As Dictionary(Of ICatalog, IPriceVersion)
        Dim msg As New StringBuilder
        Dim expiredCount As Integer = 0

        versionsFound = PriceVersionFunctions.GetExpiredPriceVersionsForQuote(m_quote)

        ' Each entry is formatted with a leading newline, catalog name, version description and
        ' short date. The count decides whether the heading is singular or plural.
        For Each rec As KeyValuePair(Of ICatalog, IPriceVersion) In versionsFound
            msg.AppendFormat(My.Resources.I18nFQuote.PriceVersionExpired, Environment.NewLine, _
                                 rec.Key.CatalogConfig.CatalogName, rec.Value.Description, rec.Value.EndDate.ToShortDateString())

            expiredCount += 1
        Next

        ' The heading is inserted at position 0 after the loop because the count is only known by
        ' then. For example, two expired catalogs give the plural heading followed by two lines.
        If msg.Length > 0 Then
            If expiredCount > 1 Then
                msg.Insert(0, My.Resources.I18nFQuote.TheSelectedPriceVersionsForTheFollowingCatalogsAreNoLongerValid)
            Else
                msg.Insert(0, My.Resources.I18nFQuote.TheSelectedPriceVersionForTheFollowingCatalogIsNoLongerValid)
            End If

            msg.AppendLine()
            msg.AppendLine()
            msg.Append(My.Resources.I18nFQuote.ThePriceVersionCanBeUpdatedBy)

            CustomControls.TaskDialog.TaskDialog.Show(msg.ToString, MsgBoxStyle.Exclamation, My.Resources.I18nFQuote.CheckPriceVersion)
        End If

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FQuote.CheckPriceVersion", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Checks each mull subline of parentDetail against the catalog. If any subline is no longer
    ''' valid, it asks the user whether to remove them. It returns True when all sublines are valid
    ''' or the user chose Yes, and False when the user chose No.
    ''' </summary>
    Private Function ValidSublines(ByVal catalog As ICatalog, ByVal parentDetail As IDetail) As Boolean
        On Error GoTo HandleError

        Dim isValid As Boolean = True
        Dim problemDetected As Boolean = False
        Dim problemMsg As String = String.Empty
        Dim currentMsg As String = String.Empty
        Dim badSublines As New List(Of IDetail)

        'get the sublines
        Dim sublines As List(Of IDetail) = m_quote.Details.GetMullSubLinesByMullParent(parentDetail)

        ' isValid and currentMsg are reset for every subline, so one subline's result never
        ' carries over to the next.
        For Each detail As IDetail In sublines
            isValid = True
            currentMsg = String.Empty

            'check that product group is still a valid choice
            If isValid Then
                Dim pg As IProductGroup = Nothing
                ' The product group is looked up by the subline's item type together with its
                ' generic code. The generic check below only runs if this lookup succeeded.
                pg = catalog.FindProductGroup(detail.ItemType, detail.GenericCode)
                isValid = pg IsNot Nothing
            End If

            'check that generic is still a valid choice
            If isValid Then
                Dim generic As IGeneric = catalog.FindGeneric(detail.GenericCode)
                isValid = (generic IsNot Nothing)
            End If

            If isValid = False Then
                problemDetected = True
                badSublines.Add(detail)
                currentMsg = String.Format(My.Resources.I18nFQuote.Unit_0_1_InvalidDueToChangesInTheProductGroupOrGenericItemNotFound, detail.MullLineNumber, detail.Generic)
            End If

            ' problemMsg collects one line per subline, joined with newlines, and is shown under
            ' the parent's line number in the prompt.
            If String.IsNullOrEmpty(problemMsg) = False Then
                problemMsg = String.Format("{0}{1}{2}", problemMsg, ControlChars.NewLine, currentMsg)
            Else
                problemMsg = String.Format("{0}{1}", currentMsg, ControlChars.NewLine)
            End If
        Next

        If problemDetected Then
            currentMsg = String.Format(My.Resources.I18nFQuote.ThereIsAProblemWithLineItem_0_DueToInvalidSublines, parentDetail.LineNumber, ControlChars.NewLine, problemMsg)

            ' DefaultButton2 makes No the default, so pressing Enter keeps the sublines and the
            ' method returns False.
            If MsgBoxResult.Yes = CustomControls.TaskDialog.TaskDialog.Show(currentMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, My.Resources.I18nFQuote.ProblemWithLineItem) Then
                ' Only the sublines collected as invalid are removed. Valid sublines and the
                ' parent detail stay in the quote.
                For Each badDetail As IDetail In badSublines
                    m_quote.Details.Remove(badDetail)
                Next

                isValid = True
            Else
                isValid = False
            End If
        End If

        Return isValid
' When the handler falls through after ErrorIn, the function ends without a Return and so yields
' Boolean's default of False.
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FQuote.ValidSublines(catalog, parentDetail)", New Object() {catalog, parentDetail}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


    ''' <summary>
    ''' Shows the filled comments icon and tooltip only when the quote has non-empty Comments. A
    ''' null quote or empty comments both get the NoComments key, which must exist in the button's
    ''' image list.
    ''' </summary>
    Private Sub SetCommentsIcon(ByVal quote As IQuote)
        On Error GoTo HandleError

        If quote Is Nothing Then
            uxToolBarCommentsButton.ImageKey = "NoComments"
            uxToolBarCommentsButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.NoComments, quote)
        Else
            If String.IsNullOrEmpty(quote.Comments) = False Then
                uxToolBarCommentsButton.ImageKey = "Comments"
                uxToolBarCommentsButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.Comments, quote)
            Else
                uxToolBarCommentsButton.ImageKey = "NoComments"
                uxToolBarCommentsButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.NoComments, quote)
            End If
        End If

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FQuote.SetCommentsIcon(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Notes count as present only when the quote, its QuoteNotes object and the Notes text are all
    ''' non-empty. Any missing link shows the NoNotes icon and tooltip.
    ''' </summary>
    Private Sub SetNotesIcon(ByVal quote As IQuote)
        On Error GoTo HandleError

        If quote IsNot Nothing AndAlso quote.QuoteNotes IsNot Nothing AndAlso String.IsNullOrEmpty(quote.QuoteNotes.Notes) = False Then
            uxToolBarNotesButton.ImageKey = "Notes"
            uxToolBarNotesButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.Notes, quote)
        Else
            uxToolBarNotesButton.ImageKey = "NoNotes"
            uxToolBarNotesButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.NoNotes, quote)
        End If

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FQuote.SetNotesIcon(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Sets toolbar and menu visibility and send-menu labels from the quote type and settings.
    ''' </summary>
    Private Sub InitializeToolBars()
        On Error GoTo HandleError
        ' A Static local in an instance method belongs to that form instance, so the setup block
        ' runs only on the first call for each form. Later calls return without doing anything,
        ' and a later change to the quote type will not update the toolbar.
        Static replacementOrderQuoteWasPreviouslySaved As Boolean
        Dim style As Integer = 0
        Dim styleString As String = String.Empty

        If Not replacementOrderQuoteWasPreviouslySaved Then
            replacementOrderQuoteWasPreviouslySaved = True

            ' Replacement orders hide discounts and show notes, while other quotes do the
            ' opposite. The additional charges button is hidden in both cases.
            If m_quote.IsReplacementOrder Then
                uxToolBarDiscountsButton.Visible = False
                uxToolBarAdditionalChargesButton.Visible = False
                uxToolBarNotesButton.Visible = True
            Else
                uxToolBarDiscountsButton.Visible = True
                uxToolBarAdditionalChargesButton.Visible = False
                uxToolBarNotesButton.Visible = False
            End If

            ' Exactly one of the two header buttons is visible, chosen by IsServiceCase.
            uxToolBarHeaderButton.Visible = Not m_quote.IsServiceCase
            uxToolBarHeaderServiceOrderButton.Visible = m_quote.IsServiceCase

            ' "As a user, I would like to have setting to let me choose the compression of ETX files."
            If m_settings.CompressSavedETXFiles Then
                ' The toolbar and Quote menu items are always set as a pair so both menus show the
                ' same QQE or ETX wording for the compression setting.
                uxToolBarSendEtxMenuItem.Text = My.Resources.I18nFQuote.SendAsExportedQuoteQQE
                uxQuoteSendEtxMenuItem.Text = My.Resources.I18nFQuote.SendAsExportedQuoteQQE

                uxToolBarSendPdfEtxMenuItem.Text = My.Resources.I18nFQuote.SendAsBothPdfQqe
                uxQuoteSendPdfEtxMenuItem.Text = My.Resources.I18nFQuote.SendAsBothPdfQqe
            Else
                uxToolBarSendEtxMenuItem.Text = My.Resources.I18nFQuote.SendAsExportedQuoteETX
                uxQuoteSendEtxMenuItem.Text = My.Resources.I18nFQuote.SendAsExportedQuoteETX

                uxToolBarSendPdfEtxMenuItem.Text = My.Resources.I18nFQuote.SendAsBothPdfEtx
                uxQuoteSendPdfEtxMenuItem.Text = My.Resources.I18nFQuote.SendAsBothPdfEtx
            End If

            uxViewServiceOrderHeaderMenuItem.Visible = m_quote.IsServiceCase

            ' The View, Quote and Tools menu checks run after the visibility flags above are set,
            ' inside the once-only block.
            CheckViewMenu()
            CheckQuoteMenu()
            CheckToolsMenu()

            uxQuoteInfoGroupBox.SendToBack()
        End If

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FQuote.InitializeToolBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Rebuilds the product group toolbar. When there is no active catalog it hides the toolbar.
    ''' Otherwise it reloads the group images only if the catalog changed, then adds one button per
    ''' visible group plus a final non-catalog button.
    ''' </summary>
    Private Sub RefreshProductGroupToolBar()
        On Error GoTo HandleError

        Dim customerNumber As String

        If m_activeCatalog Is Nothing Then
            uxProductGroupsToolBar.Visible = False
        Else
            ' Populate Toolbar with all of the Product Lines
            uxProductGroupsToolBar.Visible = True

            ' add tool bar image support
            Dim drawingsFolder As String
            Dim fileName As String
            Dim folderID As Guid
            Dim useImage As Boolean
            Dim showImage As Boolean

            ' Select Case True takes the first checked menu item. The small setting gives 60x60
            ' images, and large or no checked item gives 120x120. SaveFormUISettings reads the
            ' same items in the same order.
            Select Case True
                Case uxViewProductPicturesNoneToolStripMenuItem.Checked
                    useImage = False
                Case uxViewProductPicturesSmallToolStripMenuItem.Checked
                    useImage = True

                    uxProductGroupsToolBar.ImageScalingSize = New Size(60, 60)
                Case Else
                    useImage = True
                    uxProductGroupsToolBar.ImageScalingSize = New Size(120, 120)
            End Select

            ' The toolbar Tag holds the CatalogID Guid of the catalog whose images are loaded. It
            ' is compared to the active catalog so images are reloaded only when the catalog
            ' changes.
            If uxProductGroupsToolBar.Tag IsNot Nothing Then
                folderID = CType(uxProductGroupsToolBar.Tag, Guid)
            End If

            ' check to see if the active catalog has changed.
            If (uxProductGroupsToolBar.Tag Is Nothing) OrElse (folderID.Equals(m_activeCatalog.CatalogConfig.CatalogID) = False) Then

                ilsProductGroupGraphics.Images.Clear()

                drawingsFolder = m_activeCatalog.CatalogSettings.DrawingsFolder

                For Each pl As IProductLine In m_activeCatalog.ProductLines
                    If pl.Visible Then
                        For Each productGroup As IProductGroup In pl.ProductGroups
                            fileName = productGroup.GraphicFileName(drawingsFolder)

                            If (String.IsNullOrEmpty(fileName) = False) AndAlso (File.Exists(fileName)) Then
                                ' The image is copied into a new Bitmap and the file image is
                                ' disposed, because Image.FromFile keeps the file locked until the
                                ' image is disposed.
                                Using fileImage As Image = Image.FromFile(fileName)
                                    ' Images are keyed by ProductGroupID, and each button's Name
                                    ' uses the same value as its ImageKey. Groups without a
                                    ' graphic file simply have no image.
                                    ilsProductGroupGraphics.Images.Add(productGroup.ProductGroupID, New Bitmap(fileImage))
                                End Using
                            End If
                        Next
                    End If
                Next

                ' Add the image for items outside the catalog
                ilsProductGroupGraphics.Images.Add("Z", My.Resources.Resources.ProductGroupNonJW)

                ' The Tag is set only after all images are loaded, so if an error occurs mid-load
                ' the reload happens again next time.
                uxProductGroupsToolBar.Tag = m_activeCatalog.CatalogConfig.CatalogID
            End If

            ' With pictures turned off, or an empty image list, the toolbar has no image list and
            ' buttons are created as text only.
            If useImage AndAlso ilsProductGroupGraphics.Images.Count > 0 Then
                uxProductGroupsToolBar.ImageList = ilsProductGroupGraphics
                showImage = True
            Else
                uxProductGroupsToolBar.ImageList = Nothing
                showImage = False
            End If

            ' All existing buttons are cleared on every call, even when the images were kept, so
            ' visibility rules are applied again each time.
            uxProductGroupsToolBar.Items.Clear()

            customerNumber = ConfigurationFunctions.GetCustomerNumber()

            ' Find which Product Lines are allowed
            For Each pl As IProductLine In m_activeCatalog.ProductLines
                ' If the Product Line can go into this Catalog,
                ' determine which Product Groups are allowed
                If pl.Visible Then
                    For Each productGroup As IProductGroup In pl.ProductGroups
                        ' Is Product Group visible to the user
                        If productGroup.ShouldBeVisibleToUser(customerNumber, m_quoteSettings.Entity, m_quoteSettings.PriceVersion) Then
                            ' Is there a valid generic group for this product group
                            If productGroup.ProductGroupSortKey >= 0 Then
                                ' A negative sort key means the group gets no button. Its
                                ' generics' alternate descriptions are still refreshed for the
                                ' quote entity as long as the group is visible.
                                AddProductGroupToolbarButton(productGroup.Description, productGroup.ProductGroupID, productGroup.ProductGroupID, String.Format(My.Resources.I18nFQuote.CreateANew_0_LineItem, productGroup.Description), showImage)
                            End If

                            For Each generic As IGeneric In productGroup.Generics
                                generic.RefreshAlternateDescription(m_quoteSettings.Entity)
                            Next

                        End If
                    Next
                End If
            Next

            ' Add the button for items outside the catalog
            AddProductGroupToolbarButton(My.Resources.I18nFQuote.NonELTAVEXItem, "Z", String.Empty, My.Resources.I18nFQuote.CreateANewNonELTAVEXLineItem, showImage)
        End If

        ' AdjustToolbarUI runs whether the toolbar was hidden or filled.
        AdjustToolbarUI()

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FQuote.RefreshProductGroupToolBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Creates one product group button. Name is used as both the button key and the image key, Tag
    ''' carries the product group ID, which is empty for the non-catalog button, and every button's
    ''' Click goes to OnNewItemClick.
    ''' </summary>
    Private Sub AddProductGroupToolbarButton(ByVal text As String, ByVal name As String, ByVal tag As String, ByVal tooltipText As String, ByVal showImage As Boolean)
        On Error GoTo HandleError

        Dim toolBarButton As New ToolStripButton()
        toolBarButton.Font = Font

        ' Splitting with a limit of 2 breaks the text only at the first "~". For example,
        ' "Casement~Window" becomes two lines, and "A~B~C" becomes "A" over "B~C".
        Dim descriptionSplit As String() = Split(text, "~", 2)

        If descriptionSplit.Length > 1 Then
            toolBarButton.Text = descriptionSplit(0) & Environment.NewLine & descriptionSplit(1)
        Else
            toolBarButton.Text = text
        End If

        toolBarButton.Name = name
        toolBarButton.Tag = tag
        toolBarButton.TextAlign = ContentAlignment.BottomCenter

        toolBarButton.ToolTipText = tooltipText

        If showImage Then
            toolBarButton.ImageAlign = ContentAlignment.TopCenter
            toolBarButton.TextImageRelation = TextImageRelation.ImageAboveText
            toolBarButton.ImageKey = name
        End If

        AddHandler toolBarButton.Click, AddressOf OnNewItemClick

        uxProductGroupsToolBar.Items.Add(toolBarButton)

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FQuote.RefreshProductGroupToolBar(text,name,tag,tooltipText,showImage)", New Object() {text, name, tag, tooltipText, showImage}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Deletes the selected list rows after the user confirms, including the sublines of any mull
    ''' rows. It then renumbers the lines, reprices the quote and selects a nearby remaining row.
    ''' </summary>
    Private Sub DeleteSelectedLineItems()
        On Error GoTo HandleError

        Dim prompt As String
        Dim detailKey As String = String.Empty
        Dim deletedItems As New List(Of String)
        Dim lineItemDescriptions As New List(Of String)

        ' create a listing of descriptions that will be used to check with user    
        ' build a lst of keys that will be used to delete items
        For Each selectedItem As ListViewItem In uxLineItemsListView.SelectedItems
            prompt = String.Format("{0} ({1})", selectedItem.Text, selectedItem.SubItems(uxLineItemsListViewProductColumnHeader.Index).Text)

            lineItemDescriptions.Add(prompt)
            deletedItems.Add(selectedItem.Name)
        Next

        If lineItemDescriptions.Count > 1 Then
            Dim message As New StringBuilder

            message.Append(My.Resources.I18nFQuote.TheFollowingLinesWillBeDeleted).Append(Environment.NewLine).Append(Environment.NewLine)

            For Each line As String In lineItemDescriptions
                message.Append(line).Append(Environment.NewLine)
            Next

            message.Append(Environment.NewLine)

            message.Append(My.Resources.I18nFQuote.AreYouSureYouWantToDeleteThem)

            prompt = message.ToString()
            message = Nothing
        Else
            prompt = String.Format(My.Resources.I18nFQuote.AreYouSureYouWantToDeleteLine_0_, lineItemDescriptions(0))
        End If

        ' The confirmation is keyed "DeleteQuoteLineItems" so the user's choice not to show it
        ' again applies to this prompt only. The RefreshScreen and focus calls after this block
        ' run whether or not the user confirmed.
        If (MsgBoxResult.Yes = MiscFunctions.DontShowThisMessageTaskDialog("DeleteQuoteLineItems", prompt, False, My.Resources.I18nFQuote.DeleteLineItems)) Then
            Me.Cursor = Cursors.WaitCursor

            Dim selectNextLine As String = String.Empty
            Dim totalLineCount As Integer = Me.uxLineItemsListView.Items.Count

            ' find the line to select once the selected lines are deleted
            If ((uxLineItemsListView.SelectedItems.Count < totalLineCount)) Then
                Dim lastSelectedLine As ListViewItem
                Dim currentLineIndex As Integer
                lastSelectedLine = uxLineItemsListView.SelectedItems(uxLineItemsListView.SelectedItems.Count - 1)

                ' If the last selected row is the final row, the search walks upward to the
                ' nearest unselected row. For example, with five rows and rows 1 and 4 selected,
                ' it picks row 3. Otherwise it takes the row right after the last selected one,
                ' which cannot itself be selected.
                If lastSelectedLine.Index = totalLineCount - 1 Then ' this is indexed starting at zero.
                    ' going in reverse
                    For currentLineIndex = totalLineCount - 1 To 0 Step -1
                        Dim lineToEvaluate As ListViewItem = uxLineItemsListView.Items(currentLineIndex)
                        If lineToEvaluate.Selected = False Then
                            selectNextLine = lineToEvaluate.Name
                            Exit For
                        End If
                    Next
                Else
                    selectNextLine = uxLineItemsListView.Items(lastSelectedLine.Index + 1).Name
                End If
            End If

            ' Use the shadow Quote object to Remove all the Selected Line Items
            For Each deletedItem As String In deletedItems
                ' GetDetailKey turns the list row name into the key used by m_quote.Details.
                detailKey = GetDetailKey(deletedItem)

                Dim detail As IDetail = m_quote.Details(detailKey)

                ' If this is a Mull then we need to
                ' Remove all of the sublines
                If detail.IsMull Then
                    ' Remove all of the sublines
                    Dim sublines As List(Of IDetail) = m_quote.Details.GetMullSubLinesByMullParent(detail)

                    For Each subDetail As IDetail In sublines
                        m_quote.Details.Remove(subDetail)
                    Next
                End If

                ' Delete the item from the Quote and LineItems
                m_quote.Details.Remove(detail)
                ' Each detail is removed from three places: the quote details, with Flush called
                ' after each removal, the shared m_lineItems list, and the list view row.
                m_quote.Details.Flush()

                m_lineItems.Remove(detail)

                ' Delete the actual item from the UI
                uxLineItemsListView.Items.RemoveByKey(deletedItem)
            Next

            ' Reassign Line Numbers
            m_quote.Details.ReOrderLineNumbers()

            ' Refresh the screen and update the Quote calculations
            QuoteFunctions.CustomColourCheck(m_quote)

            ' Additional charges for replacement orders are saved again before UpdatePrice so the
            ' new total includes them.
            If (m_quote.IsReplacementOrder) Then
                ' on an replacement order, we need to refresh the additional charges.
                QuoteFunctions.SaveAdditionalCharges(m_quote)
            End If

            m_quote.UpdatePrice()

            ' select the next detail line item if it can be located
            RefreshLineItems(GetDetailKey(selectNextLine), True)
        End If

        RefreshScreen()

        uxLineItemsListView.Focus()

        Me.Cursor = Cursors.Default

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        Me.Cursor = Cursors.Default
        HuntERR31.HuntERR31.ErrorIn("FQuote.DeleteSelectedLineItems", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


#Region "Form UI Registration"

    ''' <summary>
    ''' Saves each column's width and display position under the form's name, using the keys
    ''' LVColWidth and LVColPosition followed by the column index. It also saves the product picture
    ''' size as none, small or large.
    ''' </summary>
    Private Sub SaveFormUISettings()
        On Error GoTo HandleError

        Dim defaultName As String = Me.Name
        Dim productPictureSetting As String

        For i As Integer = 0 To uxLineItemsListView.Columns.Count - 1
            m_settings.WriteProgramSetting(defaultName, "LVColWidth" & i, uxLineItemsListView.Columns(i).Width.ToString)
            m_settings.WriteProgramSetting(defaultName, "LVColPosition" & i, uxLineItemsListView.Columns(i).DisplayIndex.ToString)
        Next

        ' "large" is the default because RefreshProductGroupToolBar also treats the case where
        ' neither none nor small is checked as the large size.
        productPictureSetting = "large"

        Select Case True
            Case uxViewProductPicturesNoneToolStripMenuItem.Checked
                productPictureSetting = "none"
            Case uxViewProductPicturesSmallToolStripMenuItem.Checked
                productPictureSetting = "small"
        End Select

        m_settings.WriteProgramSetting(defaultName, "ShowProductPictures", productPictureSetting)

        Exit Sub
HandleError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        HuntERR31.HuntERR31.ErrorIn("FQuote.SaveFormUISettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#End Region


End Class
