' Loads and displays one quote line item in the item form. The Load handler sets up captions,
' menus, control visibility and a set of timers, then enables only the startup timer as its last
' step. DisplayLineItem hands off to DisplayStandardLineItem when there is no parent item, and
' that method decides whether the current line item is kept, changed to a new generic in place, or
' rebuilt through QuoteFunctions.CreateLineItem. It then binds both attribute panels and the
' prices, and for accessories it calls DisplayAccessoryItem to choose a service-part, part-number
' or attribute layout. These methods share m_lineItem, m_detail and the m_isLoading flag, which is
' raised around selections made by code.
Option Explicit On
Option Strict Off

Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.UIManager
Imports System.IO

Partial Friend Class FItem
    Inherits System.Windows.Forms.Form

#Region " Constants "
#End Region

#Region " Private Member Variables "

#End Region

#Region " Controls "

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Runs once when the form loads: it clears the dirty and new-item flags, fits the controls to
    ''' the quote and catalog settings, and builds the timers. Enabling the startup timer is the
    ''' last step, so nothing it triggers can start before the setup is done.
    ''' </summary>
    Private Sub FItem_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Any runtime error jumps to L0. If ErrMustStop returns True, Resume runs the failing
        ' statement again; otherwise the error is reported with sender and e, and HandleError is
        ' called.
        On Error GoTo L0

        m_lineItemIsDirty = False
        m_isNewLineItem = False

        ' The notes button is shown only for replacement orders.
        uxNotesToolStripButton.Visible = m_quote.IsReplacementOrder

        ' The location list is filled here and again in DisplayLineItem, once the line item's
        ' custom-location rule is known.
        PopulateGenerics()
        PopulateLocation()

        ' Every timer is created disabled, so none fires until its Enabled is set. Intervals are
        ' in milliseconds: 1000 is one second, the book code timer's 15000 is fifteen seconds, and
        ' the startup timer's 10 is nearly immediate.
        m_genericTimer = New System.Windows.Forms.Timer()
        m_genericTimer.Enabled = False
        m_genericTimer.Interval = 1000

        m_bookCodeTimer = New System.Windows.Forms.Timer()
        m_bookCodeTimer.Enabled = False
        m_bookCodeTimer.Interval = 15000

        m_partNumberTimer = New System.Windows.Forms.Timer()
        m_partNumberTimer.Enabled = False
        m_partNumberTimer.Interval = 1500

        m_attrChangedTimer = New System.Windows.Forms.Timer()
        m_attrChangedTimer.Enabled = False
        m_attrChangedTimer.Interval = 100

        m_filterDescriptionTimer = New System.Windows.Forms.Timer()
        m_filterDescriptionTimer.Enabled = False
        m_filterDescriptionTimer.Interval = 250

        m_startupTimer = New System.Windows.Forms.Timer()
        m_startupTimer.Enabled = False
        m_startupTimer.Interval = 10

        m_servicePartsSelectionChangedTimer = New System.Windows.Forms.Timer()
        m_servicePartsSelectionChangedTimer.Enabled = False
        m_servicePartsSelectionChangedTimer.Interval = 600

        'Restore the shortcut on Alt+Enter for item properties
        uxItemPropertiesMenuItem.ShortcutKeys = Keys.Alt Or Keys.Enter
        uxItemPropertiesMenuItem.ShortcutKeyDisplayString = "Alt+Enter"

        ' The resource string is a format with two slots, filled with the company short name and
        ' the product name.
        uxHelpAboutMenuItem.Text = String.Format(My.Resources.I18nFItem.About_0_1_, m_config.CompanyShortName, m_config.ProductName)

        ' A catalog caption replaces the designer text only when it is non-empty; otherwise the
        ' label keeps its default.
        If Not String.IsNullOrEmpty(m_catalog.CatalogConfig.ItemScreenLocationCaption) Then
            uxLocationLabel.Text = m_catalog.CatalogConfig.ItemScreenLocationCaption
        End If

        If Not String.IsNullOrEmpty(m_catalog.CatalogConfig.ItemScreenDrawingNumberCaption) Then
            uxDrawingNumberLabel.Text = m_catalog.CatalogConfig.ItemScreenDrawingNumberCaption
        End If

        ' The door code setup applies only to a top-level, non-accessory item on a replacement
        ' order. There the location label is renamed and the lookup button stays visible, and the
        ' info icon is loaded but starts hidden. In every other case both door code controls are
        ' hidden.
        If m_quote.IsReplacementOrder AndAlso Not m_isAccessory AndAlso m_parentLineItem Is Nothing Then
            uxLocationLabel.Text = My.Resources.I18nFItem.DoorCode
            uxDoorCodeInfoPictureBox.Image = SystemIcons.Exclamation.ToBitmap
            uxDoorCodeInfoPictureBox.Visible = False
        Else
            uxDoorCodeLookupButton.Visible = False
            uxDoorCodeInfoPictureBox.Visible = False
        End If

        ' These two refreshes run again in DisplayLineItem after a line item exists.
        RefreshDrawingNumberControls()
        RefreshDoorCodeControls()

        ' When ShowHelp reports False, the contents and search items and their separator are
        ' hidden together, so no stray separator is left.
        If Not HelpFunctions.ShowHelp(Me, -1) Then
            uxHelpContentsMenuItem.Visible = False
            uxHelpSearchMenuItem.Visible = False
            uxHelpSeparator1MenuItem.Visible = False
        End If

        ' The warranty menu appears only when a file named from the catalog's CompanyEPCID plus
        ' "Warranty.chm" exists in the data folder. For example, an ID of "ABC" looks for
        ' ABCWarranty.chm there.
        If File.Exists(Path.Combine(m_catalog.CatalogConfig.DataFolderName,
                                    String.Format("{0}Warranty.chm", m_catalog.CatalogConfig.CompanyEPCID))) Then
            uxHelpWarrantyMenuItem.Visible = True
        Else
            uxHelpWarrantyMenuItem.Visible = False
        End If

        ConfigureReleaseNotesMenu()
        RestoreFormUISettings()

        Me.Icon = m_catalog.Icon

        ' The part number, lookup, second description and unit of measure controls start visible
        ' only for accessories in catalogs without service parts. DisplayAccessoryItem adjusts
        ' them later for each item.
        uxPartNumberComboBox.Visible = m_isAccessory AndAlso Not m_catalogHasServiceParts
        uxPartNumberLookupButton.Visible = m_isAccessory AndAlso Not m_catalogHasServiceParts
        uxDescription2Label.Visible = (m_isAccessory AndAlso Not m_catalogHasServiceParts)
        uxItemDescription2Label.Visible = (m_isAccessory AndAlso Not m_catalogHasServiceParts)
        uxUnitOfMeasureLabel.Visible = m_isAccessory AndAlso Not m_catalogHasServiceParts
        uxUoMLabel.Visible = m_isAccessory AndAlso Not m_catalogHasServiceParts

        ' A catalog limit of 0 means no limit. Otherwise the catalog value can only narrow the
        ' designer limit, never widen it: a designer limit of 50 with a catalog value of 30
        ' becomes 30, but a catalog value of 80 leaves it at 50.
        Dim maxLength As Integer = m_catalog.CatalogConfig.LocationMaxLength
        If maxLength <> 0 Then
            If maxLength < uxLocationTextBox.MaxLength Then
                uxLocationTextBox.MaxLength = maxLength
            End If
        End If

        ' The loading flag is cleared before the controls are positioned and the startup timer
        ' starts.
        m_isLoading = False
        PositionControls()
        m_startupTimer.Enabled = True
        Cursor = Cursors.Default
        Exit Sub
' Shared error exit. Resume retries the failing statement; otherwise the error is reported and
' passed to HandleError with True.
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FItem.Form_Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps OK and Cancel disabled and shows the wait cursor while the line item is built and
    ''' shown, then turns them back on.
    ''' </summary>
    Private Sub DisplayLineItem()
        On Error GoTo L0

        uxOkButton.Enabled = False
        uxCancelButton.Enabled = False

        Cursor = Cursors.WaitCursor

        ' If the detail holds a DXF picture but its file is missing on disk, the file is written
        ' again. The detail is marked dirty because its BLDrawName now points to the new file.
        If Not m_detail.PictureDXF Is Nothing Then
            If Not File.Exists(m_detail.BLDrawName) Then
                ' Use existing code to create the picture on the drive
                m_detail.BLDrawName = MiscFunctions.CreatePictureDXFFile(m_quote,
                                                                         m_detail)
                m_detail.Dirty = True
            End If
        End If

        ' A parent line item means a mull sub item. Without one, DisplayStandardLineItem creates
        ' or rebuilds m_lineItem.
        If m_parentLineItem Is Nothing Then
            DisplayStandardLineItem()
        Else
            DisplayMullSubLineItem()
        End If

        ' Reads the current m_lineItem, so it must come after the display calls above.
        ' PopulateLocation then fills the list under this rule, with the combo set to the editable
        ' DropDown style.
        m_allowCustomLocation = QuoteFunctions.AllowCustomLocationEntry(m_catalog,
                                                                        m_lineItem)
        uxLocationComboBox.DropDownStyle = ComboBoxStyle.DropDown
        RefreshDrawingNumberControls()
        RefreshDoorCodeControls()
        PopulateLocation()

        uxOkButton.Enabled = True
        uxCancelButton.Enabled = True

        Cursor = Cursors.Default
        Exit Sub
' Unlike the Load handler, this one reports the error without calling HandleError.
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FItem.DisplayLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' True only when the form edits an accessory whose generic is neither a service part nor has
    ''' part numbers, so the item is described by its attributes alone. AndAlso stops early, so
    ''' IsServicePart is not called for non-accessories. If an error is handled without Resume, the
    ''' function ends with no Return and yields False.
    ''' </summary>
    Private Function IsAttributedAccessory(genericDescription As String) As Boolean
        On Error GoTo L0

        Return m_isAccessory AndAlso Not IsServicePart(genericDescription, Nothing) AndAlso
            Not AccessoryHasPartNumbers(genericDescription)
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FItem.IsAttributedAccessory(genericDescription)",
                                    genericDescription, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Returns False for non-accessories without fetching any list. Otherwise an empty part number
    ''' list gives False and one or more entries gives True.
    ''' </summary>
    Private Function AccessoryHasPartNumbers(genericDescription As String) As Boolean
        On Error GoTo L0

        If Not m_isAccessory Then
            Return False
        End If

        Dim partNumberList As ISkuList = GetPartNumberList(genericDescription)

        Return (partNumberList.Count > 0)
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FItem.AccessoryHasPartNumbers(genericDescription)",
                                    genericDescription, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function


    ''' <summary>
    ''' Picks the accessory layout: service part, a part number combo, attribute panels, or a bare
    ''' part number text box. Layout is suspended so the many visibility changes are applied in one
    ''' pass.
    ''' </summary>
    Private Sub DisplayAccessoryItem()
        On Error GoTo L0

        SuspendLayout()

        Dim fullItemEvaluationPerformed As Boolean = False
        Dim genericDescription = CStr(uxGenericComboBox.ComboBox.SelectedValue)

        ' If the generic combo does not match the line item's generic (compared
        ' case-insensitively), it is moved back to the item's generic. m_isLoading is raised
        ' around the change so the selection is not handled as a user choice.
        If Not m_lineItem Is Nothing _
            AndAlso Not String.Equals(genericDescription, m_lineItem.GenericDescription, StringComparison.OrdinalIgnoreCase) Then
            m_isLoading = True
            ' FindStringExact returns -1 when no entry matches, which clears the selection. The
            ' value is then read again from the combo.
            uxGenericComboBox.SelectedIndex = uxGenericComboBox.FindStringExact(m_lineItem.GenericDescription)
            genericDescription = CStr(uxGenericComboBox.ComboBox.SelectedValue)
            m_isLoading = False
            fullItemEvaluationPerformed = True

        End If

        ' m_isServicePart is refreshed only for catalogs that have service parts; otherwise the
        ' flag keeps its earlier value.
        If m_catalogHasServiceParts Then
            CheckForServicePart()
        End If

        ' Service part layout: the attribute panels are hidden, and the part number box, first
        ' description, filter combos and parts list are shown, filled from the line item.
        If m_isServicePart Then
            uxLeftAttributesPanel.Visible = False
            uxRightAttributesPanel.Visible = False
            uxPartNumberLabel.Visible = True
            uxPartNumberComboBox.Visible = False
            uxPartNumberTextBox.Visible = True
            uxPartNumberLookupButton.Visible = False
            uxPartTypesButton.Visible = True
            uxDescription1Label.Visible = True
            uxItemDescription1Label.Visible = True
            uxDescription2Label.Visible = False
            uxItemDescription2Label.Visible = False
            uxUoMLabel.Visible = False
            uxUnitOfMeasureLabel.Visible = False
            uxPartNumberTextBox.Text = m_lineItem.ItemId
            m_previousTxtPartNumberValue = m_lineItem.ItemId
            uxItemDescription1Label.Text = ControlFunctions.CleanAmpersand(m_lineItem.ItemDescription1)
            For Each mcombobox In m_filterComboBoxes
                mcombobox.Visible = True
            Next
            uxPartTypesButton.Visible = m_isServicePart
            ' The part types button stays visible only when the catalog returns a group list that
            ' reads at least one row. Using disposes of the list afterwards.
            Using servicePartGroups As IServicePartGroupList = m_catalog.GetServicePartGroups()
                If servicePartGroups Is Nothing OrElse Not servicePartGroups.Read() Then
                    uxPartTypesButton.Visible = False
                End If
            End Using
            uxServicePartsListView.Visible = True
            uxFilterDescriptionTextBox.Visible = True
            uxPartNumberTextBox.Visible = True
            ' Or, unlike OrElse, evaluates both calls every time. The parts list is filled if
            ' either call returns True.
            If (GetPartsListData(m_resstr) Or (CreatePartsListColumns(m_resstr))) Then PopulatePartsList()
        Else
            uxPartTypesButton.Visible = False
            uxServicePartsListView.Visible = False
            uxFilterDescriptionTextBox.Visible = False
            uxPartNumberTextBox.Visible = False
            If Not m_filterComboBoxes Is Nothing AndAlso m_filterComboBoxes.Count > 0 Then
                For Each filterComboBox As ComboBox In m_filterComboBoxes
                    filterComboBox.Visible = False
                Next
            End If

            PopulatePartNumberCombo()

            If uxPartNumberComboBox.Items.Count > 0 Then
                uxLeftAttributesPanel.Visible = False
                uxRightAttributesPanel.Visible = False
                uxPartNumberLabel.Visible = True
                uxPartNumberComboBox.Visible = True
                uxPartNumberLookupButton.Visible = False

                ' Until the item has an ItemID, the description and unit of measure rows stay
                ' hidden. Once it has one, they are shown and filled from the line item.
                If m_lineItem Is Nothing OrElse
                        String.IsNullOrEmpty(m_lineItem.ItemID) Then
                    uxDescription1Label.Visible = False
                    uxItemDescription1Label.Visible = False
                    uxDescription2Label.Visible = False
                    uxItemDescription2Label.Visible = False
                    uxUoMLabel.Visible = False
                    uxUnitOfMeasureLabel.Visible = False
                Else
                    uxDescription1Label.Visible = True
                    uxItemDescription1Label.Visible = True
                    uxDescription2Label.Visible = True
                    uxItemDescription2Label.Visible = True
                    uxUoMLabel.Visible = True
                    uxUnitOfMeasureLabel.Visible = True

                    ' If the combo has no selection, the previously chosen part number is selected
                    ' again, with m_isLoading raised so the change counts as a load and not an
                    ' edit.
                    If uxPartNumberComboBox.SelectedIndex = -1 AndAlso _
                        Not String.IsNullOrEmpty(m_previousCboPartNumberValue) Then
                        m_isLoading = True
                        uxPartNumberComboBox.SelectedIndex = uxPartNumberComboBox.FindStringExact(m_previousCboPartNumberValue)
                        m_isLoading = False
                    End If

                    ControlFunctions.SelectAll(uxPartNumberComboBox)

                    uxItemDescription1Label.Text =
                        ControlFunctions.CleanAmpersand(m_lineItem.ItemDescription1)
                    uxItemDescription2Label.Text =
                        ControlFunctions.CleanAmpersand(m_lineItem.ItemDescription2)
                    uxUnitOfMeasureLabel.Text = m_lineItem.UnitOfMeasure
                End If
            ElseIf Not String.IsNullOrEmpty(genericDescription) Then
                uxLeftAttributesPanel.Visible = True
                uxRightAttributesPanel.Visible = True
                uxPartNumberComboBox.Visible = False
                uxPartNumberLabel.Visible = False
                uxPartNumberLookupButton.Visible = False
                uxDescription1Label.Visible = False
                uxDescription2Label.Visible = False
                uxItemDescription1Label.Visible = False
                uxItemDescription2Label.Visible = False
                uxUoMLabel.Visible = False
                uxUnitOfMeasureLabel.Visible = False
            ElseIf m_catalogHasServiceParts Then
                uxPartNumberComboBox.Visible = False
                uxPartNumberLabel.Visible = True
                uxPartNumberLookupButton.Visible = False
                uxPartNumberTextBox.Visible = True
            Else
                uxLeftAttributesPanel.Visible = True
                uxRightAttributesPanel.Visible = True
                uxPartNumberComboBox.Visible = False
                uxPartNumberLabel.Visible = False
                uxPartNumberLookupButton.Visible = False
            End If
        End If

        ' Positioning runs before ResumeLayout, so the single layout pass uses the final
        ' visibilities.
        PositionControls()
        ResumeLayout()
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FItem.DisplayAccessoryItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Brings m_lineItem in line with the chosen generic, book code and item id, then shows it. An
    ''' existing item is either changed to the new generic in place, replaced by a new item, or kept
    ''' as is. With no item, one is created from the detail's saved response string.
    ''' </summary>
    Private Sub DisplayStandardLineItem()
        Try
            Cursor = Cursors.WaitCursor
            SuspendLayout()
            m_genericChanged = False

            ' When the combo has no selected value, the detail's GenericCode is used instead.
            Dim newGeneric As String = CStr(uxGenericComboBox.ComboBox.SelectedValue)

            If String.IsNullOrEmpty(newGeneric) Then
                newGeneric = m_detail.GenericCode
            End If

            'get the selected bookcode
            Dim bookCode As String = String.Empty
            If Not uxBookCodeComboBox.SelectedItem Is Nothing Then
                bookCode = CType(uxBookCodeComboBox.SelectedItem, MyBookCodeData).BookCode
            End If

            ' Records whether an item existed on entry. Each rebuild below clears it, so only
            ' items created in this call go through CheckAllAttributes.
            Dim itemExists As Boolean = (Not m_lineItem Is Nothing)


            If Not m_lineItem Is Nothing Then
                ' Removing the handler before adding it leaves exactly one subscription, even if
                ' it was already attached. RemoveHandler on a handler that is not attached does
                ' nothing.
                RemoveHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
                AddHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
                m_lineItem.IsNewItem = False

                Dim attribute As IAttribute = Nothing
                Dim selectedLineItemBookCode As String = String.Empty
                Dim selectedLineItemSkuNumber As String = String.Empty

                ' Missing "bookcode" or "EPCSKU" attributes leave the matching strings empty.
                With m_lineItem.MIDEVIOAttributes
                    If .TryGetValue("bookcode", attribute) Then
                        selectedLineItemBookCode = attribute.Value
                    End If
                    If .TryGetValue("EPCSKU", attribute) Then
                        selectedLineItemSkuNumber = attribute.Value
                    End If
                End With

                'changing the generic
                If (Not String.IsNullOrEmpty(newGeneric) AndAlso Not String.Equals(m_lineItem.GenericDescription,
                                            newGeneric, StringComparison.OrdinalIgnoreCase)) AndAlso
                   (Not m_isAccessory OrElse (IsAttributedAccessory(newGeneric) AndAlso
                                              IsAttributedAccessory(m_lineItem.GenericDescription))) Then
                    uxLeftAttributesPanel.Clear()
                    uxRightAttributesPanel.Clear()

                    m_lineItem.ChangeGeneric(newGeneric)

                    If Not m_detail.PictureDXF Is Nothing Then
                        m_detail.PictureDXF = Nothing
                    End If

                    m_lineItemIsDirty = True
                    m_genericChanged = True

                    ' All four prices are cleared because they belonged to the old generic.
                    SetPrice(uxBaseListPriceTextBox, 0)
                    SetPrice(uxBaseNetPriceTextBox, 0)
                    SetPrice(uxQtyListPriceTextBox, 0)
                    SetPrice(uxQtyNetPriceTextBox, 0)
                Else
                    ' An accessory whose generic changed but did not qualify for an in-place
                    ' change is replaced by a new item. The new item carries only the generic,
                    ' with no item id, SKU, book code or response string, and the GoTo then skips
                    ' the shared rebuild below.
                    If m_isAccessory AndAlso _
                        Not String.Equals(m_lineItem.GenericDescription, newGeneric, StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(newGeneric) Then

                        RemoveHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged

                        m_lineItem = Nothing
                        itemExists = False

                        Dim accessoryCustomerID As String = QuoteFunctions.GetCustomerID(m_quote)

                        Dim accessoryChargeCustomerNumber As String = m_catalog.GetChargeCustForCustNo(accessoryCustomerID,
                                                                                                       m_entityId)
                        m_lineItem = QuoteFunctions.CreateLineItem(m_catalog,
                                                                   m_entityId,
                                                                   m_priceVersion,
                                                                   m_quote.GetEnergyStarZipCode,
                                                                   m_quote.IsQuote,
                                                                   accessoryCustomerID,
                                                                   accessoryChargeCustomerNumber,
                                                                   m_detail.ItemKey,
                                                                   newGeneric,
                                                                   String.Empty,
                                                                   String.Empty,
                                                                   String.Empty,
                                                                   String.Empty,
                                                                   m_itemsToInheritFrom,
                                                                   Nothing,
                                                                   String.Empty,
                                                                   0.0F,
                                                                   0.0F)

                        AddHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
                        GoTo skipItemDifference
                    ElseIf Not String.IsNullOrEmpty(newGeneric) AndAlso _
                        Not String.Equals(m_lineItem.GenericDescription, newGeneric, StringComparison.OrdinalIgnoreCase) Then
                        'this is a change and not a new item

                        'if the item is changed then create 
                    ElseIf Not (Not String.IsNullOrEmpty(bookCode) AndAlso (Not String.Equals(selectedLineItemBookCode, bookCode, StringComparison.OrdinalIgnoreCase) AndAlso Not String.Equals(selectedLineItemSkuNumber, bookCode, StringComparison.OrdinalIgnoreCase)) OrElse
                    (Not String.IsNullOrEmpty(m_itemId) AndAlso Not String.Equals(m_itemId, m_lineItem.ItemId, StringComparison.Ordinal))) Then
                        ' Keeps the item when neither the book code nor the item id differs. The
                        ' book code counts as different only if it is non-empty and matches
                        ' neither the stored book code nor the stored SKU (ignoring case). The
                        ' item id differs only if m_itemId is non-empty and is not an exact,
                        ' case-sensitive match. For example, a selected "a1" against a stored "A1"
                        ' keeps the item.
                        GoTo skipItemDifference
                    End If

                    ' The rebuild keeps the stored SKU and book code and uses m_itemId, but does
                    ' not pass the detail's response string.
                    RemoveHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged

                    m_lineItem = Nothing
                    itemExists = False

                    Dim customerID As String = QuoteFunctions.GetCustomerID(m_quote)

                    Dim chargeCustomerNumber As String = m_catalog.GetChargeCustForCustNo(customerID,
                                                                                          m_entityId)
                    m_lineItem = QuoteFunctions.CreateLineItem(m_catalog,
                                                               m_entityId,
                                                               m_priceVersion,
                                                               m_quote.GetEnergyStarZipCode,
                                                               m_quote.IsQuote,
                                                               customerID,
                                                               chargeCustomerNumber,
                                                               m_detail.ItemKey,
                                                               newGeneric,
                                                               m_itemId,
                                                               String.Empty,
                                                               selectedLineItemSkuNumber,
                                                               selectedLineItemBookCode,
                                                               m_itemsToInheritFrom,
                                                               Nothing,
                                                               String.Empty,
                                                               0.0F,
                                                               0.0F)

                    AddHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged
                End If
            End If

' Reached by every path, including both GoTo jumps. m_lineItem is still Nothing only when no item
' existed on entry.
skipItemDifference:
            'this is an existing lineitem or a new one
            If m_lineItem Is Nothing Then
                Dim genericBookCode As String = String.Empty
                Dim genericSkuNumber As String = String.Empty

                ' The prefix check ignores case, and Mid(bookCode, 5) drops the four-character
                ' "SKU-" prefix. So "SKU-1234" is sent as SKU "1234" with an empty book code, and
                ' any other value is sent whole as the book code.
                If Not String.IsNullOrEmpty(bookCode) AndAlso bookCode.StartsWith("SKU-", StringComparison.CurrentCultureIgnoreCase) Then
                    genericSkuNumber = Mid(bookCode, 5)
                Else
                    genericBookCode = bookCode
                End If

                Dim customerID As String = QuoteFunctions.GetCustomerID(m_quote)

                Dim chargeCustomerNumber As String = m_catalog.GetChargeCustForCustNo(customerID,
                                                                                      m_entityId)
                m_lineItem = QuoteFunctions.CreateLineItem(m_catalog,
                                           m_entityId,
                                           m_priceVersion,
                                           m_quote.GetEnergyStarZipCode,
                                           m_quote.IsQuote,
                                           customerID,
                                           chargeCustomerNumber,
                                           m_detail.ItemKey,
                                           newGeneric,
                                           m_itemId,
                                           m_detail.ResponseString,
                                           genericSkuNumber,
                                           genericBookCode,
                                           m_itemsToInheritFrom,
                                           Nothing,
                                           String.Empty,
                                           0.0F,
                                           0.0F)

                ' Only items created here take the form's new-item flag. An existing item was
                ' already set to False above.
                m_lineItem.IsNewItem = m_isNewLineItem

                AddHandler m_lineItem.DrawingNameChanged, AddressOf OnLineItemDrawingNameChanged

                'If we were passed an item id, and we did not produce a line item with that id, zeroize the 
                'price for the current line item so we do not accidentally add the wrong price in the OK function.
                If Not String.IsNullOrEmpty(m_itemId) AndAlso String.IsNullOrEmpty(m_lineItem.ItemId) Then
                    m_detail.BaseListPrice = 0
                    m_detail.BaseNetPrice = 0
                    m_detail.QtyListPrice = 0
                    m_detail.QtyNetPrice = 0
                End If
            End If

            ' Processes queued window messages, so other event handlers of the form can run before
            ' the method continues.
            Application.DoEvents()

            ' Val reads the leading number and ignores the rest, so "12 pcs" gives 12 and an empty
            ' box gives 0. CInt rounds halves to even, so "2.5" gives 2.
            m_lineItem.Quantity = CInt(Val(uxQuantityTextBox.Text))

            QuoteFunctions.SetLineItemDiscountProperties(m_lineItem,
                                                         m_detail,
                                                         m_quote)

            ' Newly created items check all their attributes with IsLoading raised. IsLoading is
            ' cleared afterwards for every item.
            If Not itemExists Then
                m_lineItem.IsLoading = True
                m_lineItem.CheckAllAttributes()
            End If

            m_lineItem.IsLoading = False

            ' Both panels bind to the same line item: the left one shows odd-numbered attribute
            ' groups and the right one even-numbered groups.
            uxLeftAttributesPanel.InitializeObject(m_lineItem,
                                                   False, Nothing,
                                                   AttributesPanel.AttributeDisplayStyles.OddGroupNumbers,
                                                   False)

            uxRightAttributesPanel.InitializeObject(m_lineItem,
                                                    False, Nothing,
                                                    AttributesPanel.AttributeDisplayStyles.EvenGroupNumbers,
                                                    False)

            RefreshAttributePanels()

            ' Accessories get their layout from DisplayAccessoryItem. For other items, controls
            ' are repositioned only when CheckForAlertBoxMessage returns True.
            If m_isAccessory Then
                DisplayAccessoryItem()
            Else
                If CheckForAlertBoxMessage() Then PositionControls()
            End If

            Application.DoEvents()

            ' Copies the drawing information from the line item to the detail before the prices
            ' and screen are refreshed.
            QuoteFunctions.UpdateBLDrawInfoOnDetail(m_detail,
                                                   m_lineItem)

            RefreshPricesFromLineItem()
            RefreshScreen()
            RefreshToolBar()

        Catch notFoundException As GenericNotFoundException
            ' An unknown generic is reported with its line number, and the form closes.
            Dim message As String = String.Format(My.Resources.I18nExceptions. _
                                                  GenericNotFoundException,
                                                  notFoundException.Generic, m_detail.LineNumber)
            Dim title As String = String.Format(My.Resources.I18nExceptions.GenericNotFoundTitle, m_detail.LineNumber)
            CustomControls.TaskDialog.TaskDialog.Show(message, MsgBoxStyle.Information, title)
            Me.Close()
        Catch invalidItemException As InvalidItemNumberException
            ' An invalid item number only shows a message, and the form stays open.
            CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nExceptions.
                                                        TheEnteredItemNumberDoesNotExist, MsgBoxStyle.Information,
                                                        My.Resources.I18nExceptions.InvalidItemNumber)
        Catch ex As Exception
            ' Any other failure is logged with the detail's line number, and nothing is shown to
            ' the user.
            m_logger.ErrorException("Line " & m_detail.LineNumber, ex)
        Finally
            ' Runs on every path, including after Close, so the SuspendLayout and wait cursor set
            ' at the start are always undone.
            ResumeLayout()
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

End Class
