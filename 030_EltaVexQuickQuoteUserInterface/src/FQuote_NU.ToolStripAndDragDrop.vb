' Drives the quote form's toolbar, menus, total and reference boxes, and its line-item list. It
' adds installation materials, retrieves custom prices, imports a measurement file and reports its
' per-line messages, exposes the toolbar and image list through IMdiChildToolStrip, and reorders
' line items by drag and drop. After changing m_quote or m_lineItems, handlers call
' RefreshLineItems(Nothing, True), and often RefreshScreen, so the display follows the data. A
' drag runs ItemDrag, then DragEnter, then DragOver, then DragDrop: DragOver shares
' m_scrollDirection and m_savedHoverIndex with the scroll timer and its own repaint logic.
' DragDrop moves detail rows one step per MoveLineItem call and flushes once at the end.
Imports System.ComponentModel
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.InstallationMaterialsBeltevexImplementation
Imports EltaVex.WinForms

Partial Friend Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

    'Quote

    'Catalog

    'Line items

    'Controls
    Private WithEvents uxNetTotalTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxReferenceTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxListTotalTextBox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' DragOver switches this timer on while the pointer is in the edge band and off elsewhere;
    ''' each tick switches it off again and scrolls once.
    ''' </summary>
    Private WithEvents m_listViewScrollTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' Prompts only when the status calls for an update or recommends adding materials, and acts
    ''' only on Yes. After adding, it warns about part numbers that were not found, rebuilds the
    ''' list, and returns the button to its plain, disabled look.
    ''' </summary>
    Private Sub uxInstallationMaterialsButton_Click(sender As Object, e As EventArgs) Handles uxInstallationMaterialsButton.Click
        Cursor = Cursors.WaitCursor

        Dim msg As String = Nothing
        Dim partNumbersNotFound As String = String.Empty
        ' The status is read once, before anything is added; the same value later decides whether
        ' the follow-up notice appears.
        Dim instMatStatus As EInstMatStatus = InstallationMaterialsProcessor.GetInstallationMaterialStatus(m_quote, m_lineItems)
        ' VB Case branches never fall through. HasNoStatus and HasInstMat_NoUpdateNeeded leave msg as Nothing,
        ' so for those states no prompt is shown and nothing is added.
        Select Case instMatStatus
            Case EInstMatStatus.HasNoStatus
            Case EInstMatStatus.HasInstMat_UpdateNeeded
                ' Environment.NewLine is passed as {0} so the resource text can place its own line
                ' breaks.
                msg = String.Format(My.Resources.I18nFQuote.YouHaveMadeChangesToYourQuoteWhichMayAffectTheInstallationMaterialQuantities, Environment.NewLine)

            Case EInstMatStatus.HasInstMat_NoUpdateNeeded
            Case EInstMatStatus.HasNoInstMat_UpdateNeeded
                'Order is not pending and has no materials added.
                msg = String.Format(My.Resources.I18nFQuote.WeRecommendThatYouAddInstallationMaterialsToThisOrder, Environment.NewLine)

        End Select
        If Not String.IsNullOrEmpty(msg) Then
            If CustomControls.TaskDialog.TaskDialog.Show(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' partNumbersNotFound starts empty, so the warning below appears only if this call
                ' leaves text in it.
                InstallationMaterialsProcessor.AddInstallationMaterials(m_quote, m_lineItems, partNumbersNotFound)
                If Not String.IsNullOrEmpty(partNumbersNotFound) Then
                    With New CustomControls.TaskDialog.TaskDialog
                        .WindowTitle = My.Application.Info.ProductName
                        .MainInstruction = My.Resources.I18nFQuote.PartNumbersNotFound & vbCrLf & partNumbersNotFound
                        .MainIcon = CustomControls.TaskDialog.TaskDialogIcon.Warning
                        .UseCommandLinks = True
                        .Buttons = New CustomControls.TaskDialog.TaskDialogButton() _
                                    {New CustomControls.TaskDialog.TaskDialogButton(System.Windows.Forms.DialogResult.Yes, _
                                                                     My.Resources.I18nFQuote.Ok)}
                        .Show(Me)
                    End With
                End If
                ' Rebuilds the list so the added material lines appear before the button state is
                ' recomputed.
                RefreshLineItems(Nothing, True)

                ' Resetting both colour properties restores the default visual-style look in place
                ' of any highlight colour.
                uxInstallationMaterialsButton.BackColor = SystemColors.Control
                uxInstallationMaterialsButton.UseVisualStyleBackColor = True
                uxInstallationMaterialsButton.Enabled = False
                uxInstallationMaterialsButton.Text = InstallationMaterialsProcessor.ButtonCaption(m_quote)
                ' An empty caption from ButtonCaption hides the button entirely.
                uxInstallationMaterialsButton.Visible = Not String.IsNullOrEmpty(uxInstallationMaterialsButton.Text)
                ' The extra notice appears only when materials were added for the first time
                ' (HasNoInstMat_UpdateNeeded).
                If instMatStatus = EInstMatStatus.HasNoInstMat_UpdateNeeded Then CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuote.QuickQuoteApplicatorGunSpam, MsgBoxStyle.OkOnly)
            End If
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks the web service for custom prices behind a progress window owned by the parent form. A
    ''' non-empty message counts as failure: it is shown and the list is left as it was; otherwise
    ''' the list and screen are refreshed.
    ''' </summary>
    Private Sub uxQuoteRetrieveCustomPricingMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles uxQuoteRetrieveCustomPricingMenuItem.Click
        On Error GoTo ErrorHandler

        Dim message As String = Nothing
        ' The Using block disposes the progress window before any message box is shown.
        Using progress As New FProgress(ParentForm)
            QuoteFunctions.RetrieveCustomPricesFromWebService(m_quote, m_lineItems, progress, message)
        End Using

        If Not String.IsNullOrEmpty(message) Then
            CustomControls.TaskDialog.TaskDialog.Show(message, MsgBoxStyle.Exclamation)
        Else
            RefreshLineItems(Nothing, True)
            RefreshScreen()
        End If

        Exit Sub

' When HuntERR31.ErrMustStop() returns True, Resume re-runs the statement that raised the error;
' otherwise the method name and arguments go to ErrorIn, and ErrorFunctions.HandleError follows.
' The other handlers in this file repeat this block.
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxQuoteRetrieveCustomPricingMenuItem_Click(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    ''' <summary>
    ''' Imports a measurement file chosen by the user, updates the quote details, reprices the quote
    ''' and refreshes the form. It then builds a per-line message text and a summary, and shows them
    ''' through DisplayMeasurementDataImportReport. Cancelling the picker leaves materialPath empty,
    ''' and nothing else happens.
    ''' </summary>
    Private Sub ImportMeasurementDeviceData()
        On Error GoTo ErrorHandler

        Dim materialPathDefault As String = String.Empty
        Dim materialPath As String = String.Empty
        ' The picker opens in the folder stored in settings as the last export folder.
        materialPathDefault = QQContainer.Settings.LastMeasurementDeviceExportFolder

        'Prompt the user for a file to import
        Using ofd As New OpenFileDialog
            ofd.Title = My.Resources.I18nFQuote.ImportPerfectFitMeasurementFile
            ofd.InitialDirectory = materialPathDefault
            ofd.FileName = String.Empty
            ofd.Multiselect = False
            ' The dialog already rejects missing files; the File.Exists check below repeats the
            ' test just before the file is used.
            ofd.CheckFileExists = True
            ofd.Filter = My.Resources.I18nFQuote.MeasurementFilesFilter
            If ofd.ShowDialog(Me) = DialogResult.OK Then
                materialPath = ofd.FileName
            End If
        End Using

        If Not String.IsNullOrEmpty(materialPath) Then
            If Not IO.File.Exists(materialPath) Then Exit Sub

            Cursor = Cursors.WaitCursor

            ' GetImporter picks an importer for this file; Nothing means the file was not
            ' recognised, and the user is told so.
            Dim importer As MeasurementDevice.MeasurementFileImportBase = MeasurementDevice.MeasurementFileImportBase.GetImporter(m_quote, materialPath)
            If importer Is Nothing Then
                CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuote.TheMeasurementFileYouSelectedIsNotValid)
                Cursor = Cursors.Default
                Exit Sub
            End If

            Dim productCodesUpdated As New List(Of String)
            Dim importErrors As String
            Dim productCodesNotUpdated As New List(Of String)
            Using progress As New FProgress(ParentForm)
                ' Fills productCodesUpdated and productCodesNotUpdated, which feed the summary
                ' sections below.
                importer.UpdateDetailsFromData(m_quote, progress, productCodesUpdated, productCodesNotUpdated)
            End Using

            ' Repricing comes before the refresh so the totals shown reflect the imported
            ' measurements.
            QuoteFunctions.RepriceQuote(m_quote, m_lineItems)
            RefreshLineItems(Nothing, True)
            RefreshScreen()

            'Put the import errors into a format that will be useful when displayed
            Dim sb As New StringBuilder
            ' Each detail may carry an "MD-Message" and an "MDI-Message" response value; either
            ' one adds a formatted entry to the error text.
            For Each d As Interfaces.OrderEngine.IDetail In m_quote.Details
                Dim msg As String = ResponseStringFunctions.GetResponseStringValue(d.ResponseString, "MD-Message")
                If Not String.IsNullOrEmpty(msg) Then
                    ' '$' marks placeholders, and the odd-indexed pieces are response keys. For
                    ' example, "Width $W$ too big" splits into three pieces, and piece 1, "W", is
                    ' replaced by its response value, say "48", giving "Width 48 too big". An even
                    ' piece count (unbalanced '$') skips substitution and leaves the '$' signs in
                    ' place.
                    Dim words As String() = msg.Split("$"c)
                    If words.Length > 1 AndAlso words.Length Mod 2 = 1 Then
                        For i As Integer = 1 To words.Length - 1 Step 2
                            Dim key As String = words(i)
                            If Not String.IsNullOrEmpty(key) Then
                                Dim val As String = ResponseStringFunctions.GetResponseStringValue(d.ResponseString, key)
                                ' A key with no value keeps the key text, without its '$' marks,
                                ' once the pieces are joined.
                                If Not String.IsNullOrEmpty(val) Then
                                    words(i) = val
                                End If
                            End If
                        Next
                        msg = Join(words, "")
                    End If
                    ' Every period followed by whitespace becomes a period, a line break and a
                    ' tab, so "A. B" prints B on its own indented line.
                    msg = Regex.Replace(msg, "[.]\s+", "." & vbCrLf & vbTab)
                    ' The resource format gets CRLF, tab, symbol, line number and the trimmed
                    ' message as arguments 0 to 4.
                    sb.AppendFormat(My.Resources.I18nFQuote.Lineitem_0_4, vbCrLf, vbTab, d.Symbol, d.LineNumber, msg.Trim)
                    sb.AppendLine()
                End If

                ' The "MDI-Message" text is appended as stored, with no placeholder substitution
                ' or sentence splitting.
                Dim msg2 As String = ResponseStringFunctions.GetResponseStringValue(d.ResponseString, "MDI-Message")
                If Not String.IsNullOrEmpty(msg2) Then
                    sb.AppendFormat(My.Resources.I18nFQuote.Lineitem_0_4, vbCrLf, vbTab, d.Symbol, d.LineNumber, msg2.Trim)
                    sb.AppendLine()
                End If
            Next
            ' TrimEnd drops the trailing newline, so a quote whose details have no messages yields
            ' an empty string and its section is left out below.
            importErrors = sb.ToString.TrimEnd()
            sb = Nothing

            ' Join puts delim between codes, and one more delim follows the heading. Codes A and B
            ' give heading, then "CRLF TAB -A CRLF TAB -B", one dashed, indented code per line.
            Dim delim As String = String.Format("{0}{1}-", vbCrLf, vbTab)
            Dim success As String
            sb = New StringBuilder

            If productCodesUpdated.Count > 0 Then
                sb.Append(My.Resources.I18nFQuote.MeasurementsWereImportedForTheFollowingDoors)
                sb.Append(delim)
                sb.Append(Join(productCodesUpdated.ToArray(), delim))
            Else
                sb.Append(My.Resources.I18nFQuote.NoDoorCodesFromThisOrderCouldBeFoundInThePerfectFitMeasurementFile)
            End If
            ' Blank lines separate the sections; the verification section appears only when
            ' importErrors has text, and the not-measured section only when that list has codes.
            sb.AppendLine()
            sb.AppendLine()
            If Not String.IsNullOrEmpty(importErrors) Then
                sb.Append(My.Resources.I18nFQuote.TheFollowingDoorsHaveMeasurementsThatNeedToBeVerified)
                sb.Append(importErrors)
            End If
            sb.AppendLine()
            sb.AppendLine()

            If productCodesNotUpdated.Count > 0 Then
                sb.Append(My.Resources.I18nFQuote.TheFollowingDoorsHaveNotBeenMeasuredYet)
                sb.Append(delim)
                sb.Append(Join(productCodesNotUpdated.ToArray(), delim))
                sb.AppendLine()
            End If

            success = sb.ToString()
            sb = Nothing

            ' A fresh ImportReportBuilder is passed with the completion status text and the
            ' summary built above.
            Dim orderReport As New ImportReportBuilder
            QuoteFunctions.DisplayMeasurementDataImportReport(m_quote, _
                                                              My.Resources.I18nFQuote.CompleteStatus, _
                                                              success, _
                                                              orderReport)
            Cursor = Cursors.Default
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.ImportReplacementOrderXml", Nothing, EA_DEFAULT)
    End Sub

    ''' <summary>
    ''' The MDI parent reads these IMdiChildToolStrip properties: the 24x24 icon list, the form's
    ''' toolbar, and a visibility flag that is always True.
    ''' </summary>
    Public ReadOnly Property ImageList As System.Windows.Forms.ImageList Implements IMdiChildToolStrip.ImageList
        Get
            Return (Me.ilsIcons24x24)
        End Get
    End Property

    Public ReadOnly Property ToolStrip As System.Windows.Forms.ToolStrip Implements IMdiChildToolStrip.ToolStrip
        Get
            Return (Me.uxToolBar)
        End Get
    End Property

    Public ReadOnly Property ToolStripVisible As Boolean Implements IMdiChildToolStrip.ToolStripVisible
        Get
            Return (True)
        End Get
    End Property

    ''' <summary>
    ''' This form returns Nothing for both filter panels.
    ''' </summary>
    Public ReadOnly Property FilterPanel As QuoteListFilter Implements IMdiChildToolStrip.FilterPanel
        Get
            Return (Nothing)
        End Get
    End Property

    Public ReadOnly Property FilterPanel_NU As QuoteListFilter_NU Implements IMdiChildToolStrip.FilterPanel_NU
        Get
            Return (Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Opens the quote header editor directly on its Additional Charges page.
    ''' </summary>
    Private Sub uxToolBarAdditionalChargesButton_Click(sender As System.Object, e As System.EventArgs) Handles uxToolBarAdditionalChargesButton.Click
        On Error GoTo ErrorHandler

        EditQuoteHeader(UIManager.Enumerations.EQuoteHeaderPropertyPages.AdditionalCharges)

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxToolBarAdditionalChargesButton_Click(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    Private Sub uxToolBarNotesButton_Click(sender As System.Object, e As System.EventArgs) Handles uxToolBarNotesButton.Click
        On Error GoTo ErrorHandler

        EditQuoteNotes()

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxToolBarNotesButton_Click(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    ''' <summary>
    ''' CheckItemMenu runs each time, just before the context menu is shown.
    ''' </summary>
    Private Sub uxContextMenuStrip_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles uxContextMenuStrip.Opening
        On Error GoTo ErrorHandler

        CheckItemMenu()

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxContextMenuStrip_Opening(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    ''' <summary>
    ''' Shows the sales-support contacts for m_activeCatalog in a modal dialog, which is disposed
    ''' when it closes.
    ''' </summary>
    Private Sub uxHelpCatalogSupportMenuItem_Click(sender As System.Object, e As System.EventArgs)
        Using dlg As New FSalesSupportContacts
            dlg.InitializeObject(m_activeCatalog)
            dlg.ShowDialog()
        End Using

    End Sub

    Private Sub uxLineItemsListView_ItemDrag(sender As System.Object, _
                                        e As System.Windows.Forms.ItemDragEventArgs) _
                                        Handles uxLineItemsListView.ItemDrag
        On Error GoTo ErrorHandler

        ' The SelectedListViewItemCollection itself is the drag data, so DragEnter can recognise
        ' it by its type name.
        uxLineItemsListView.DoDragDrop(uxLineItemsListView.SelectedItems, DragDropEffects.Move)

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxLineItemsListView_ItemDrag(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    Private Sub uxLineItemsListView_DragEnter(sender As System.Object, _
                                              e As System.Windows.Forms.DragEventArgs) _
                                                  Handles uxLineItemsListView.DragEnter
        On Error GoTo ErrorHandler

        Dim f As Integer
        ' Only a drag that offers this collection's format gets the Move effect; with any other
        ' data, Effect is left unchanged.
        For f = 0 To e.Data.GetFormats().Length - 1
            ' '+' separates a nested type from its containing type in .NET full type names.
            If String.Equals(e.Data.GetFormats()(f), "System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                e.Effect = DragDropEffects.Move
                Exit For
            End If
        Next

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxLineItemsListView_DragEnter(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    Private Sub uxLineItemsListView_DragDrop(sender As System.Object, _
                                             e As System.Windows.Forms.DragEventArgs) _
                                                Handles uxLineItemsListView.DragDrop
        On Error GoTo ErrorHandler

        If uxLineItemsListView.SelectedItems.Count = 0 Then Exit Sub

        ' e.X and e.Y are screen coordinates, so they are converted to list coordinates before the
        ' hit test.
        Dim pos As New Point(e.X, e.Y)
        Dim clientPoint As Point = uxLineItemsListView.PointToClient(pos)
        Dim targetItem As ListViewItem = uxLineItemsListView.GetItemAt(clientPoint.X, clientPoint.Y)
        Dim targetIndex As Integer = 0

        ' A drop below the last row, where no item is hit, targets the last index.
        If targetItem Is Nothing Then
            targetIndex = uxLineItemsListView.Items.Count - 1
        Else
            targetIndex = targetItem.Index
        End If

        'add the new selected items and remove the old ones
        Dim I As Integer
        For I = 0 To uxLineItemsListView.SelectedItems.Count - 1
            Dim lvi As ListViewItem = uxLineItemsListView.SelectedItems(I)

            ' CInt throws if the first column is not numeric, and control then passes to the error
            ' handler.
            Dim lineNumber As Integer = CInt(lvi.Text)
            Dim newIndex As Integer
            If lvi.Index < targetIndex Then
                'Moving down
                lineNumber -= I
                newIndex = targetIndex - lineNumber + 1
            Else
                'Moving up
                newIndex = targetIndex + I - lvi.Index
            End If

            If newIndex > 0 Then
                Dim j As Integer
                For j = 0 To newIndex - 1
                    m_quote.Details.MoveLineItem(lineNumber + j, 1)
                Next
            ElseIf newIndex < 0 Then
                Dim j As Integer
                For j = 0 To Math.Abs(newIndex) - 1
                    m_quote.Details.MoveLineItem(lineNumber - j, -1)
                Next
            End If
        Next I
        ' Flush runs once, after all moves, and the list is then rebuilt from the reordered
        ' details.
        m_quote.Details.Flush()

        RefreshLineItems(Nothing, True)

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxLineItemsListView_DragDrop(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    'Check if the item is rubbed on the ListView.DragOver
    Private Sub uxLineItemsListView_DragOver(sender As System.Object, _
                                             e As System.Windows.Forms.DragEventArgs) _
                                                Handles uxLineItemsListView.DragOver
        On Error GoTo ErrorHandler

        Dim pos As New Point(e.X, e.Y)

        Dim clientPoint As Point = uxLineItemsListView.PointToClient(pos)
        ' The edge band is half the font height, using integer division. With a 16-pixel font, Y
        ' of 8 or less scrolls with direction 0, and Y within 8 pixels of the bottom scrolls with
        ' direction 1.
        If clientPoint.Y <= uxLineItemsListView.Font.Height \ 2 Then
            m_scrollDirection = 0
            m_listViewScrollTimer.Enabled = True
        ElseIf clientPoint.Y >= uxLineItemsListView.ClientSize.Height - uxLineItemsListView.Font.Height \ 2 Then
            m_scrollDirection = 1
            m_listViewScrollTimer.Enabled = True
        Else
            m_listViewScrollTimer.Enabled = False
        End If
        e.Effect = DragDropEffects.Move

        Dim dropItem As ListViewItem = uxLineItemsListView.GetItemAt(clientPoint.X, clientPoint.Y)
        If dropItem IsNot Nothing Then
            ' m_savedHoverIndex skips repainting while the pointer stays on the same item; over
            ' empty space there is no item to compare, so the repaint always runs.
            If m_savedHoverIndex = dropItem.Index Then
                Exit Sub
            Else
                m_savedHoverIndex = dropItem.Index
            End If
        End If

        'Select the item below the mouse
        For Each itm As ListViewItem In uxLineItemsListView.Items
            If dropItem IsNot Nothing AndAlso itm Is dropItem Then
            ElseIf itm.Selected Then
            Else
                itm.ForeColor = SystemColors.WindowText
                itm.BackColor = SystemColors.Window
                Continue For
            End If
            itm.ForeColor = SystemColors.HighlightText
            itm.BackColor = SystemColors.Highlight
        Next

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxLineItemsListView_DragDrop(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    Private Sub m_listViewScrollTimer_Tick(sender As System.Object, _
                                           e As System.EventArgs) _
                                                Handles m_listViewScrollTimer.Tick
        On Error GoTo ErrorHandler

        ' Switching the timer off first limits each arming to one scroll step; DragOver must
        ' re-enable it for scrolling to continue.
        m_listViewScrollTimer.Enabled = False
        ControlFunctions.ScrollControl(uxLineItemsListView, m_scrollDirection)

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.m_listViewScrollTimer_Tick(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    Private Sub uxHelpTechSupportSendEmailMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles uxHelpTechSupportSendEmailMenuItem.Click
        On Error GoTo ErrorHandler

        ' The quote is first exported to a file, and that file's path is passed in a one-element
        ' list.
        SendTechSupportEMail(New List(Of String) From {BuildQuoteQQE()})

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxHelpTechSupportSendEmailMenuItem_Click(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    ''' <summary>
    ''' Exports the current quote into the application temp folder, under the exporter's default
    ''' file name, and returns the full path of the written file.
    ''' </summary>
    Private Function BuildQuoteQQE() As String
        Dim fileName As String = String.Empty
        Dim qqePath As String = QQContainer.Configuration.ApplicationTempFolder
        Dim qqeName As String = String.Empty

        Dim exporter As New UIManager.QuoteExport.QqeExporter(New Interfaces.OrderEngine.IQuote() {m_quote})
        If String.IsNullOrEmpty(qqeName) Then qqeName = exporter.GenerateDefaultQqeFileName()
        fileName = System.IO.Path.Combine(qqePath, qqeName)
        exporter.ExportToQqeFile(qqePath, fileName, False, True)
        exporter = Nothing
        Return fileName
    End Function

    ''' <summary>
    ''' The hand cursor hints that clicking a total opens the cost summary; the net and list total
    ''' boxes both open the same dialog.
    ''' </summary>
    Private Sub uxNetTotalTextBox_MouseEnter(sender As System.Object, e As System.EventArgs) Handles uxNetTotalTextBox.MouseEnter
        uxNetTotalTextBox.Cursor = Cursors.Hand
    End Sub

    Private Sub uxNetTotalTextBox_MouseLeave(sender As System.Object, e As System.EventArgs) Handles uxNetTotalTextBox.MouseLeave
        uxNetTotalTextBox.Cursor = Cursors.Default
    End Sub

    Private Sub uxNetTotalTextBox_Click(sender As System.Object, e As System.EventArgs) Handles uxNetTotalTextBox.Click
        On Error GoTo ErrorHandler
        Using dlg As New FQuoteCostSummary
            dlg.InitializeObject(m_quote)
            dlg.ShowDialog(Me)
        End Using
        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxNetTotalTextBox_Click(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    Private Sub uxListTotalTextBox_MouseEnter(sender As System.Object, e As System.EventArgs) Handles uxListTotalTextBox.MouseEnter
        uxListTotalTextBox.Cursor = Cursors.Hand
    End Sub

    Private Sub uxListTotalTextBox_MouseLeave(sender As System.Object, e As System.EventArgs) Handles uxListTotalTextBox.MouseLeave
        uxListTotalTextBox.Cursor = Cursors.Default
    End Sub

    Private Sub uxListTotalTextBox_Click(sender As System.Object, e As System.EventArgs) Handles uxListTotalTextBox.Click
        On Error GoTo ErrorHandler
        Using dlg As New FQuoteCostSummary
            dlg.InitializeObject(m_quote)
            dlg.ShowDialog(Me)
        End Using
        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxListTotalTextBox_Click(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

    ''' <summary>
    ''' The trimmed text is compared with Reference ignoring case, so a change only in letter case
    ''' or surrounding spaces is not saved. A real change updates Reference, marks the quote dirty
    ''' and refreshes. e.Cancel is never set, so focus always leaves the box.
    ''' </summary>
    Private Sub uxReferenceTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles uxReferenceTextBox.Validating
        On Error GoTo ErrorHandler

        If m_quote IsNot Nothing Then
            If Not String.Equals(Trim(uxReferenceTextBox.Text), m_quote.Reference, StringComparison.OrdinalIgnoreCase) Then
                m_quote.Reference = Trim(uxReferenceTextBox.Text)
                m_quote.Dirty = True
                RefreshScreen()
            End If
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FQuote.uxReferenceTextBox_Validating(sender,e)", {sender, e})
        ErrorFunctions.HandleError()

    End Sub

End Class
