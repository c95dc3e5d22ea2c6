' Connects the sold-to customer controls, the OK button and the form-level events of the quote
' form to the quote held in m_quote. A customer typed or picked in the combo box goes through
' SoldToCustomerNameIsValid. That method writes accepted customers into the quote with
' UpdateQuoteWithCustomerInfo, and RefreshScreen then repaints every header, total and customer
' control from the quote. The flag m_ignoreSoldToCustomerSelectedIndexChanged is raised around
' programmatic combo changes so that SelectedIndexChanged does not re-enter validation.
' m_cusNameChangedInfo and m_headerChangedInfo carry state between the combo events. Load builds
' the catalog icons, menus, salesman list and timers before the first refresh. FormClosing saves
' or discards the quote, unlocks it, disposes line items and may clear catalog caches.
#Region "Imports"

Imports System.Linq
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports Infralution.Localization
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports QQUIManager

#End Region

' This is a part of FQuote_NU, it is grouped into this file due to its size.
Partial Class FQuote_NU
    Inherits System.Windows.Forms.Form

#Region "Methods: Customer Name and Quote Customer Information*************************************************************"

    ''' <summary>
    ''' Returns True when the combo entry counts as a new or accepted customer. This includes the
    ''' cases where m_quote is Nothing or the text equals the stored name, which skip all checks. It
    ''' returns False when the text is only a case change of the current linked customer, or when
    ''' customers are read-only and the name is not in the list. Callers use False to blank the
    ''' combo text or to cancel validation.
    ''' </summary>
    Private Function SoldToCustomerNameIsValid() As Boolean
        ' On an error, CatchError logs and leaves through SafeExit before Return runs, so the
        ' function yields the Boolean default, False.
        On Error GoTo CatchError

        Dim tempSelectedIndex As Integer
        Dim sName As String
        Dim qCustomerData As MyCustomerData = Nothing
        Dim newCustomerChk As Boolean = True
        Dim caption As String
        Dim sp As String

        If m_quote IsNot Nothing AndAlso uxSoldToCustomerNameComboBox.Text <> m_quote.SoldTo.Name Then
            tempSelectedIndex = uxSoldToCustomerNameComboBox.SelectedIndex
            sName = uxSoldToCustomerNameComboBox.Text
            ' SelectedIndex is -1 when the user typed rather than picked. FindStringExact matches
            ' the typed text against list entries without regard to case, so a typed name that
            ' exists in the list is treated like a selection.
            If tempSelectedIndex < 0 Then
                tempSelectedIndex = uxSoldToCustomerNameComboBox.FindStringExact(sName)
            End If
            If tempSelectedIndex >= 0 Then
                ' The cast assumes the combo items are MyCustomerData wrappers, as
                ' PopulateSoldToCustomerComboBox is expected to add them.
                qCustomerData = CType(uxSoldToCustomerNameComboBox.Items(tempSelectedIndex), MyCustomerData)
            End If
            '-------------------------------------------
            ' if user just retyped the value of the Original customer name, then keep it original
            '-------------------------------------------
            If String.Equals(sName, m_quote.SoldTo.Name, StringComparison.OrdinalIgnoreCase) Then
                ' All three conditions must hold to keep the original customer. For example,
                ' stored "Acme" with ItemID 42 and typed "ACME" that resolves to a list item with
                ' ItemID 42 gives newCustomerChk False. A stored ItemID of 0 never matches here.
                If tempSelectedIndex > -1 Then
                    If m_quote.SoldTo.ItemID <> 0 Then
                        If m_quote.SoldTo.ItemID = qCustomerData.Customer.ItemID Then
                            newCustomerChk = False
                        End If
                    End If
                End If
            End If

            If newCustomerChk Then
                '-------------------------------------------
                ' changing to new customer, 
                '-------------------------------------------
                If tempSelectedIndex >= 0 Then
                    ' Builds the customer key from the list item's ItemID, zero-padded to eight
                    ' digits behind "#". For example, ItemID 1234 gives "#00001234".
                    sp = String.Format("#{0}", qCustomerData.Customer.ItemID.ToString("00000000"))
                    ' A quote with no sold-to name yet takes the selected customer straight away,
                    ' without a confirmation prompt.
                    If String.IsNullOrEmpty(m_quote.SoldTo.Name) Then
                        UpdateQuoteWithCustomerInfo(m_quote, sName, sp)   '-- there was no original customer info
                        RefreshScreen()
                    Else
                        ' The confirmation only runs after the form has finished loading and only
                        ' when the selected ItemID differs from the quote's. Otherwise the quote
                        ' is left unchanged in this branch.
                        If m_formLoaded Then
                            If m_quote.SoldTo.ItemID <> qCustomerData.Customer.ItemID Then
                                'NOTE: we are dealing with a different customer, ask the user
                                caption = QuoteFunctions.GetUIString(EQuoteMessages.UserChangingQuoteCustomer, m_quote)
                                ' ask the user if he really wants to change customer information for this quote

                                If CustomControls.TaskDialog.TaskDialog.Show(caption, MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.I18nFQuote.ChangeCustomer) = MsgBoxResult.Yes Then
                                    '-- change the customer
                                    UpdateQuoteWithCustomerInfo(m_quote, sName, sp)
                                Else
                                    '------------------------------------
                                    ' keep with the original customer
                                    '-----------------------------------
                                    If m_quote.SoldTo.ItemID <> 0 Then
                                        ' The flag makes SelectedIndexChanged exit at once while
                                        ' the combo is moved back to the original customer, so
                                        ' this validation is not re-entered. It must be reset
                                        ' afterwards or later user picks would be ignored.
                                        m_ignoreSoldToCustomerSelectedIndexChanged = True
                                        SelectCustomer(m_quote.SoldTo.ItemID)
                                        m_ignoreSoldToCustomerSelectedIndexChanged = False
                                    Else
                                        m_ignoreSoldToCustomerSelectedIndexChanged = True
                                        ' Without an ItemID the original customer is found by
                                        ' name. FindStringExact returns -1 when no entry matches,
                                        ' which leaves the combo with no selection.
                                        uxSoldToCustomerNameComboBox.SelectedIndex = uxSoldToCustomerNameComboBox.FindStringExact(m_quote.SoldTo.Name)
                                        m_ignoreSoldToCustomerSelectedIndexChanged = False
                                    End If
                                End If
                                ' Repaints from the quote, so after a No answer the combo and the
                                ' contact fields show the original customer again.
                                RefreshScreen()
                            End If
                        End If
                    End If
                Else
                    '---------------------------------------
                    ' allow entry of a customer name not in the list if the rep can add customers
                    '---------------------------------------
                    If Not m_orderEngine.Customers.IsReadOnly Then
                        ' A name that is not in the list is accepted only when the customer
                        ' collection is writable. The empty-name and deferred cases below apply
                        ' only when the text differs from the stored name.
                        If Not String.Equals(m_quote.SoldTo.Name, sName, StringComparison.Ordinal) Then '<-- Retained semantic..., I'm pretty certain it should be case-sensitive, btw.
                            If String.IsNullOrEmpty(sName) Then
                                ' An emptied name unlinks the quote from any list customer and
                                ' marks it dirty. SoldTo.Name itself is not changed in this
                                ' branch.
                                m_quote.SoldTo.ItemID = 0
                                m_quote.SoldTo.EndCustomerID = String.Empty
                                m_quote.Dirty = True
                                RefreshScreen()
                            Else
                                ' A non-empty unlisted name is handed to the
                                ' tmrSoldToNameValidation Tick handler 100 ms later, so that work
                                ' runs after the current event handler has returned.
                                tmrSoldToNameValidation.Interval = 100
                                tmrSoldToNameValidation.Enabled = True
                            End If
                        End If
                    Else
                        '---------------------------------------
                        ' else, demand selection of an existing customer
                        '---------------------------------------
                        CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuote.PleaseSelectACustomerFromTheList, MsgBoxStyle.Exclamation)
                        ' Rejecting the entry makes SelectedIndexChanged blank the text and makes
                        ' Validating cancel the focus change.
                        newCustomerChk = False
                    End If
                End If
            End If
        End If

        ' Price versions are refreshed only for an accepted new customer after
        ' SelectedIndexChanged has recorded a name change. The flag is not cleared here.
        If newCustomerChk AndAlso m_cusNameChangedInfo Then
            UpdatePriceVersions()
        End If
        Return newCustomerChk

SafeExit:
        Exit Function

CatchError:
        ' When ErrMustStop returns True, Resume re-executes the statement that raised the error.
        ' Otherwise the error is logged and the function exits.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.SoldToCustomerIsValid", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo SafeExit
    End Function

#End Region

#Region "uxSoldToCustomerNameComboBox"

    ''' <summary>
    ''' When the combo is left empty, the whole SoldTo block is cleared, but only if the header was
    ''' not just edited elsewhere (m_headerChangedInfo). When the setting requires customer
    ''' information, the label turns red with an explanatory tooltip while the name is empty and
    ''' black once it is filled.
    ''' </summary>
    Private Sub uxSoldToCustomerNameComboBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxSoldToCustomerNameComboBox.LostFocus
        If String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text) AndAlso m_quote IsNot Nothing AndAlso m_quote.SoldTo IsNot Nothing Then
            If Not m_headerChangedInfo Then
                '-- Clear customer contact, phone, ID values...
                m_quote.SoldTo.Clear()
            End If
        End If

        If m_settings.RequireCustomerInformationOnQuotes Then
            If String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text) Then
                uxSoldToCustomerNameLabel.ForeColor = System.Drawing.Color.Red
                ToolTip1.SetToolTip(uxSoldToCustomerNameComboBox, My.Resources.I18nFQuote.ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved)
            Else
                uxSoldToCustomerNameLabel.ForeColor = System.Drawing.Color.Black
            End If
        End If
    End Sub

    Private Sub uxSoldToCustomerNameComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxSoldToCustomerNameComboBox.SelectedIndexChanged
        ' This check comes before On Error so that combo changes made by code while the flag is up
        ' return immediately.
        If m_ignoreSoldToCustomerSelectedIndexChanged Then Exit Sub
        On Error GoTo CatchError

        ' This is a case-sensitive comparison, so even a case-only change sets
        ' m_cusNameChangedInfo, which SoldToCustomerNameIsValid uses to decide on
        ' UpdatePriceVersions.
        If Not m_quote.SoldTo.Name.Equals(uxSoldToCustomerNameComboBox.Text) Then
            m_cusNameChangedInfo = True
        End If

        If Not SoldToCustomerNameIsValid() Then
            ' A rejected entry is blanked so the combo does not display a customer the quote does
            ' not hold.
            uxSoldToCustomerNameComboBox.Text = String.Empty
        End If
        Exit Sub

CatchError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxSoldToCustomerNameComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxSoldToCustomerNameComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxSoldToCustomerNameComboBox.Validating
        On Error GoTo CatchError

        ' For an empty combo with no pending header change, Contains is false whenever a non-empty
        ' name is stored. For example, stored "Acme" and empty text clears SoldTo, while a stored
        ' empty name leaves it alone. Contact and phone boxes are blanked in either case.
        If String.IsNullOrEmpty(uxSoldToCustomerNameComboBox.Text) AndAlso Not m_headerChangedInfo Then
            If m_quote IsNot Nothing AndAlso m_quote.SoldTo IsNot Nothing AndAlso m_quote.SoldTo.Name IsNot Nothing AndAlso Not uxSoldToCustomerNameComboBox.Text.Contains(m_quote.SoldTo.Name) Then
                m_quote.SoldTo.Clear()
            End If
            uxSoldToContactTextBox.Text = String.Empty
            uxSoldToPhoneTextBox.Text = String.Empty
        Else
            ' Any other entry is validated, and the result cancels the focus change when the entry
            ' is rejected. The header-change flag is reset after each such validation.
            e.Cancel = Not SoldToCustomerNameIsValid()
            m_headerChangedInfo = False
        End If
        Exit Sub

CatchError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxSoldToCustomerNameComboBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "uxSoldToCustomerLookupButton"

    Private Sub uxSoldToCustomerLookupButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxSoldToCustomerLookupButton.Click
        On Error GoTo CatchError

        ' Shows the customer list in Select mode as a modal dialog. Using disposes it whether or
        ' not a customer was chosen.
        Using frm As New FCustomerList
            frm.InitializeObject(FCustomerList.ECustomerListModes.Select)

            If frm.ShowDialog(Me) = DialogResult.OK Then
                If frm.SelectedCustomer IsNot Nothing Then
                    ' Index changes raised while the quote takes the picked name and key are
                    ' ignored, so SoldToCustomerNameIsValid does not run and no confirmation
                    ' prompt appears.
                    m_ignoreSoldToCustomerSelectedIndexChanged = True
                    UpdateQuoteWithCustomerInfo(m_quote, frm.SelectedCustomer.Name, frm.SelectedCustomer.Key)
                    m_ignoreSoldToCustomerSelectedIndexChanged = False
                    RefreshScreen()
                End If
            End If
        End Using
        Exit Sub

CatchError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxSoldToCustomerLookupButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region "uxOkButton"

    Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxOkButton.Click
        On Error GoTo CatchError

        Cursor = Cursors.WaitCursor
        ' The form closes with DialogResult OK only when the save succeeds. Closing raises
        ' FormClosing, which runs its own save and unlock step for the same quote.
        If TrySaveThisQuote() Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
        Cursor = Cursors.Default

        Exit Sub

CatchError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
        ' The normal cursor reset is skipped when an error jumps here, so the cursor is restored
        ' on this path as well.
        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Events: Form*******************************************************************************************************"

    Private Sub FQuote_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        On Error GoTo CatchError

        ' The caption is refreshed every time the form is activated.
        SetWindowCaption()
        Exit Sub

CatchError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.Activated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FQuote_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error GoTo CatchError

        '-----------------------------------------
        ' handle keyboard shortcuts and menu items
        '-----------------------------------------
        Select Case True
            ' Alt+Enter is marked handled even when item properties are disabled, so the key press
            ' does nothing further.
            Case e.Alt AndAlso e.KeyCode = Keys.Enter
                If uxItemPropertiesMenuItem.Enabled Then
                    EditItemProperties()
                End If
                e.Handled = True
                Exit Sub
            Case e.Alt AndAlso (e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9)
                Dim item As String = String.Empty
                ' Keys.D1 to D9 are 49 to 57, so Alt+3 gives index 2, the third drop-down
                ' item, and needs at least three items. Alt+0 is mapped to 9, the tenth item.
                Dim index As Integer = CInt(e.KeyCode) - 49
                If index < 0 Then index = 9
                ' The count check prevents an index past the end. For example, with two drop-down
                ' items Alt+3 (index 2) adds nothing and leaves the key unhandled. Any other key
                ' falls out of the Select Case unhandled.
                If uxItemNewMenuItem.DropDownItems.Count >= index + 1 Then
                    item = CStr(uxItemNewMenuItem.DropDownItems(index).Tag)
                End If
                If Not String.IsNullOrEmpty(item) Then
                    ' The drop-down item's Tag holds the value passed to AddNewLineItem, and an
                    ' empty or missing Tag adds nothing.
                    AddNewLineItem(item)
                    e.Handled = True
                End If
                Exit Sub
        End Select

SafeExit:
        Exit Sub

CatchError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.Form_KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FQuote_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo CatchError

        Dim catalog As ICatalog
        Dim i As Integer
        Dim ch As ColumnHeader
        Dim validate As Boolean

        '----------------------------------------------
        ' add catalog icons to imagelist by catalog id
        '----------------------------------------------
        For Each catalog In m_catalogManager.Catalogs
            If catalog.SmallIcon IsNot Nothing Then
                ' Icons are keyed by the catalog ID as text, so line items can refer to their
                ' catalog's icon by that key. Catalogs without a small icon get the application
                ' icon.
                ilsCatalogIcons.Images.Add(catalog.CatalogConfig.CatalogID.ToString(), catalog.SmallIcon)
            Else
                ilsCatalogIcons.Images.Add(catalog.CatalogConfig.CatalogID.ToString(), My.Resources.QuickQuoteIcon)
            End If
        Next
        uxLineItemsListView.SmallImageList = ilsCatalogIcons

        '----------------------------------------------
        ' Set the listview column widths (used for toggling columns)
        '----------------------------------------------
        For Each ch In uxLineItemsListView.Columns
            ' The width is kept as text so it can be restored after a column has been hidden.
            ch.Tag = ch.Width.ToString()
        Next

        ' Load expects m_quote, m_orderEngine, m_settings and m_activeCatalog to be set before the
        ' form is shown. They are used here without null checks.
        RefreshListAndNetPriceVisible()

        '----------------------------------------------
        ' set up menu items, active catalog, and icons
        '----------------------------------------------
        RestoreFormUISettings()
        CreateCatalogMenus()
        SelectNewActiveCatalog(m_activeCatalog.CatalogConfig.CatalogID)

        uxSalesmanComboBox.BeginUpdate()
        uxSalesmanComboBox.Items.Clear()
        For i = 0 To m_orderEngine.Salesmen.Count - 1
            ' Each salesman is wrapped together with its position in the engine's list.
            uxSalesmanComboBox.Items.Add(New MySalesmanData(m_orderEngine.Salesmen(i), i))
        Next
        ' A lone salesman is preselected. The quote's salesman name is then written to the text,
        ' which overrides that selection's display when the names differ.
        If uxSalesmanComboBox.Items.Count = 1 Then
            uxSalesmanComboBox.SelectedIndex = 0
        End If
        uxSalesmanComboBox.Text = m_quote.SalesmanName
        ControlFunctions.SetComboBoxDropDownWidth(uxSalesmanComboBox)
        uxSalesmanComboBox.EndUpdate()

        '-----------------------------------------------
        ' set up sold to customer combobox
        '-----------------------------------------------
        PopulateSoldToCustomerComboBox()

        uxItemPropertiesMenuItem.ShortcutKeys = Keys.Alt Or Keys.Enter

        With uxHelpAboutMenuItem
            ' The menu text is a format string whose two placeholders take the company short name
            ' and the active catalog's product name.
            .Text = String.Format(.Text, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName, m_activeCatalog.CatalogConfig.ProductName)
        End With

        'Limit to 40 chars
        uxSoldToContactTextBox.MaxLength = 40

        '------------------
        ' help on this form
        '------------------
        If Not HelpFunctions.ShowHelp(Me, -1) Then
            uxHelpContentsMenuItem.Visible = False
            uxHelpSearchMenuItem.Visible = False
            uxHelpSeparator1.Visible = False
            uxToolBarHelpButton.Visible = False
        End If
        If Not ControlFunctions.ConfigureReleaseNotesMenu(uxHelpReleaseNotesMenuItem) Then
            uxHelpReleaseNotesMenuItem.Visible = False
            uxHelpSeparator2.Visible = False
        End If

        '------------------------------
        ' set up tool, status and menu items
        '------------------------------
        InitializeToolBars()

        '----------------
        ' set window icon
        '----------------
        FormFunctions.LoadStandardIcon(Me)

        'Need to set the MaxLength of the Customer name dealer name field.
        uxSoldToCustomerNameComboBox.MaxLength = 40

        '-----------------------------
        ' set cust# search button icon
        '-----------------------------
        Using imgList As New ImageList
            imgList.ColorDepth = ColorDepth.Depth24Bit
            imgList.ImageSize = New Size(16, 16)
            imgList.TransparentColor = Color.Magenta

            imgList.Images.Add(My.Resources.Magnify_16x16_8Bit)
            uxSoldToCustomerLookupButton.Image = imgList.Images(0)

        End Using

        ' With read-only customers the phone cannot be edited and discounts cannot be viewed.
        ' RefreshScreen disables the discounts toolbar button for the same reason.
        If m_orderEngine.Customers.IsReadOnly Then
            uxSoldToPhoneTextBox.BackColor = SystemColors.Control
            uxSoldToPhoneTextBox.Enabled = False
            uxViewDiscountsMenuItem.Enabled = False
        End If

        ' Line items are loaded before RefreshScreen so that the totals and the
        ' installation-materials status see them.
        RefreshLineItems(Nothing, True)

        RefreshScreen()

        '--------------------------
        ' set toolbar button tooltips
        '--------------------------
        uxToolBarPrintButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.PrintQuote, m_quote)
        uxToolBarPreviewButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.PreviewQuote, m_quote)
        uxToolBarHeaderButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.EditQuoteHeader, m_quote)
        uxToolBarDiscountsButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.EditQuoteDiscounts, m_quote)
        uxToolBarExportButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.ExportQuote, m_quote)

        '----------------------------------
        ' enable status/history if open
        ' and we have a customer number
        '----------------------------------
        If m_quote.IsQuote Then
            ' For a quote, order status needs a customer EndCustomerID and a CustNum setting of
            ' "SALES" (in any case). For anything that is not a quote it is enabled. The toolbar
            ' button mirrors the menu item.
            uxViewOrderStatusMenuItem.Enabled = Not String.IsNullOrEmpty(m_quote.SoldTo.EndCustomerID) AndAlso String.Equals(m_settings.CustNum, "SALES", StringComparison.OrdinalIgnoreCase)
        Else
            uxViewOrderStatusMenuItem.Enabled = True
        End If

        uxToolBarStatusButton.Enabled = uxViewOrderStatusMenuItem.Enabled

        '--------------------
        ' create timer object
        '--------------------
        m_listViewScrollTimer = New Timer
        ' The scroll timer is created disabled, to be started only when list scrolling needs it.
        m_listViewScrollTimer.Interval = 100
        m_listViewScrollTimer.Enabled = False

        '----------------------
        ' create form load timer
        ' this is used to control processing after this form has been loaded and shown
        '----------------------
        m_postFormLoadTimer = New Timer
        ' A 1 ms interval with the timer enabled makes its Tick fire soon after Load returns and
        ' the message loop resumes, which is after the form has been shown.
        m_postFormLoadTimer.Interval = 1
        m_postFormLoadTimer.Enabled = True

        'If we are creating a new quote, the focus should be on customer name.
        'Otherwise, the focus goes to the line items.
        If m_isNewQuote Then
            uxSoldToCustomerNameComboBox.Focus()
        Else
            uxLineItemsListView.Focus()
        End If

        Exit Sub

CatchError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#Region "Window Events"

    ''' <summary>
    ''' Validates form close request.
    ''' </summary>
    Private Sub FQuote_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Decision order is: Abort closes without saving, an MDI-parent shutdown is refused, a
        ' quote already cleared closes freely, and any other quote goes through the save path.
        ' Housekeeping runs only when the close goes ahead.
        On Error GoTo CatchError

        Dim result As Integer
        Dim saveFlag As Boolean

        '------------------------------
        ' if we are aborting, don't cancel
        '------------------------------
        If DialogResult = DialogResult.Abort Then
            e.Cancel = False
        ElseIf e.CloseReason = CloseReason.MdiFormClosing Then
            e.Cancel = True
            '-------------------------------------------
            ' if the user clicked Cancel on the quote form,
            ' don't bother asking if the user wants to save
            '-------------------------------------------
        ElseIf m_quote Is Nothing Then
            e.Cancel = False
        Else
            '-------------------------------------------
            ' check to make sure that we have valid and complete data
            ' that has been committed
            '------------------------------------------
            saveFlag = True
            ' An empty quote that is marked in use prompts the user. Any answer other than Yes
            ' removes the quote from the engine and sets m_quote to Nothing, so no save or unlock
            ' follows. An empty quote with no InUseBy is saved without asking.
            If m_quote.Details.Count = 0 Then
                If Not String.IsNullOrEmpty(m_quote.InUseBy) Then
                    result = CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuote.WouldYouLikeToSaveThisQuote, MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, My.Application.Info.Title)
                    If result <> MsgBoxResult.Yes Then
                        saveFlag = False
                        m_orderEngine.Quotes.Remove(m_quote.QuoteNumber, m_settings.UserName)
                        m_quote = Nothing
                    End If
                End If
            End If

            '-------------------------------------------
            ' save the quote
            '-------------------------------------------
            If saveFlag Then
                ' A failed or declined save keeps the form open. The quote is unlocked only after
                ' a successful save.
                If Not TrySaveThisQuote() Then
                    'the user had second thoughts about leaving ...we cancel the closing of this form
                    e.Cancel = True
                Else
                    '-------------------------------------------
                    ' unlock the quote if it is not canceled
                    '------------------------------------------
                    m_orderEngine.Quotes.UnlockQuote(m_quote.QuoteNumber, m_settings.UserName)
                End If
            End If
        End If

        '-------------------------------------------
        ' housekeeping: dispose of any line items, clear lists
        '-------------------------------------------
        If Not e.Cancel Then
            Dim pair As KeyValuePair(Of IDetail, ILineItem)
            Dim catalog As ICatalog

            Cursor = Cursors.WaitCursor
            SaveFormUISettings()
            ' Every line item held for the quote's details is disposed before the dictionary is
            ' cleared, so none is left holding resources after the form closes.
            For Each pair In m_lineItems
                If pair.Value IsNot Nothing Then
                    pair.Value.Dispose()
                End If
            Next
            m_lineItems.Clear()
            ' we need the current working set (memory used)
            Dim processInfo As Process = Process.GetCurrentProcess
            Dim memUsage As Long = 0
            If processInfo IsNot Nothing Then
                ' convert from bytes to megabytes
                memUsage = CLng(processInfo.WorkingSet64 / 1048576)
                processInfo.Dispose()
            End If
            ' if the memory used is greater than our setting, we clear the caches
            If memUsage > MyQuickQuoteContainerProperty.QQContainer.Settings.CacheSize Then
                For Each catalog In MyQuickQuoteContainerProperty.QQContainer.CatalogManager.Catalogs
                    catalog.CacheManager.ClearCache()
                Next
            End If
            Cursor = Cursors.Default
        End If

        Exit Sub

CatchError:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
        Cursor = Cursors.Default
    End Sub

#End Region

#End Region

#Region "Methods: Screen"

    ''' <summary>
    ''' Rebuilds the displayed header, totals, customer and menu state from m_quote after
    ''' recalculating its weighted averages. Any exception is logged with the quote number and
    ''' reported in a message box instead of being raised. The installation-materials button is
    ''' evaluated even when m_quote is Nothing.
    ''' </summary>
    Private Sub RefreshScreen()
        Dim listTotal As Double
        Dim uFactor As Double
        Dim shgc As Double
        Dim detail As IDetail

        Try
            If m_quote IsNot Nothing Then
                SetWindowCaption()
                SelectConstructionTypeFromQuote()
                QuoteFunctions.WeightedAverageCalculation(m_quote)

                '----------------------------
                ' weighted averages
                '----------------------------
                If m_quote.WeightedAvguFactor > 0 Then
                    uFactor = m_quote.WeightedAvguFactor
                    uxUFactorAverageWeightTextBox.Text = uFactor.ToString("0.00")
                Else
                    uxUFactorAverageWeightTextBox.Text = String.Empty
                End If
                If m_quote.WeightedAvgShgc > 0 Then
                    shgc = m_quote.WeightedAvgShgc
                    uxSHGCWeightedAverageTextBox.Text = shgc.ToString("0.00")
                Else
                    uxSHGCWeightedAverageTextBox.Text = String.Empty
                End If

                '----------------------------
                ' totals
                '----------------------------
                listTotal = 0
                ' The list total counts each detail except mull sublines as base list price times
                ' quantity, then adds the custom colour charge. For example, 100×2 plus 50×1 plus
                ' a 25 charge gives 275.
                For Each detail In m_quote.Details
                    If Not detail.IsMullSubline Then
                        listTotal += detail.BaseListPrice * detail.Quantity
                    End If
                Next
                listTotal += m_quote.CustomColourChargeTotal
                uxListTotalTextBox.BackColor = SystemColors.Control
                uxListTotalTextBox.Text = I18nFunctions.ConvertToCurrency(listTotal)
                uxNetTotalTextBox.Text = I18nFunctions.ConvertToCurrency(m_quote.NetTotal)
                uxNetTotalTextBox.BackColor = SystemColors.Control

                ' The deposit box is updated only for replacement orders. A payment deposit takes
                ' priority over a store deposit, and with neither the default label is shown with
                ' an empty amount.
                If m_quote.IsReplacementOrder Then
                    If m_quote.Payments.DepositAmount > 0 Then
                        uxDepositAmountLabel.Text = My.Resources.I18nFQuote.Payment
                        uxDepositAmountTextBox.Text = I18nFunctions.ConvertToCurrency(m_quote.Payments.DepositAmount)
                    ElseIf m_quote.StoreDeposit > 0 Then
                        uxDepositAmountLabel.Text = My.Resources.I18nFQuote.StoreDeposit
                        uxDepositAmountTextBox.Text = I18nFunctions.ConvertToCurrency(m_quote.StoreDeposit)
                    Else
                        uxDepositAmountLabel.Text = My.Resources.I18nFQuote.DepositAmt
                        uxDepositAmountTextBox.Text = String.Empty
                    End If
                End If

                '----------------------------
                ' header fields
                '----------------------------
                uxProjectTextBox.Text = m_quote.Project
                uxPoNumberTextBox.Text = m_quote.CustomerPO
                uxReferenceTextBox.Text = m_quote.Reference

                With m_quote.SoldTo
                    ' A linked customer is reloaded into the list and selected. If the ItemID is
                    ' no longer in the list, the quote is unlinked (ItemID 0), and the check below
                    ' shows the stored name as free text.
                    If .ItemID <> 0 Then
                        PopulateSoldToCustomerComboBox()
                        SelectCustomer(.ItemID)
                        If uxSoldToCustomerNameComboBox.SelectedIndex = -1 Then
                            .ItemID = 0
                        End If
                    Else
                        uxSoldToCustomerNameComboBox.Text = .Name
                    End If
                    If uxSoldToCustomerNameComboBox.SelectedIndex = -1 Then
                        uxSoldToCustomerNameComboBox.Text = .Name
                    End If
                    uxSoldToContactTextBox.Text = .Contact
                    uxSoldToPhoneTextBox.Text = .Phone
                End With

                '----------------------------
                ' menus and icons
                '----------------------------
                CheckItemMenu()
                CheckQuoteMenu()
                CheckToolsMenu()
                SetCommentsIcon(m_quote)
                SetNotesIcon(m_quote)
                ' Discounts are editable from the toolbar only when customers are not read-only.
                uxToolBarDiscountsButton.Enabled = Not m_orderEngine.Customers.IsReadOnly
                uxToolBarCommentsButton.Enabled = True
            End If

            '----------------------------
            ' installation materials button
            '----------------------------
            Select Case InstallationMaterialsProcessor.GetInstallationMaterialStatus(m_quote, m_lineItems)
                Case InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoInstMat_NoUpdateNeeded, InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_NoUpdateNeeded
                    uxInstallationMaterialsButton.Enabled = False
                    uxInstallationMaterialsButton.BackColor = SystemColors.Control
                    uxInstallationMaterialsButton.UseVisualStyleBackColor = True
                Case InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasNoInstMat_UpdateNeeded, InstallationMaterialsBeltevexImplementation.EInstMatStatus.HasInstMat_UpdateNeeded
                    uxInstallationMaterialsButton.Enabled = True
                    uxInstallationMaterialsButton.BackColor = Color.Lime
            End Select
            uxInstallationMaterialsButton.Text = InstallationMaterialsProcessor.ButtonCaption(m_quote)
            ' The button is shown only when the processor supplies a caption for this quote.
            uxInstallationMaterialsButton.Visible = Not String.IsNullOrEmpty(uxInstallationMaterialsButton.Text)
        Catch ex As Exception
            m_logger.ErrorException("FQuote_NU.RefreshScreen(), Quote Number is " & m_quote.QuoteNumber, ex)
            MessageBox.Show("Quick Quote having difficulty to open the Quote, please contact Quick Quote support", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Public Sub RefreshListAndNetPriceVisible()
        ' The four list and net total controls share one setting, so they are always shown or
        ' hidden together.
        uxListTotalLabel.Visible = m_settings.ShowListAndNetPricesOnQuote
        uxListTotalTextBox.Visible = m_settings.ShowListAndNetPricesOnQuote
        uxNetTotalLabel.Visible = m_settings.ShowListAndNetPricesOnQuote
        uxNetTotalTextBox.Visible = m_settings.ShowListAndNetPricesOnQuote
    End Sub

#End Region

End Class
