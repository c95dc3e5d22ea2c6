' Lets the quote form import a measurement-device file, reorder line items by drag and drop, and
' react to its toolbar, menus, totals and header fields. An import takes the chosen file through
' an importer that updates the quote's details. The quote is then repriced and redrawn, and a
' three-part text report is built from the importer's lists and from the MD-Message and
' MDI-Message values in each detail's response string. Reordering runs through several drag events
' that share m_quote, m_savedHoverIndex, m_scrollDirection and m_listViewScrollTimer; the drop
' moves each line one place per MoveLineItem call and then flushes once. In the commercial header
' flow, each dialog opens the next only on OK, and the last one closes this form with an OK
' result.
Imports System.ComponentModel
Imports System.IO
Imports EltaVex.Attributer.CatalogManager
Imports EltaVex.Attributer.Common
Imports EltaVex.QuickQuote.Enumerations
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UserInterface.My.Resources

Partial Friend Class FQuote
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region "Member Variables"

#End Region

    ''' <summary>
    ''' Nothing happens when the user cancels the dialog. When the file has no importer, only a
    ''' message is shown and the quote is left as it was.
    ''' </summary>
    Private Sub ImportMeasurementDeviceData()
        On Error GoTo L0

        Dim lastDeviceExportLocation As String = String.Empty
        ' This stays empty unless the dialog returns OK, and that empty value is how the check
        ' below tells that the user cancelled.
        Dim filePath As String = String.Empty
        ' The start folder is the one the export wizard kept for the device. This method only
        ' reads it and never stores the folder chosen here.
        lastDeviceExportLocation = MyQuickQuoteContainerProperty.QQContainer.Settings.LastMeasurementDeviceExportFolder

        Using fop As New OpenFileDialog
            fop.Title = I18nFQuote.ImportPerfectFitMeasurementFile
            ' When the stored folder is empty, the dialog chooses its own start folder.
            fop.InitialDirectory = lastDeviceExportLocation
            fop.FileName = String.Empty
            fop.Multiselect = False
            fop.CheckFileExists = True
            fop.Filter = I18nFQuote.MeasurementFilesFilter
            If fop.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                filePath = fop.FileName
            End If
        End Using

        ' The dialog already refuses names that do not exist, but the file is checked again in
        ' case it was removed before the import runs.
        If Not String.IsNullOrEmpty(filePath) AndAlso File.Exists(filePath) Then

            'Display the wait cursor
            Me.Cursor = Cursors.WaitCursor

            'Get the import handler object
            Dim importer As MeasurementFileImportBase = MeasurementFileImportBase.GetImporter(m_quote, filePath)
            ' GetImporter gets both the quote and the path. When it returns Nothing, the file is
            ' not one this quote can import, so no detail is touched and nothing is repriced.
            If importer Is Nothing Then
                CustomControls.TaskDialog.TaskDialog.Show(I18nFQuote.TheMeasurementFileYouSelectedIsNotValid)
            Else

                'Update doors by their tags
                Dim updatedDoorTags As New List(Of String)
                Dim doorsNotUpdated As String
                Dim unmeasuredDoors As New List(Of String)
                Dim importReportBuilder As ImportReportBuilder
                Dim importReportText As String
                Dim newLineWithTab As String
                ' The progress form belongs to the parent form and is disposed as soon as the
                ' update returns. The importer fills updatedDoorTags and unmeasuredDoors, and the
                ' report below reads those two lists.
                Using fmPacifier As New FProgress(Me.ParentForm)
                    importer.UpdateDetailsFromData(m_quote, fmPacifier, updatedDoorTags, unmeasuredDoors)
                End Using
                ' Repricing comes before both refreshes, so the list and totals show prices worked
                ' out from the imported measurements rather than the old ones.
                QuoteFunctions.RepriceQuote(m_quote, m_lineItems, False, False, Nothing, False)
                RefreshLineItems(Nothing, True)
                RefreshScreen()

                'This is a bit tricky. The doorsNotUpdated cant be pulled from the doors that
                'were updated, since if doorA is updated, but doorA[2] isn't updated because
                'no measurement file exists, that leaves doorB[6] not updated either.
                'so this collects those doors from the MD-Message, MDI-Message tags

                'Build the string for those doors as needed
                Dim lineItemsWithPartsRequiringVerification As New System.Text.StringBuilder
                ' Every detail is scanned, and one detail can add two entries: one for MD-Message
                ' and one for MDI-Message.
                For Each detail As IDetail In m_quote.Details
                    Dim mdMessage As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "MD-Message")
                    If Not String.IsNullOrEmpty(mdMessage) Then
                        'Replace the $key$ placeholders with the detail's response values
                        Dim messageParts As String() = mdMessage.Split("$"c)
                        ' Splitting on "$" puts placeholder keys at the odd positions. "Check
                        ' $Width$ now." becomes ["Check ", "Width", " now."], which has a length
                        ' of 3. An even length means a "$" has no partner, and a length of 1 means
                        ' there is no "$" at all; in both cases the message is used as it is.
                        If messageParts.Length > 1 AndAlso messageParts.Length Mod 2 = 1 Then
                            For partIndex As Integer = 1 To messageParts.Length - 1 Step 2
                                Dim responseKey As String = messageParts(partIndex)
                                If Not String.IsNullOrEmpty(responseKey) Then
                                    Dim responseValue As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, responseKey)
                                    ' A key with no value keeps its bare name. After the join
                                    ' drops the "$" signs, "Check $Width$ now." becomes "Check
                                    ' Width now." rather than keeping the markers.
                                    If Not String.IsNullOrEmpty(responseValue) Then
                                        messageParts(partIndex) = responseValue
                                    End If
                                End If
                            Next
                            mdMessage = Join(messageParts, "")
                        End If
                        ' Each period followed by whitespace becomes a period, a new line and a
                        ' tab, so "Check A. Verify B." puts "Verify B." on its own indented line
                        ' under the line-item heading.
                        mdMessage = System.Text.RegularExpressions.Regex.Replace(mdMessage, "[.]\s+", "." & ControlChars.NewLine & vbTab)
                        ' The resource format receives, in order, the new line, the tab, the
                        ' symbol, the line number and the trimmed message as arguments 0 to 4.
                        lineItemsWithPartsRequiringVerification.AppendFormat(I18nFQuote.Lineitem_0_4, ControlChars.NewLine, vbTab, detail.Symbol, detail.LineNumber, mdMessage.Trim)
                        lineItemsWithPartsRequiringVerification.AppendLine()
                    End If
                    Dim mdiMessage As String = ResponseStringFunctions.GetResponseStringValue(detail.ResponseString, "MDI-Message")
                    If Not String.IsNullOrEmpty(mdiMessage) Then
                        ' MDI-Message text is used verbatim: no placeholder replacement and no
                        ' sentence splitting.
                        lineItemsWithPartsRequiringVerification.AppendFormat(I18nFQuote.Lineitem_0_4, ControlChars.NewLine, vbTab, detail.Symbol, detail.LineNumber, mdiMessage.Trim)
                        lineItemsWithPartsRequiringVerification.AppendLine()
                    End If
                Next
                ' TrimEnd drops the new line left by the last AppendLine, so this string is empty
                ' when no detail had either message.
                doorsNotUpdated = lineItemsWithPartsRequiringVerification.ToString.TrimEnd
                lineItemsWithPartsRequiringVerification = Nothing

                'Build the doors that were updated
                newLineWithTab = String.Format("{0}{1}-", ControlChars.NewLine, vbTab)
                Dim sb As New System.Text.StringBuilder
                If updatedDoorTags.Count > 0 Then
                    sb.Append(I18nFQuote.MeasurementsWereImportedForTheFollowingDoors)
                    sb.Append(newLineWithTab)
                    sb.Append(Join(updatedDoorTags.ToArray, newLineWithTab))
                Else
                    ' With no updated tags, this fixed sentence replaces the list, so the first
                    ' section is never empty.
                    sb.Append(I18nFQuote.NoDoorCodesFromThisOrderCouldBeFoundInThePerfectFitMeasurementFile)
                End If
                ' Two line breaks leave a blank line between sections. The pair after the
                ' verification section is added even when that section is skipped.
                sb.AppendLine()
                sb.AppendLine()

                If Not String.IsNullOrEmpty(doorsNotUpdated) Then
                    sb.Append(I18nFQuote.TheFollowingDoorsHaveMeasurementsThatNeedToBeVerified)
                    sb.Append(doorsNotUpdated)
                End If
                sb.AppendLine()
                sb.AppendLine()

                ' The unmeasured section is left out entirely when the importer reported no
                ' unmeasured doors.
                If unmeasuredDoors.Count > 0 Then
                    sb.Append(I18nFQuote.TheFollowingDoorsHaveNotBeenMeasuredYet)
                    sb.Append(newLineWithTab)
                    sb.Append(Join(unmeasuredDoors.ToArray, newLineWithTab))
                    sb.AppendLine()
                End If

                'Get the final report string
                importReportText = sb.ToString
                sb = Nothing

                'Show the summary to the user
                importReportBuilder = New ImportReportBuilder()
                ' The finished text goes out with the complete status and a fresh report builder.
                ' No report is shown when there was no importer.
                QuoteFunctions.DisplayMeasurementDataImportReport(m_quote, I18nFQuote.CompleteStatus, importReportText, importReportBuilder)
            End If

            'Restore the default cursor
            Me.Cursor = Cursors.Default

        End If

        Exit Sub
L0:
        ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise the
        ' error is passed to ErrorIn with EA_DEFAULT.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.ImportReplacementOrderXml", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#Region "Interface"
    'Obviously, this could be extended...probably should be
    Public ReadOnly Property ImageList As ImageList Implements IMdiChildToolStrip.ImageList
        Get
            ' The MDI host gets this form's 24x24 icon list.
            Return Me.ilsIcons24x24
        End Get
    End Property

    Public ReadOnly Property ToolStrip As ToolStrip Implements IMdiChildToolStrip.ToolStrip
        Get
            Return Me.uxToolBar
        End Get
    End Property

    Public ReadOnly Property ToolStripVisible As Boolean Implements IMdiChildToolStrip.ToolStripVisible
        Get
            ' The toolbar is always reported as visible while this form is active.
            Return True
        End Get
    End Property

    Public ReadOnly Property FilterPanel As QuoteListFilter Implements IMdiChildToolStrip.FilterPanel
        Get
            ' This form offers no filter panel of either kind, so both properties give the host
            ' Nothing.
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property FilterPanel_NU As QuoteListFilter_NU Implements IMdiChildToolStrip.FilterPanel_NU
        Get
            Return Nothing
        End Get
    End Property

#End Region

#Region "Tool Bar Events"

    Private Sub uxToolBarAdditionalChargesButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolBarAdditionalChargesButton.Click
        On Error GoTo L0
        ' The header editor opens directly on its additional charges page.
        EditQuoteHeader(UIManager.Enumerations.EQuoteHeaderPropertyPages.AdditionalCharges)
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxToolBarAdditionalChargesButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ' Each handler logs with EA_NORERAISE and then calls HandleError, so an error ends in
        ' handling here instead of escaping the event.
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxToolBarNotesButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxToolBarNotesButton.Click
        On Error GoTo L0
        EditQuoteNotes()
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxToolBarNotesButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region


#Region "ContextMenu Events"
    Private Sub uxContextMenuStrip_Opening(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles uxContextMenuStrip.Opening
        On Error GoTo L0
        ' CheckItemMenu runs every time the menu is about to open, before it appears.
        CheckItemMenu()
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxContextMenuStrip_Opening(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
#End Region

#Region "Menu Events"

    ''' <summary>
    ''' This method has no Handles clause and no error trap, so it runs only where an event is
    ''' attached to it elsewhere, and its errors reach the caller.
    ''' </summary>
    Private Sub uxHelpCatalogSupportMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Using frm As New FSalesSupportContacts
            frm.InitializeObject(m_activeCatalog)
            frm.ShowDialog()
        End Using
    End Sub

#End Region

#Region "Line Item Events"

    Private Sub uxLineItemsListView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles uxLineItemsListView.ItemDrag
        On Error GoTo L0
        ' The payload is the SelectedItems collection itself. DragEnter accepts it by its type
        ' name, while DragDrop reads the list's current selection instead of this payload.
        uxLineItemsListView.DoDragDrop(uxLineItemsListView.SelectedItems, DragDropEffects.Move)
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_ItemDrag(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxLineItemsListView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles uxLineItemsListView.DragEnter
        On Error GoTo L0
        ' Only data offering the SelectedListViewItemCollection format gets the Move effect.
        ' Files, text and other formats leave the effect at None, so the list refuses them.
        For i As Integer = 0 To e.Data.GetFormats.Length - 1
            If String.Equals(e.Data.GetFormats()(i), "System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                e.Effect = DragDropEffects.Move
                Return
            End If
        Next
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_DragEnter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxLineItemsListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles uxLineItemsListView.DragDrop
        On Error GoTo L0
        ' With nothing selected there is no move, no flush and no refresh.
        If Me.uxLineItemsListView.SelectedItems.Count = 0 Then Return

        'Determine where the user wants to drop the item
        Dim clientPoint As Point = Me.uxLineItemsListView.PointToClient(New Point(e.X, e.Y))
        Dim hoverItem As ListViewItem = Me.uxLineItemsListView.GetItemAt(clientPoint.X, clientPoint.Y)
        Dim dropIndex As Integer = 0
        ' A drop on empty space below the rows targets the last row.
        If hoverItem Is Nothing Then
            dropIndex = Me.uxLineItemsListView.Items.Count - 1
        Else
            dropIndex = hoverItem.Index
        End If

        'Without accounting for multiple selected items, the original line number passed to MoveLineItem would be higher than it should be
        Dim draggedLineNumber As Integer
        Dim travel As Integer
        ' The list view is not rebuilt until after this loop, so Index and Text still hold each
        ' item's position from before the drop; the corrections that use i make up for that.
        For i As Integer = 0 To Me.uxLineItemsListView.SelectedItems.Count - 1
            Dim selectedItem As ListViewItem = Me.uxLineItemsListView.SelectedItems(i)
            draggedLineNumber = CInt(selectedItem.Text)
            If selectedItem.Index < dropIndex Then
                'If there are cascading line numbers, for subsequent line numbers adjust the travel 
                'since positions will be shifting up with each subsequent move. 
                'For example if the first item was moved from 5 to 7, the next item in the list will now be in position 5 and needs to move up the list.
                draggedLineNumber -= i
                travel = dropIndex - draggedLineNumber + 1
            Else
                'However if the line numbers are moving down the list, taking the index position into account, if there are multiple, cascading
                'selected items then the original line number needs to be updated since all cascaded items are moving simultaneously renumbering as they move.
                'Again as an example, say three items moving down from say 5,6,7 to 7,8, and 9.  If the bottom one moves first, it goes from 7 to 9.
                'Without incrementing the draggedLineNumber, the next one would be moved from line 7 instead of 6. However 7 is now where the third item used to be!
                travel = dropIndex + i - selectedItem.Index
            End If
            If travel > 0 Then
                For t As Integer = 0 To travel - 1
                    ' Each call steps the line by exactly one place, and the line number passed
                    ' follows the item as it moves.
                    Me.m_quote.Details.MoveLineItem(draggedLineNumber + t, 1)
                Next
            ElseIf travel < 0 Then
                For t As Integer = 0 To Math.Abs(travel) - 1
                    Me.m_quote.Details.MoveLineItem(draggedLineNumber - t, -1)
                Next
            End If

        Next

        ' The quote is flushed once, after every step. The list is then rebuilt so that rows,
        ' selection and numbers show the new order.
        m_quote.Details.Flush()
        RefreshLineItems(Nothing, True)

        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_DragDrop(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxLineItemsListView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles uxLineItemsListView.DragOver
        On Error GoTo L1
        'Scroll if the cursor is at the top or the bottom
        Dim clientPoint As Point = Me.uxLineItemsListView.PointToClient(New Point(e.X, e.Y))
        ' Each edge zone is half a font height deep, using integer division. The top zone sets
        ' direction 0 and the bottom zone sets 1.
        If clientPoint.Y <= Me.uxLineItemsListView.Font.Height \ 2 Then
            m_scrollDirection = 0
            m_listViewScrollTimer.Enabled = True
        ElseIf clientPoint.Y >= Me.uxLineItemsListView.ClientSize.Height - Me.uxLineItemsListView.Font.Height \ 2 Then
            m_scrollDirection = 1
            m_listViewScrollTimer.Enabled = True
        Else
            ' Outside both zones the timer is stopped, so scrolling stops as soon as the cursor
            ' leaves an edge.
            m_listViewScrollTimer.Enabled = False
        End If

        'Always enable Move for list view
        e.Effect = DragDropEffects.Move

        'Get the item being hovered over
        Dim hoverItem As ListViewItem = uxLineItemsListView.GetItemAt(clientPoint.X, clientPoint.Y)
        If hoverItem IsNot Nothing Then
            'Only check the item under the cursor for changes;
            'the m_listViewScrollTimer_Tick doesn't seem to keep up
            If m_savedHoverIndex = hoverItem.Index Then Return
            m_savedHoverIndex = hoverItem.Index
        End If

        'Change the highlight color for the drop target
        For Each item As ListViewItem In Me.uxLineItemsListView.Items
            ' The dragged rows stay highlighted along with the target, so the user can see both
            ' what moves and where it goes.
            If (hoverItem IsNot Nothing AndAlso item Is hoverItem) OrElse item.Selected Then
                'Highlight the drop target and the dragged items
                item.ForeColor = SystemColors.HighlightText
                item.BackColor = SystemColors.Highlight
            Else
                'Reset the item color
                item.ForeColor = SystemColors.WindowText
                item.BackColor = SystemColors.Window
            End If
        Next

        Exit Sub
L1:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxLineItemsListView_DragDrop(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub m_listViewScrollTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_listViewScrollTimer.Tick
        On Error GoTo L0
        'Only do one scroll when the cursor is sitting on the edge of the list
        m_listViewScrollTimer.Enabled = False
        ControlFunctions.ScrollControl(uxLineItemsListView, m_scrollDirection)
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.m_listViewScrollTimer_Tick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

    Private Sub uxHelpTechSupportSendEmailMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxHelpTechSupportSendEmailMenuItem.Click
        On Error GoTo L0
        Dim filePaths As List(Of String) = New List(Of String)
        ' The quote is first written as a QQE file in the temp folder, and its path is the only
        ' attachment passed to the support mail.
        filePaths.Add(BuildQuoteQQE())
        MiscFunctions.SendTechSupportEMail(filePaths)
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxHelpTechSupportSendEmailMenuItem_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' outputFilePath is still empty at the check, so the exporter's default name is always used.
    ''' With temp folder T and default name N.qqe, the result is T\N.qqe, and that full path is both
    ''' written and returned.
    ''' </summary>
    Private Function BuildQuoteQQE() As String
        Dim outputFileName As String = String.Empty
        ' Use the temp folder
        Dim outputFolder As String = MyQuickQuoteContainerProperty.QQContainer.Configuration.ApplicationTempFolder
        Dim outputFilePath As String = String.Empty
        Dim qqeExporter As QuoteExport.QqeExporter = New QuoteExport.QqeExporter(New IQuote() {Me.m_quote})
        If String.IsNullOrEmpty(outputFilePath) Then
            outputFilePath = qqeExporter.GenerateDefaultQqeFileName
        End If
        outputFileName = Path.Combine(outputFolder, outputFilePath)
        qqeExporter.ExportToQqeFile(outputFolder, outputFileName, False, True)
        qqeExporter = Nothing
        Return outputFileName
    End Function

#Region "Cost Summary Events"

    Private Sub uxNetTotalTextBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxNetTotalTextBox.MouseEnter
        ' The hand cursor marks the total as clickable; it opens the cost summary.
        Me.uxNetTotalTextBox.Cursor = Cursors.Hand
    End Sub

    Private Sub uxNetTotalTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxNetTotalTextBox.MouseLeave
        Me.uxNetTotalTextBox.Cursor = Cursors.Default
    End Sub

    Private Sub uxNetTotalTextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxNetTotalTextBox.Click
        On Error GoTo L0
        ' Both totals open the same modal cost summary for this quote, owned by this form.
        Using frm As New FQuoteCostSummary
            frm.InitializeObject(m_quote)
            frm.ShowDialog(Me)
        End Using
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxNetTotalTextBox_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxListTotalTextBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxListTotalTextBox.MouseEnter
        Me.uxListTotalTextBox.Cursor = Cursors.Hand
    End Sub

    Private Sub uxListTotalTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxListTotalTextBox.MouseLeave
        Me.uxListTotalTextBox.Cursor = Cursors.Default
    End Sub

    Private Sub uxListTotalTextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxListTotalTextBox.Click
        On Error GoTo L0
        Using frm As New FQuoteCostSummary
            frm.InitializeObject(m_quote)
            frm.ShowDialog(Me)
        End Using
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxListTotalTextBox_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region


#Region "QuoteHeader Control Events"

    Private Sub uxReferenceTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxReferenceTextBox.Validating
        On Error GoTo L0
        ' The comparison trims the text and ignores case, so changing only letter case or
        ' surrounding spaces does not mark the quote dirty.
        If m_quote IsNot Nothing AndAlso Not String.Equals(Trim(Me.uxReferenceTextBox.Text), m_quote.Reference, StringComparison.OrdinalIgnoreCase) Then
            m_quote.Reference = Trim(Me.uxReferenceTextBox.Text)
            m_quote.Dirty = True
            RefreshScreen()
        End If
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxReferenceTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxConstructionTypeComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxConstructionTypeComboBox.SelectionChangeCommitted
        ' A value of zero lets the "< 1" tests in the construction handler pass on the next value
        ' change.
        cntConstructionSelectionChanged = 0
    End Sub

    Private Sub uxbuildingTypeComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxBuildingTypeComboBox.SelectionChangeCommitted
        cntBuildingSelectionChanged = 0
    End Sub

    Private Sub uxbuildingTypeComboBox_SelectionEnter(ByVal sender As Object, ByVal e As EventArgs) Handles uxBuildingTypeComboBox.Enter
        ' This keeps the index the combo had when it gained focus. The construction combo below
        ' does the same.
        prevBuildingIndex = uxBuildingTypeComboBox.SelectedIndex
    End Sub

    Private Sub uxConstructionTypeComboBox_SelectionEnter(ByVal sender As Object, ByVal e As EventArgs) Handles uxConstructionTypeComboBox.Enter
        prevConstructionIndex = uxConstructionTypeComboBox.SelectedIndex
    End Sub

    'This method is complicated

    Private Sub uxConstructionTypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxConstructionTypeComboBox.SelectedValueChanged
        ' This runs only after the initial load. With no selection, the type becomes None, the
        ' label turns red and the tooltip is cleared. Otherwise the new type is stored, and the
        ' quote is marked dirty only if the type changed.
        On Error GoTo L0
        If InitialLoadCompleted Then
            'Handle the modified selected item
            If uxConstructionTypeComboBox.SelectedItem Is Nothing Then
                m_quote.ConstructionType = OrderEngine.ConstructionTypes.None
                Me.uxConstructionTypeLabel.ForeColor = Color.Red
                ToolTip1.SetToolTip(uxConstructionTypeComboBox, String.Empty)
            Else
                Me.uxConstructionTypeLabel.ForeColor = SystemColors.ControlText
                If m_quote.ConstructionType <> DirectCast(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value Then m_quote.Dirty = True
                m_quote.ConstructionType = DirectCast(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value

                ' Only the first matching branch runs. A pending header action resets the project
                ' unless the building type contains "Commercial", and this test is case-sensitive.
                If m_QuoteHeaderActionPerformed Then
                    If uxBuildingTypeComboBox.SelectedItem IsNot Nothing Then
                        If uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") = False Then
                            ResetQuoteProject()
                        End If
                    End If
                    m_QuoteHeaderActionPerformed = False
                ElseIf (uxBuildingTypeComboBox.SelectedItem IsNot Nothing AndAlso uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") AndAlso uxConstructionTypeComboBox.SelectedItem IsNot Nothing AndAlso cntConstructionSelectionChanged < 1 AndAlso InitialLoadCompleted) Then
                    LoadAgreementProject()
                ElseIf (uxBuildingTypeComboBox.SelectedItem IsNot Nothing AndAlso uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") AndAlso uxConstructionTypeComboBox.SelectedItem IsNot Nothing AndAlso m_quote.QuoteProject.ProjectId = String.Empty AndAlso InitialLoadCompleted) Then
                    m_quote.QuoteProject.BuildingType = DirectCast(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
                    LoadAgreementProject()
                ElseIf (uxBuildingTypeComboBox.SelectedItem IsNot Nothing AndAlso uxBuildingTypeComboBox.SelectedItem.ToString.Contains("Commercial") = False) Then
                    ResetQuoteProject()
                ElseIf (cntConstructionSelectionChanged < 1 AndAlso InitialLoadCompleted) Then
                    ResetQuoteProject()
                End If
            End If
        End If
        ' The flag is cleared on every normal exit, including changes made before the initial load
        ' completes.
        m_QuoteHeaderActionPerformed = False
        Exit Sub
L0:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.uxConstructionTypeComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Function CheckAgreement() As Boolean
        ' The result is True only when both the commercial agreement reference and the staff
        ' agreement GUID are set.
        If Not String.IsNullOrEmpty(Me.m_settings.CommercialAgreementReferenceId) AndAlso
             Not String.IsNullOrEmpty(Me.m_settings.DealerStaffAgreementGuid) Then Return True

        Return False
    End Function

    ''' <summary>
    ''' On OK the next dialog opens while this one is still inside its Using block. A cancel at any
    ''' step ends the chain without changing this form.
    ''' </summary>
    Private Sub InitializeUserEmailDialog()
        Using frm As New FDealerStaffEmail
            frm.InitializeObject(Me.m_quote.QuoteProject.BuildingType, Me.m_quote.ConstructionType)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                InitializeAgreementDialog()
                Me.Cursor = Cursors.Default
                Return
            End If
        End Using
    End Sub

    Private Sub InitializeAgreementDialog()
        Using frm As New FCommercialAgreement
            frm.InitializeObject()
            If frm IsNot Nothing Then
                If frm.ShowDialog(Me) = DialogResult.OK Then

                    InitializeProjectDialog()
                    Return
                End If
            End If
        End Using
    End Sub

    Private Sub InitializeProjectDialog()
        Using frm As New FCommercialProject
            ' The project dialog gets the building and construction types, the end customer, the
            ' project GUID and the temporary-customer flag.
            frm.InitializeObject(Me.m_quote.QuoteProject.BuildingType, Me.m_quote.ConstructionType, Me.m_quote.SoldTo.EndCustomerID, Me.m_quote.QuoteProject.ProjectGuid, Me.m_IsGeneratedTempCustomerRequested)
            If frm.ShowDialog(Me) = DialogResult.OK Then

                ' Setting DialogResult to OK and then closing makes this form report success to
                ' whoever opened it.
                Me.DialogResult = DialogResult.OK
                Me.Close()

            End If
        End Using
    End Sub

#End Region

End Class
