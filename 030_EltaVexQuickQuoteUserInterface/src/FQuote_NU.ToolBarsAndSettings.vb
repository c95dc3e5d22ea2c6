' Part of the quote form that manages toolbar and menu state, builds the product group toolbar
' from the active catalog, deletes selected line items, saves and restores the line item list
' layout, and exports the quote or DXF drawings. These methods share the form's m_quote,
' m_settings, m_activeCatalog and the line items list view, so changing one of them can affect the
' others. The picture-size menu check marks connect three of them: RestoreFormUISettings sets them
' from settings, RefreshProductGroupToolBar reads them to size the button images, and
' SaveFormUISettings writes them back. Every method except EnableForm sends runtime errors to a
' labelled handler that calls HuntERR31.
Imports System.Data.Common
Imports System.IO
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Text
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.CustomerManager
Imports EltaVex.QuickQuote.Interfaces.DataAccessObjects
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Reports
Imports EltaVex.QuickQuote.Presenters
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.Settings
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports EltaVex.Tools.QuoteEmailManager
Partial Friend Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    ''' <summary>
    ''' Checks each mull subline of parentDetail against the catalog and collects the ones whose
    ''' product group or generic item cannot be found. If any are invalid, the user decides: Yes
    ''' removes them from the quote and returns True, and No returns False so the caller does not
    ''' add the mull. With no sublines, or with every subline valid, ret keeps its True value. If
    ''' control passes ErrorIn, the function reaches its end without a Return and gives the default
    ''' False.
    ''' </summary>
    Private Function ValidSublines(catalog As ICatalog, parentDetail As IDetail) As Boolean
        On Error GoTo ErrorHandler
        Dim ret As Boolean = True
        Dim mullSublines As List(Of IDetail)
        Dim IsInvalid As Boolean = False
        Dim toBeRemovedMessage As String = String.Empty
        Dim subLineMessage As String = String.Empty
        Dim toBeRemovedList As New List(Of IDetail)

        ' The sublines are read from the quote's detail collection, so this method can only
        ' validate sublines that are already in m_quote.
        mullSublines = m_quote.Details.GetMullSubLinesByMullParent(parentDetail)
        For Each subLineDetail As IDetail In mullSublines
            'Initialize
            ret = True
            subLineMessage = String.Empty
            'Verify if the ProductGroup exist in the catalog
            If ret Then
                Dim pg As IProductGroup = Nothing

                ' The product group is looked up by ItemType and GenericCode. The generic check
                ' below runs only when this lookup succeeds, so one missing group skips the second
                ' lookup.
                pg = catalog.FindProductGroup(subLineDetail.ItemType, subLineDetail.GenericCode)
                ret = (pg IsNot Nothing)
            End If

            'Verify if the Generic Item exists in the catalog
            If ret Then
                Dim generic As IGeneric = catalog.FindGeneric(subLineDetail.GenericCode)
                ret = (generic IsNot Nothing)
            End If

            'An issue with the detail exist, so this subline will be removed
            If Not ret Then
                IsInvalid = True
                toBeRemovedList.Add(subLineDetail)
                ' The per-unit message uses the subline's MullLineNumber and Generic, so the user
                ' can tell which unit in the mull is affected.
                subLineMessage = String.Format(My.Resources.I18nFQuote.Unit_0_1_InvalidDueToChangesInTheProductGroupOrGenericItemNotFound, subLineDetail.MullLineNumber, subLineDetail.Generic)
            End If

            ' Builds the combined list. The first entry is followed by a newline, and each later
            ' entry is added after a newline. For a valid subline, subLineMessage is empty at this
            ' point, so only a line break is added for it.
            If Not String.IsNullOrEmpty(toBeRemovedMessage) Then
                toBeRemovedMessage = String.Format("{0}{1}{2}", toBeRemovedMessage, vbNewLine, subLineMessage)
            Else
                toBeRemovedMessage = String.Format("{0}{1}", subLineMessage, vbNewLine)
            End If
        Next

        'All good, continue!
        If IsInvalid Then
            ' The resource format takes the parent line number, a newline and the collected
            ' subline messages as arguments 0, 1 and 2.
            subLineMessage = String.Format(My.Resources.I18nFQuote.ThereIsAProblemWithLineItem_0_DueToInvalidSublines, parentDetail.LineNumber, vbNewLine, toBeRemovedMessage)
            ' DefaultButton2 makes No the default, so pressing Enter keeps the sublines and
            ' rejects the mull rather than deleting anything.
            If Windows.Forms.DialogResult.Yes = CustomControls.TaskDialog.TaskDialog.Show(subLineMessage, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, My.Resources.I18nFQuote.ProblemWithLineItem) Then
                'Delete all invalid Subline
                For Each deleteSubLine As IDetail In toBeRemovedList
                    ' Removal happens only after the user confirms, and only for the sublines
                    ' gathered in toBeRemovedList. Valid sublines are left untouched.
                    m_quote.Details.Remove(deleteSubLine)
                Next
                ret = True
            Else
                'Return False and do not add the mull
                ret = False
            End If
        End If
        Return ret

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.ValidSublines(catalog, parentDetail)", New Object() {catalog, parentDetail}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Switches the comments toolbar button between the "Comments" and "NoComments" image keys,
    ''' which must exist in the button's image list. A null quote is treated the same as a quote
    ''' without comments, and Nothing is still passed to GetUIString for the tooltip.
    ''' </summary>
    Private Sub SetCommentsIcon(quote As IQuote)
        On Error GoTo ErrorHandler
        If quote Is Nothing Then
            uxToolBarCommentsButton.ImageKey = "NoComments"
            uxToolBarCommentsButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.NoCommentsText, quote)
        Else
            ' are there comments in a quote 
            If Not String.IsNullOrEmpty(quote.Comments) Then
                uxToolBarCommentsButton.ImageKey = "Comments"
                uxToolBarCommentsButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.CommentsText, quote)
            Else
                uxToolBarCommentsButton.ImageKey = "NoComments"
                uxToolBarCommentsButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.NoCommentsText, quote)
            End If
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.SetCommentsIcon(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub SetNotesIcon(quote As IQuote)
        On Error GoTo ErrorHandler
        ' The short-circuit AndAlso chain lets a null quote, null QuoteNotes or empty Notes text
        ' all fall through to the "NoNotes" image and the NoneText tooltip.
        If quote IsNot Nothing AndAlso quote.QuoteNotes IsNot Nothing AndAlso Not String.IsNullOrEmpty(quote.QuoteNotes.Notes) Then
            uxToolBarNotesButton.ImageKey = "Notes"
            uxToolBarNotesButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.NotesText, quote)
        Else
            uxToolBarNotesButton.ImageKey = "NoNotes"
            uxToolBarNotesButton.ToolTipText = QuoteFunctions.GetUIString(EQuoteMessages.NoneText, quote)
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.SetNotesIcon(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Sets up toolbar and menu visibility and labels once per form instance. The flag is set
    ''' before any other work, so if something fails part way through, later calls will not repeat
    ''' the setup.
    ''' </summary>
    Private Sub InitializeToolBars()
        On Error GoTo ErrorHandler
        Dim dashboardIndex As Integer = 0
        Dim optionsText As String = String.Empty

        If Not m_toolbarsInitialized Then
            m_toolbarsInitialized = True
            ' Replacement orders hide discounts and show notes, while other quotes show discounts
            ' and hide notes. The additional charges button is hidden in both cases.
            If m_quote.IsReplacementOrder Then
                uxToolBarDiscountsButton.Visible = False
                uxToolBarAdditionalChargesButton.Visible = False
                uxToolBarNotesButton.Visible = True
            Else
                uxToolBarDiscountsButton.Visible = True
                uxToolBarAdditionalChargesButton.Visible = False
                uxToolBarNotesButton.Visible = False
            End If

            ' Only one of the two header buttons is shown: the service order header button for
            ' service cases and the normal header button for everything else.
            uxToolBarHeaderButton.Visible = Not m_quote.IsServiceCase
            uxToolBarHeaderServiceOrderButton.Visible = m_quote.IsServiceCase

            ' The compression setting decides whether the send menu items are labelled for QQE or
            ' ETX. Both the toolbar and the quote menu copies get the same text so the two stay
            ' consistent.
            If m_settings.CompressSavedETXFiles Then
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
            'Service case item
            uxViewServiceOrderHeaderMenuItem.Visible = m_quote.IsServiceCase
            ' The three menu checks run after the visibility flags above are set, so they see the
            ' final toolbar state.
            CheckViewMenu()
            CheckQuoteMenu()
            CheckToolsMenu()
            ' move group box out of the way of the toolstrip
            uxQuoteInfoGroupBox.SendToBack()
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.InitializeToolBars", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the product group toolbar for m_activeCatalog. With no catalog the toolbar is
    ''' hidden, but AdjustToolbarUI still runs at the end.
    ''' </summary>
    Private Sub RefreshProductGroupToolBar()
        On Error GoTo ErrorHandler
        ' Generate the list of product groups only if we have an activeCatalog
        If m_activeCatalog Is Nothing Then
            uxProductGroupsToolBar.Visible = False
        Else
            uxProductGroupsToolBar.Visible = True
            Dim customerNumber As String
            Dim graphicsFolder As String
            Dim fileName As String
            Dim showImages As Boolean
            Dim showImagesPossible As Boolean

            ' Select Case True takes the first menu item that is checked. None turns images off,
            ' Small scales them to 60 by 60, and any other state, including Large, scales them to
            ' 120 by 120.
            Select Case True
                Case uxViewProductPicturesNoneToolStripMenuItem.Checked
                    showImages = False
                Case uxViewProductPicturesSmallToolStripMenuItem.Checked
                    showImages = True
                    uxProductGroupsToolBar.ImageScalingSize = New Size(60, 60)
                Case Else
                    showImages = True
                    uxProductGroupsToolBar.ImageScalingSize = New Size(120, 120)
            End Select

            'Does this toolbar currently display the current catalog?
            If uxProductGroupsToolBar.Tag IsNot Nothing Then
                Dim currentCatalogID As Guid
                currentCatalogID = CType(uxProductGroupsToolBar.Tag, Guid)
                If currentCatalogID.Equals(m_activeCatalog.CatalogConfig.CatalogID) Then
                    GoTo AddProductGroups
                End If
            End If

            ' Load the images for each product line group, if any exist. Placed here so we only have to do this once.
            ilsProductGroupGraphics.Images.Clear()
            graphicsFolder = m_activeCatalog.CatalogSettings.DrawingsFolder
            For Each pl In m_activeCatalog.ProductLines
                If pl.Visible Then
                    For Each pg In pl.ProductGroups
                        fileName = pg.GraphicFileName(graphicsFolder)
                        If Not String.IsNullOrEmpty(fileName) AndAlso File.Exists(fileName) Then
                            ' The file is loaded inside Using and copied into a new Bitmap, so the
                            ' image list keeps its own copy and the file handle is released when
                            ' the block ends. Each image is keyed by ProductGroupID.
                            Using picture As Image = Image.FromFile(fileName)
                                ilsProductGroupGraphics.Images.Add(pg.ProductGroupID, New Bitmap(picture))
                            End Using
                        End If
                    Next
                End If
            Next
            ' The "Z" image is added on every load, so after a load the image list is never empty
            ' even when no product group has a graphic file.
            ilsProductGroupGraphics.Images.Add("Z", My.Resources.ProductGroupNonJW)
            'Store the current catalog ID in the toolbar's tag
            uxProductGroupsToolBar.Tag = m_activeCatalog.CatalogConfig.CatalogID

AddProductGroups:
            ' Images are attached only when the picture-size choice allows them and the list has
            ' entries. showImagesPossible is then passed to each button so the buttons match the
            ' toolbar.
            If showImages AndAlso ilsProductGroupGraphics.Images.Count > 0 Then
                uxProductGroupsToolBar.ImageList = ilsProductGroupGraphics
                showImagesPossible = True
            Else
                uxProductGroupsToolBar.ImageList = Nothing
                showImagesPossible = False
            End If

            uxProductGroupsToolBar.Items.Clear()
            customerNumber = ConfigurationFunctions.GetCustomerNumber()

            ' Add one button for each product line group that is visible to the user.
            For Each pl In m_activeCatalog.ProductLines
                If pl.Visible Then
                    For Each pg In pl.ProductGroups
                        ' Visibility depends on the customer number and the quote's entity and
                        ' price version. Generics in visible groups get their alternate
                        ' description refreshed even when the group's negative sort key keeps it
                        ' off the toolbar.
                        If pg.ShouldBeVisibleToUser(customerNumber, m_quoteSettings.Entity, m_quoteSettings.PriceVersion) Then
                            ' C005 Make sure it isn't a (NA) Internal product group. Add it if it isn't.
                            If pg.ProductGroupSortKey >= 0 Then
                                AddProductGroupToolbarButton(pg.Description, pg.ProductGroupID, pg.ProductGroupID, String.Format(My.Resources.I18nFQuote.CreateANew_0_LineItem, pg.Description), showImagesPossible)
                            End If
                            ' C005 Refresh the alternate description of generics within this group.
                            For Each g In pg.Generics
                                g.RefreshAlternateDescription(m_quoteSettings.Entity)
                            Next
                        End If
                    Next
                End If
            Next

            ' Add the Z group
            AddProductGroupToolbarButton(My.Resources.I18nFQuote.NonELTAVEXItem, "Z", String.Empty, (My.Resources.I18nFQuote.CreateANewNonELTAVEXLineItem), showImagesPossible)
        End If

        ' And align the autosized boxes
        AdjustToolbarUI()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.RefreshProductGroupToolBar", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Creates one product group button. The name doubles as the image key, so it must match a key
    ''' added to ilsProductGroupGraphics. Clicks go to OnNewItemClick, which can tell the button
    ''' apart by its Tag.
    ''' </summary>
    Private Sub AddProductGroupToolbarButton(text As String, name As String, tag As String, tooltipText As String, showImage As Boolean)
        On Error GoTo ErrorHandler
        Dim newToolStripButton As ToolStripButton

        ' Create a new Toolstripbutton and initialize it.
        newToolStripButton = New ToolStripButton
        newToolStripButton.Font = Me.Font ' C006 - Needed for custom Font size.

        ' C003 - If line contains "~" character, then build button with line break to create multiline.
        Dim display() As String = Split(text, "~", 2)
        If display.Length > 1 Then
            newToolStripButton.Text = display(0) & Environment.NewLine & display(1)
        Else
            newToolStripButton.Text = text
        End If
        newToolStripButton.Name = name
        newToolStripButton.Tag = tag
        newToolStripButton.TextAlign = ContentAlignment.BottomCenter
        newToolStripButton.ToolTipText = tooltipText

        ' C002 - Show Product Pictures - Determine if appropriate to show image.
        If showImage Then
            newToolStripButton.ImageAlign = ContentAlignment.TopCenter
            newToolStripButton.TextImageRelation = TextImageRelation.ImageAboveText
            newToolStripButton.ImageKey = name
        End If

        AddHandler newToolStripButton.Click, AddressOf OnNewItemClick

        ' Add the new ToolStripButton to the ToolStrip.
        uxProductGroupsToolBar.Items.Add(newToolStripButton)
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.RefreshProductGroupToolBar(text,name,tag,tooltipText,showImage)", New Object() {text, name, tag, tooltipText, showImage}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Deletes the selected list rows after confirmation. It removes the matching details, together
    ''' with any mull sublines, from the quote, then renumbers and reprices the quote and refreshes
    ''' the list.
    ''' </summary>
    Private Sub DeleteSelectedLineItems()
        On Error GoTo ErrorHandler
        Dim detailKey As String = String.Empty
        Dim listItemText As String
        Dim listItemTextList As New List(Of String)
        Dim listItemKeyList As New List(Of String)

        ' Texts and keys are copied into lists first, because removing rows later changes
        ' SelectedItems while the deletion loop runs.
        For Each item As ListViewItem In uxLineItemsListView.SelectedItems
            listItemText = String.Format("{0} ({1})", item.Text, item.SubItems(uxLineItemsListViewProductColumnHeader.Index).Text)
            listItemTextList.Add(listItemText)
            listItemKeyList.Add(item.Name)
        Next

        Dim message As String
        If listItemTextList.Count > 1 Then
            ' Display a message including description for each item
            Dim sb As New StringBuilder
            'C006 - Add a line between The following lines and the name of the lines
            sb.Append(My.Resources.I18nFQuote.TheFollowingLinesWillBeDeleted).Append(Environment.NewLine).Append(Environment.NewLine)
            For Each s As String In listItemTextList
                sb.Append(s).Append(Environment.NewLine)
            Next
            sb.Append(Environment.NewLine)
            sb.Append(My.Resources.I18nFQuote.AreYouSureYouWantToDeleteThem)
            message = sb.ToString
            sb = Nothing
        Else
            ' The single-row message uses the first collected entry, shown as "text (product)".
            message = String.Format(My.Resources.I18nFQuote.AreYouSureYouWantToDeleteLine_0_, listItemTextList(0))
        End If

        ' DontShowThisMessageTaskDialog is keyed by "DeleteQuoteLineItems", so suppressing this
        ' prompt is stored under that key.
        If MsgBoxResult.Yes = MiscFunctions.DontShowThisMessageTaskDialog("DeleteQuoteLineItems", message, False, My.Resources.I18nFQuote.DeleteLineItems) Then
            Me.Cursor = Cursors.WaitCursor

            ' determine key for line item that should be selected after deletion of current line items
            Dim selectAfterDeleteKey As String = String.Empty
            Dim listItemsCount As Integer = uxLineItemsListView.Items.Count

            ' Works out which row to select after deletion. If every row is selected, the key
            ' stays empty. With five rows and rows 2 and 4 selected, the last selected row is the
            ' final one, so the backward scan picks row 3. With rows 1 and 2 selected, row 3 is
            ' picked directly.
            If uxLineItemsListView.SelectedItems.Count < listItemsCount Then
                Dim lastSelected As ListViewItem = uxLineItemsListView.SelectedItems(uxLineItemsListView.SelectedItems.Count - 1)
                If lastSelected.Index = listItemsCount - 1 Then
                    ' getting backwards over list items, get the first unselected list item
                    For nextIndex As Integer = listItemsCount - 1 To 0 Step -1
                        Dim checkItem As ListViewItem = uxLineItemsListView.Items(nextIndex)
                        If Not checkItem.Selected Then
                            selectAfterDeleteKey = checkItem.Name
                            Exit For
                        End If
                    Next
                Else
                    ' assume select the next item         
                    selectAfterDeleteKey = uxLineItemsListView.Items(lastSelected.Index + 1).Name
                End If
            End If

            Dim detail As IDetail
            For Each checkKey As String In listItemKeyList
                ' The list item's name is translated to a detail key before indexing
                ' m_quote.Details.
                detailKey = GetDetailKey(checkKey)
                detail = m_quote.Details(detailKey)

                ' if this is a mull, we need to remove all the sublines
                If detail.IsMull Then
                    Dim mullSublines As List(Of IDetail) = m_quote.Details.GetMullSubLinesByMullParent(detail)
                    For Each subline In mullSublines
                        m_quote.Details.Remove(subline)
                    Next
                End If

                m_quote.Details.Remove(detail)
                ' otherwise, m_quote.Details will return to the next, unappropriate detail
                m_quote.Details.Flush()
                ' The detail is also dropped from m_lineItems and its row from the list view,
                ' keeping all three collections in step.
                m_lineItems.Remove(detail)
                uxLineItemsListView.Items.RemoveByKey(checkKey)
            Next

            ' now that all line items have been deleted, reorder remaining detail line numbers
            m_quote.Details.ReOrderLineNumbers()

            QuoteFunctions.CustomColourCheck(m_quote)

            If m_quote.IsReplacementOrder Then
                'Refresh the quote header charges and additional amount fields
                QuoteFunctions.SaveAdditionalCharges(m_quote)
            End If

            ' The price is recalculated only after renumbering, the colour check and the
            ' replacement-order charge refresh, so it reflects the final set of lines.
            m_quote.UpdatePrice()

            RefreshLineItems(GetDetailKey(selectAfterDeleteKey), True)
        End If

        ' The screen refresh, focus and cursor reset run whether or not the user confirmed the
        ' deletion.
        RefreshScreen()

        uxLineItemsListView.Focus()

        Me.Cursor = Cursors.Default
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' The cursor is reset here as well, because an error inside the deletion would otherwise
        ' skip the reset at the end of the normal path.
        Me.Cursor = Cursors.Default

        HuntERR31.HuntERR31.ErrorIn("FQuote.DeleteSelectedLineItems", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Saves per-column settings under keys built from the column index, such as "LVColWidth0" and
    ''' "LVColPosition0", in the section named after this form. The saved position is the column's
    ''' DisplayIndex.
    ''' </summary>
    Private Sub SaveFormUISettings()
        On Error GoTo ErrorHandler
        Dim formName As String = Me.Name ' C005

        ' save column widths
        For i As Integer = 0 To uxLineItemsListView.Columns.Count - 1
            m_settings.WriteProgramSetting(formName, "LVColWidth" & i, uxLineItemsListView.Columns(i).Width.ToString)
            ' save the column displayorder
            m_settings.WriteProgramSetting(formName, "LVColPosition" & i, uxLineItemsListView.Columns(i).DisplayIndex.ToString)
        Next

        ' "large" is the fallback when neither None nor Small is checked. RestoreFormUISettings
        ' also treats any unknown value as large.
        Dim pictureSize As String = "large"

        ' save the Product Pictures size
        Select Case True
            Case uxViewProductPicturesNoneToolStripMenuItem.Checked
                pictureSize = "none"

            Case uxViewProductPicturesSmallToolStripMenuItem.Checked
                pictureSize = "small"

        End Select

        m_settings.WriteProgramSetting(formName, "ShowProductPictures", pictureSize)
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.SaveFormUISettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Restores column widths, column positions and the picture-size check mark written by
    ''' SaveFormUISettings. Missing, non-numeric or out-of-range values leave that part of the
    ''' layout unchanged.
    ''' </summary>
    Private Sub RestoreFormUISettings()
        On Error GoTo ErrorHandler
        Dim colIndex As Integer
        Dim formName As String = Me.Name
        Dim pictureSize As String
        Dim settingWidth As Integer
        Dim settingNumeric As String

        ' restore column widths
        For i As Integer = 0 To uxLineItemsListView.Columns.Count - 1
            ' Column Width
            settingNumeric = m_settings.ReadProgramSetting(formName, "LVColWidth" & i)
            If IsNumeric(settingNumeric) Then
                settingWidth = CInt(settingNumeric)
                ' Negative stored widths are ignored. A stored "0" is applied and hides the
                ' column's width.
                If settingWidth >= 0 Then
                    uxLineItemsListView.Columns(i).Width = settingWidth
                End If
            End If

            ' Column display position. This must be done after the width is set.
            ' Valid values are from 1 to the ColumnHeader count - 1, and each column must be set individually
            settingNumeric = m_settings.ReadProgramSetting(formName, "LVColPosition" & i, CStr(i))
            If IsNumeric(settingNumeric) Then
                colIndex = CInt(settingNumeric)
                ' Position 0 is outside the accepted range, so no column is ever moved to the
                ' front. For example, with 6 columns, only values 1 to 5 are applied.
                If colIndex >= 1 AndAlso colIndex <= uxLineItemsListView.Columns.Count - 1 Then
                    If uxLineItemsListView.Columns(i).Index <> colIndex Then
                        Dim c As ColumnHeader = uxLineItemsListView.Columns(i)
                        uxLineItemsListView.Columns.Remove(c)
                        uxLineItemsListView.Columns.Insert(colIndex, c)
                    End If
                End If
            End If
        Next

        ' restore the pictures size setting of the Product Groups toolbar.
        pictureSize = m_settings.ReadProgramSetting(Me.Name, "ShowProductPictures", "large")
        Select Case True
            Case (String.Equals(pictureSize, "none", StringComparison.OrdinalIgnoreCase))
                uxViewProductPicturesNoneToolStripMenuItem.Checked = True
            Case (String.Equals(pictureSize, "small", StringComparison.OrdinalIgnoreCase))
                uxViewProductPicturesSmallToolStripMenuItem.Checked = True
            Case Else
                ' catches the Large setting, both explicit and default if no setting.
                uxViewProductPicturesLargeToolStripMenuItem.Checked = True
        End Select
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.RestoreFormUISettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Runs the export wizard for this quote alone, passing it a one-item list. The window caption
    ''' is refreshed after the modal dialog closes.
    ''' </summary>
    Private Sub ExportThisQuote()
        On Error GoTo ErrorHandler
        Dim quotelist As New List(Of IQuote)
        quotelist.Add(m_quote)
        Using exportWizard As New FExportWizard(quotelist)
            exportWizard.ShowDialog(Me)
        End Using
        SetWindowCaption()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.ExportThisQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    'Prevent the user to add a new detail when the quote is getting repriced to prevent getting an ETX with missing lines
    Private Sub EnableForm(enable As Boolean)
        ' There is no error handler here, so any exception goes back to the caller. Passing False
        ' locks the list, quote info, OK button, product group toolbar and installation materials
        ' button together.
        uxLineItemsListView.Enabled = enable
        uxQuoteInfoGroupBox.Enabled = enable
        uxOkButton.Enabled = enable
        uxProductGroupsToolBar.Enabled = enable
        uxInstallationMaterialsButton.Enabled = enable
    End Sub
    ''' <summary>
    ''' Writes a DXF file for each selected line that has a drawing name. The target folder is asked
    ''' for once and then reused for the remaining selected lines.
    ''' </summary>
    Private Sub Export_DXF()
        On Error GoTo ErrorHandler
        Dim detail As IDetail
        Dim detailKey As String

        Dim folder As String = String.Empty

        For i As Integer = 0 To uxLineItemsListView.SelectedItems.Count - 1
            detailKey = GetDetailKey(uxLineItemsListView.SelectedItems(i).Name)
            detail = m_quote.Details(detailKey)

            ' Mull lines are refused with a message naming the row, and the loop moves on to the
            ' next selected line.
            If detail.IsMull Then
                'A user can no longer export the DXF file for the main unit. To export the DXF for the main unit, the user must be in sub mode
                Dim sbMessage As New StringBuilder

                sbMessage.AppendFormat(My.Resources.I18nFQuote.ThisFunctionIsNotAvailableForMainLineUnits, vbNewLine)
                sbMessage.AppendFormat(My.Resources.I18nFQuote.YouMustAccessTheSublineToExportItsDXF, vbNewLine)
                sbMessage.Append(uxLineItemsListView.SelectedItems(i).Text)

                CustomControls.TaskDialog.TaskDialog.Show(sbMessage.ToString, MsgBoxStyle.Exclamation)
                sbMessage = Nothing

            Else
                ' Lines with an empty drawing name, or one equal to the NA resource text in any
                ' case, are skipped without a message.
                If Not String.IsNullOrEmpty(detail.BLDrawName) AndAlso Not String.Equals(detail.BLDrawName, My.Resources.I18nFQuote.NA, StringComparison.OrdinalIgnoreCase) Then
                    ' The loop keeps prompting until an existing folder is chosen. Cancel leaves
                    ' folder empty, so this line is skipped and the next eligible line asks again.
                    While String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder)
                        Using folderDialog As New FolderBrowserDialog()
                            folderDialog.Description = My.Resources.I18nFQuote.ExportToDXFFile
                            folderDialog.RootFolder = Environment.SpecialFolder.Desktop
                            folderDialog.ShowNewFolderButton = True

                            If folderDialog.ShowDialog(Me) = DialogResult.OK Then
                                folder = folderDialog.SelectedPath

                                If Not Directory.Exists(folder) Then
                                    CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuote.YouMustSelectAFolderThatExists, MsgBoxStyle.Exclamation)
                                    folder = String.Empty
                                    Continue While
                                End If
                            Else
                                Exit While
                            End If
                        End Using
                    End While

                    If Not String.IsNullOrEmpty(folder) Then
                        Dim dxfName As String = String.Format("{0}-{1}.dxf", m_quote.QuoteNumber, detail.LineNumber)
                        Dim dxfPath As String = Path.Combine(folder, dxfName)
                        ' The drawing manager is reset for this quote before each save, followed
                        ' by the save for this detail.
                        QQContainer.BLDrawManager.Reset(m_quote)
                        QQContainer.BLDrawManager.SaveDxfFileAs(detail, dxfPath, QQContainer.Configuration.ApplicationDataFolder)
                    End If
                End If
            End If
        Next
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.Export_DXF", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
