' Handles the quote form's list view layout, exports, line reordering, post-load checks, toolbar
' send and comment actions, and the path that copies mini-header fields into the quote and saves
' it. All methods work on the shared m_quote, m_lineItems and m_settings.
' CopyQuoteInfoFromMiniHeader runs before the header dialog opens and before SaveQuoteInfo, so
' typed edits reach the quote first. TrySaveThisQuote checks the required fields before calling
' SaveThisQuote, which saves, unlocks the quote and disposes the line items. Most methods use On
' Error GoTo, where Resume retries the failing statement when HuntERR31.ErrMustStop returns True.
Imports CustomControls.TaskDialog
Imports EltaVex.CustomControls
Imports EltaVex.CustomControls.BrightIdeasSoftware
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Presenters.Common
Imports EltaVex.QuickQuote.UIManager
Imports Enumerations = EltaVex.QuickQuote.UIManager.Enumerations
Imports EltaVex.QuickQuote.UIManager.ImportQuote
Imports EltaVex.QuickQuote.UserInterface.MyQuickQuoteContainerProperty
Imports EltaVex.Attributer.CatalogManager
Imports EltaVex.Consts
Imports EltaVex.QuickQuote.UserInterface.My.Resources
Imports EltaVex.CustomControls.DataTypes.CommandLine
Imports EltaVex.Enumerations
Imports EltaVex.ExtensionMethods
Imports EltaVex.QuickQuote.EnumExtensions
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.Utilities.PricingEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.Presenters


Partial Friend Class FQuote
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region "Declarations"

#End Region

#Region " Private Methods "

#Region "Print Routines"

Private Sub RestoreFormUISettings()
    '' restores the UI settings like column widths, column positions and product picture size
    On Error GoTo ErrHandler
    Dim lngLoopIndex As Integer
    Dim strColIndex As String
    Dim strPosIndex As String
    Dim strPicovalue As String
    Dim strFormName As String = Me.Name
    ' Column settings are keyed by loop index, for example "LVColWidth3" and "LVColPosition3".
    ' Moving a column shifts the others, so later passes act on whatever column now sits at index
    ' lngLoopIndex.
    For lngLoopIndex = 0 To uxLineItemsListView.Columns.Count - 1

        strColIndex = m_settings.ReadProgramSetting(strFormName, "LVColWidth" & lngLoopIndex)
        ' A value that is not numeric leaves the designer width in place, and a negative width is
        ' ignored.
        If IsNumeric(strColIndex) Then
            Dim iWidth As Integer = CType(strColIndex, Integer)
            If iWidth >= 0 Then uxLineItemsListView.Columns(lngLoopIndex).Width = iWidth
        End If

        ' The default is the loop index itself, so a missing setting gives pos equal to the
        ' current index and the column is not moved.
        strPosIndex = m_settings.ReadProgramSetting(strFormName, "LVColPosition" & lngLoopIndex, lngLoopIndex.ToString())
        If IsNumeric(strPosIndex) Then
            Dim pos As Integer = CType(strPosIndex, Integer)
            ' A stored position is applied only when it lies from 1 to the last column index and
            ' differs from the column's current index; anything else leaves the column where it
            ' is.
            If 1 <= pos AndAlso pos <= uxLineItemsListView.Columns.Count - 1 Then
                If uxLineItemsListView.Columns(lngLoopIndex).Index <> pos Then
                    Dim col As ColumnHeader = uxLineItemsListView.Columns(lngLoopIndex)
                    ' Remove shifts the later columns left before Insert, so the column lands
                    ' exactly at pos; with A B C D, moving B (index 1) to 3 gives A C D B.
                    uxLineItemsListView.Columns.Remove(col)
                    uxLineItemsListView.Columns.Insert(pos, col)
                End If
            End If
        End If

    Next lngLoopIndex

    ' The default is "large", and any value other than "none" or "small" (compared without case)
    ' also checks the Large item. Only one item is set Checked here; the other two are left
    ' unchanged.
    strPicovalue = m_settings.ReadProgramSetting(Me.Name, "ShowProductPictures", "large")

    Select Case True
        Case String.Equals(strPicovalue, "none", StringComparison.OrdinalIgnoreCase)
            uxViewProductPicturesNoneToolStripMenuItem.Checked = True

        Case String.Equals(strPicovalue, "small", StringComparison.OrdinalIgnoreCase)
            uxViewProductPicturesSmallToolStripMenuItem.Checked = True

        Case Else
            uxViewProductPicturesLargeToolStripMenuItem.Checked = True

    End Select

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.RestoreFormUISettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

#End Region

#Region "Non-Printing Routines"


''' <summary>
''' Exports the quote by opening the export wizard
''' </summary>
Private Sub ExportThisQuote()
    On Error GoTo ErrHandler

    ' The wizard takes a list, so this one quote is wrapped in a single-item list.
    Dim quotes As New List(Of IQuote)
    quotes.Add(m_quote)
    Using exportWizard As New FExportWizard(quotes)
        exportWizard.ShowDialog(Me)
    End Using

    ' The caption is refreshed only after the modal wizard has closed.
    SetWindowCaption()

    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.ExportThisQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

''' <summary>
''' No error handler here, so any exception goes back to the caller; all five controls are switched
''' together.
''' </summary>
Private Sub EnableForm(enable As Boolean)
    uxLineItemsListView.Enabled = enable
    uxQuoteInfoGroupBox.Enabled = enable
    uxOkButton.Enabled = enable
    uxProductGroupsToolBar.Enabled = enable
    uxInstallationMaterialsButton.Enabled = enable
End Sub

Private Sub Export_DXF()

    On Error GoTo ErrHandler

    Dim ieDet As IDetail
    ' strDirectory lives across the whole loop, so the folder prompt appears only for the first
    ' exportable line and later lines reuse that folder.
    Dim strDirectory As String = String.Empty
    Dim strFilename As String
    Dim strPath As String

    For index As Integer = 0 To uxLineItemsListView.SelectedItems.Count - 1
        ' The detail key is derived from the list item's Name, not from its display text.
        Dim ieDetKey As String = GetDetailKey(uxLineItemsListView.SelectedItems(index).Name)
        ieDet = m_quote.Details(ieDetKey)
        ' Main line units are not exported; the user gets a message naming the item and the loop
        ' moves on to the next selected line.
        If ieDet.IsMull Then
            Dim sb = New System.Text.StringBuilder
            sb.AppendFormat(I18nFQuote.ThisFunctionIsNotAvailableForMainLineUnits, vbCrLf)
            sb.AppendFormat(I18nFQuote.YouMustAccessTheSublineToExportItsDXF, vbCrLf)
            sb.Append(uxLineItemsListView.SelectedItems(index).Text)
            TaskDialog.Show(sb.ToString, MsgBoxStyle.Exclamation)
            sb = Nothing
        Else
            ' Export this one
            If Not String.IsNullOrEmpty(ieDet.BLDrawName) AndAlso Not String.Equals(ieDet.BLDrawName, I18nFQuote.NA, StringComparison.OrdinalIgnoreCase) Then
                ' Keeps prompting until an existing folder is chosen or the dialog is cancelled. A
                ' cancel leaves strDirectory empty, so the next exportable line prompts again.
                While String.IsNullOrEmpty(strDirectory) OrElse Not IO.Directory.Exists(strDirectory)
                    'Export the dxf files
                    Using fbd As New FolderBrowserDialog()
                        fbd.Description = I18nFQuote.ExportToDXFFile
                        fbd.RootFolder = Environment.SpecialFolder.Desktop
                        fbd.ShowNewFolderButton = True
                        If fbd.ShowDialog(Me) = DialogResult.OK Then
                            strDirectory = fbd.SelectedPath
                            If Not IO.Directory.Exists(strDirectory) Then
                                TaskDialog.Show(I18nFQuote.YouMustSelectAFolderThatExists, MsgBoxStyle.Exclamation)
                                strDirectory = String.Empty
                                ' Continue While leaves the Using block, which disposes this
                                ' dialog before a new one is created.
                                Continue While
                            End If
                        Else
                            Exit While
                        End If
                    End Using
                End While
                If Not String.IsNullOrEmpty(strDirectory) Then
                    strFilename = String.Format("{0}-{1}.dxf", m_quote.QuoteNumber, ieDet.LineNumber)
                    strPath = IO.Path.Combine(strDirectory, strFilename)
                    ' Reset is called with the current quote before each line's DXF is saved.
                    QQContainer.BLDrawManager.Reset(m_quote)
                    QQContainer.BLDrawManager.SaveDxfFileAs(ieDet, strPath, QQContainer.Configuration.ApplicationDataFolder)

                End If

            End If
        End If
    Next

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.Export_DXF", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

#End Region

#Region "Item Movement Routines"

Private Sub MoveListItem(listItem As ListViewItem, moveAmount As Integer)
    On Error GoTo ErrHandler

    ' A null item or a zero move does nothing.
    If listItem IsNot Nothing AndAlso moveAmount <> 0 Then

        Dim detailIndex As Integer
        Dim displayIndex As Integer

        Dim i As Integer

        Dim ieDC As IDetailCollection

        Dim tmpItem As ListViewItem

        ' displayIndex is the line number shown in the item's text, and CInt sends non-numeric
        ' text to the handler. detailIndex is the row's position in the list.
        displayIndex = CInt(listItem.Text)
        detailIndex = listItem.Index

        ieDC = m_quote.Details
        If moveAmount > 0 Then
            For i = 0 To moveAmount - 1
                ieDC.MoveLineItem(displayIndex + i, 1)
            Next i
        ElseIf moveAmount < 0 Then
            For i = 0 To Math.Abs(moveAmount) - 1
                ieDC.MoveLineItem(displayIndex - i, -1)
            Next i
        End If
        ' All steps are flushed together, and then the list is rebuilt from the new order.
        ieDC.Flush()
        ieDC = Nothing
        RefreshLineItems(Nothing, False)
        ' Reselect the moved item so the following moves work
        ' the same way.
        tmpItem = uxLineItemsListView.Items(detailIndex + moveAmount)
        tmpItem.Selected = True
        tmpItem.EnsureVisible()
        tmpItem = Nothing
    End If

    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.MoveSelectedListItemDown(listitem,moveAmount)", New Object() {listItem, moveAmount}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

#End Region

#Region "Form Event Routines"


Private Sub mrPostFormLoad_Timer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_postFormLoadTimer.Tick
    ' Runs once after the form has loaded:
    '
    '   o Check the price version of the quote.
    '   o Reprice the quote if the settings ask for it and the quote has details.
    '   o If it is a service case and a new quote, run the service order header dialog.
    '   o Otherwise show the quote header if desired and the quote has no details.

    On Error GoTo ErrHandler

    ' The timer is disabled first, because the modal dialogs below pump messages and could
    ' otherwise let Tick run again.
    m_postFormLoadTimer.Enabled = False
    m_formLoaded = True

    If m_quote IsNot Nothing Then

        ' If we are newer than the actual price table, copy contract over price
        ' to take care of any rounding inconsistancies in our older quotes
        CheckPriceVersion()

        ' Recalculate if settings indicate to do so and there are details to recalc
        Dim recalcQuote = m_quote.Details.Count <> 0 AndAlso m_settings.RepriceQuoteOnOpen
        ' Repricing needs both the RepriceQuoteOnOpen setting and at least one detail; an empty
        ' quote is never repriced here.
        If recalcQuote Then
            RepriceQuote(m_quote, m_lineItems, False, True, Nothing, False)
        End If

        If m_quote.IsServiceCase Then
            ' Then run the service case dialogs if it is a service case and it is a new quote
            If m_isNewQuote Then
                ' For service cases only new quotes open the service dialog, and the quote header
                ' is never auto-shown for them.
                EditServiceOrderHeader()
            End If
        Else
            ' Otherwise, if this is not a service case, then
            ' run the QHeader window if desired
            Dim autoStartHeader = m_settings.QuoteScreenAutoShowHeader

            ' The header opens automatically only for a quote with zero details, such as a freshly
            ' started quote, when the setting is on.
            If (autoStartHeader AndAlso m_quote.Details.Count = 0) Then
                EditQuoteHeader()
            End If
        End If
    End If

    ' destroy timer to prevent it getting fired more than once accidently
    m_postFormLoadTimer = Nothing

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    ' Event handlers report with EA_NORERAISE and then call HandleError, whereas the private
    ' helpers pass EA_DEFAULT.
    HuntERR31.ErrorIn("FQuote.mrPostFormLoad_Tick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)

End Sub

#End Region

#End Region

#Region "MiniHeader and Fly button handlers"

#Region "View Comments Click Event"

Private Sub OnViewCommentsClick(sender As Object, e As EventArgs) Handles uxToolBarCommentsButton.Click
    On Error GoTo ErrHandler

    ' Opens the header dialog on its comments page; the mini-header is copied into the quote
    ' first, inside EditQuoteHeader.
    EditQuoteHeader(UIManager.Enumerations.EQuoteHeaderPropertyPages.comments)
    ' The icon is reset after the dialog closes, so it matches the comments as the dialog left
    ' them.
    SetCommentsIcon(m_quote)

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.OnViewCommentsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)

End Sub

#End Region

#Region "Send Pdf Quote Click Event"

''' <summary>
''' The menu item and the toolbar item share this handler through the Handles list; only the
''' SendMenuItems value differs between the three send handlers.
''' </summary>
Private Sub OnQuoteSendPdfClick(sender As Object, e As EventArgs) Handles uxQuoteSendPdfMenuItem.Click, uxToolBarSendPdfMenuItem.Click
    On Error GoTo ErrHandler

    SendQuote(m_quote, SendMenuItems.SendPDF)

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.OnQuoteSendPdfClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)

End Sub


#End Region

#Region "Send ETX Quote Click Event"

Private Sub OnQuoteSendEtxClick(sender As Object, e As EventArgs) Handles uxQuoteSendEtxMenuItem.Click, uxToolBarSendEtxMenuItem.Click
    On Error GoTo ErrHandler

    SendQuote(m_quote, SendMenuItems.SendETX)

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.OnQuoteSendEtxClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)

End Sub

#End Region

#Region "Send Both Quote Click Event"

Private Sub uxQuoteSendPdfEtxClick(sender As Object, e As EventArgs) Handles uxQuoteSendPdfEtxMenuItem.Click, uxToolBarSendPdfEtxMenuItem.Click
    On Error GoTo ErrHandler

    SendQuote(m_quote, SendMenuItems.SendPDFETX)

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.OnQuoteSendPdfEtxClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
    HandleError(True, Nothing)

End Sub


#End Region

#End Region

#Region "Save Information Routines"

Private Sub CopyQuoteInfoFromMiniHeader()
    On Error GoTo ErrHandler

    ' Each field is written only when it differs, and Dirty is set only then, so SaveQuoteInfo can
    ' skip saving. The compare ignores case here, so changing "abc" to "ABC" is not written. Dirty
    ' is never cleared in this method.
    If Not String.Equals(m_quote.SalesmanName, uxSalesmanComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
        m_quote.SalesmanName = uxSalesmanComboBox.Text
        m_quote.Dirty = True
    End If

    ' Allow sold to name to contain a space for now since we need to store the sold to customer name only 
    Dim newSoldToName = uxSoldToCustomerNameComboBox.Text
    ' The sold-to name uses an ordinal compare, so unlike the other fields a change in case alone
    ' is saved.
    If Not String.Equals(m_quote.SoldTo.Name, newSoldToName, StringComparison.Ordinal) Then
        m_quote.SoldTo.Name = newSoldToName
        m_quote.Dirty = True
    End If

    If Not String.Equals(m_quote.SoldTo.Contact, uxSoldToContactTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
        m_quote.SoldTo.Contact = uxSoldToContactTextBox.Text
        m_quote.Dirty = True
    End If

    If Not String.Equals(m_quote.SoldTo.Phone, uxSoldToPhoneTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
        m_quote.SoldTo.Phone = uxSoldToPhoneTextBox.Text
        m_quote.Dirty = True
    End If

    If Not String.Equals(m_quote.Project, uxProjectTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
        m_quote.Project = uxProjectTextBox.Text
        m_quote.Dirty = True
    End If

    If Not String.Equals(m_quote.QuoteProject.ProjectId, uxProjectIdTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
        m_quote.QuoteProject.ProjectId = uxProjectIdTextBox.Text
        m_quote.Dirty = True
    End If

    If Not String.Equals(m_quote.CustomerPO, uxPoNumberTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
        m_quote.CustomerPO = uxPoNumberTextBox.Text
        m_quote.Dirty = True
    End If

    If Not String.Equals(m_quote.Reference, uxReferenceTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
        m_quote.Reference = uxReferenceTextBox.Text
        m_quote.Dirty = True
    End If

    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.CopyQuoteInfoFromMiniHeader", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

''' <summary>
'''     Saves the quote info fields back into the data structure and database
''' </summary>
Private Sub SaveQuoteInfo()

    On Error GoTo ErrHandler

    ' Mini-header edits are copied in first so the Dirty check below covers them.
    CopyQuoteInfoFromMiniHeader()

    ' Copy selected template to feed settings
    Dim template = DirectCast(uxItemTemplateComboBox.SelectedItem, MyTemplateData).Template
    Dim templateItemKey As String = String.Empty
    If template IsNot Nothing Then
        templateItemKey = template.ItemKey
    End If
    If m_quoteSettings.TemplateItemKey <> templateItemKey Then
        m_quoteSettings.TemplateItemKey = templateItemKey
        m_quote.Dirty = True
    End If

    ' Set feed settings on data structure
    m_quote.AvailabilityDate = GetAvailabilityDate(m_quote)

    ' Feed additional charges to quote object
    If m_quote.IsReplacementOrder Then
        ' Replacement orders are always marked dirty, so they are saved on every call.
        Call SaveAdditionalCharges(m_quote)
        m_quote.Dirty = True
    End If

    ' Check if construction type has changed
    Dim constructionType As ConstructionTypes = CType(Nothing, ConstructionTypes)
    Dim buildingType As BuildingTypes = CType(Nothing, BuildingTypes)
    If uxConstructionTypeComboBox.SelectedItem IsNot Nothing Then
        constructionType = DirectCast(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
    End If
    If uxBuildingTypeComboBox.SelectedItem IsNot Nothing Then
        buildingType = DirectCast(uxBuildingTypeComboBox.SelectedItem, BuildingTypeComboBoxItem).Value
    End If
    If m_quote.ConstructionType <> constructionType Then
        m_quote.ConstructionType = constructionType
        m_quote.Dirty = True
    End If
    If m_quote.QuoteProject.BuildingType <> buildingType Then
        m_quote.QuoteProject.BuildingType = buildingType
        m_quote.Dirty = True
    End If

    ' The database save happens only when some step above marked the quote dirty.
    If m_quote.Dirty Then
        m_quote.Save()
    End If

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.SaveQuoteInfo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

#End Region

#Region "Preview this document"

Private Sub PreviewThisQuote()
    On Error GoTo ErrHandler

    ReportFunctions.PrintQuote(Me, m_quote, ReportFunctions.EPrintMethods.ShowPrintPreview)

    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.PreviewThisQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

#End Region

#Region "Need to invoke form to edit quote header"

''' <summary>
''' With the page omitted, iePage is the enum's zero value.
''' </summary>
Private Sub EditQuoteHeader(Optional iePage As UIManager.Enumerations.EQuoteHeaderPropertyPages = CType(Nothing, UIManager.Enumerations.EQuoteHeaderPropertyPages))
    On Error GoTo ErrHandler

    ' Ensure we copy any potential changes from the minheader before we invoke
    ' quote header
    CopyQuoteInfoFromMiniHeader()

    ' The sold-to name is captured before the dialog so a change can be detected afterwards;
    ' prevCust stays empty when there is no quote or sold-to.
    Dim prevCust = String.Empty
    If m_quote IsNot Nothing Then
        If m_quote.SoldTo IsNot Nothing Then
            prevCust = m_quote.SoldTo.Name
        End If
    End If

    Using frmQHead = New FQuoteHeader(m_quote, m_lineItems, m_activeCatalog, iePage)
        ' Both OK and Cancel set m_QuoteHeaderActionPerformed to True.
        If frmQHead.ShowDialog(Me) = DialogResult.OK Then
            m_QuoteHeaderActionPerformed = True
        Else
            m_QuoteHeaderActionPerformed = True
        End If

    End Using

    If m_quote IsNot Nothing Then
        If m_quote.SoldTo IsNot Nothing Then
            ' This default String.Equals is ordinal, so a case-only rename also sets
            ' m_headerChangedInfo; nothing here sets it back to False.
            If Not String.Equals(prevCust, m_quote.SoldTo.Name) Then
                m_headerChangedInfo = True
            End If
        End If
    End If
    RefreshPriceVersionList()
    RefreshLineItems(Nothing, True)
    ' The flag makes the sold-to combo's SelectedIndexChanged handling stand aside while
    ' RefreshScreen refills the controls, and it is cleared straight after.
    m_ignoreSoldToCustomerSelectedIndexChanged = True
    RefreshScreen()
    m_ignoreSoldToCustomerSelectedIndexChanged = False

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.EditQuoteHeader(iePage)", iePage, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

#End Region

#Region "Edit Quote Notes"

Private Sub EditQuoteNotes()
    On Error GoTo ErrHandler

    Dim quoteNotes = m_quote.QuoteNotes
    ' With no notes object nothing happens; otherwise notes are saved only on OK, but the screen
    ' is refreshed either way.
    If quoteNotes IsNot Nothing Then
        ' The company short name is placed into the localized warning text.
        Dim noteDescription = String.Format(I18nFQuote.NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_, QQContainer.Configuration.CompanyShortName)
        Using frmNotes As New FText(I18nFQuote.EnterNotes, noteDescription, quoteNotes.Notes)
            If frmNotes.ShowDialog(Me) = DialogResult.OK Then
                quoteNotes.Notes = frmNotes.EnteredText
                quoteNotes.Save()
            End If
        End Using
        RefreshScreen()
        Return
    End If

    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.EditQuoteNotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

#End Region

#Region "Edit Service Order Information"

Private Sub EditServiceOrderHeader()
    On Error GoTo ErrHandler

    Using frmServiceOrderHeader As New FServiceOrderHeader(m_quote, m_lineItems)
        ' Edit the service order information
        If frmServiceOrderHeader.ShowDialog(Me) = DialogResult.OK Then
            ' if the form was accorded an OK then put information on the quote structure

            Dim shippingAddr As EServiceOrderShipTo = m_quote.ServiceCase.ShipTo
            ' Only when the owner is chosen as ship-to is the quote's ShipTo overwritten: SoldToID
            ' becomes 0, the name is first and last name joined by one space, and the address
            ' comes from the structure fields.
            If shippingAddr = EServiceOrderShipTo.owner Then
                With m_quote.ShipTo
                    .SoldToID = 0
                    .Name = m_quote.ServiceCase.OwnerFirstName & " " & m_quote.ServiceCase.OwnerLastName
                    .Address = m_quote.ServiceCase.StructAddress
                    .City = m_quote.ServiceCase.StructCity
                    .Country = m_quote.ServiceCase.StructCountry
                    .State = m_quote.ServiceCase.StructState
                    .Zip = m_quote.ServiceCase.StructZip
                End With

            End If
            ' After OK the quote is saved whatever the ship-to choice; Cancel saves nothing.
            m_quote.Save()
            RefreshLineItems(Nothing, True)
            CheckViewMenu()

        End If
    End Using

    Exit Sub
ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.EditServiceOrderHeader", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

#End Region

#Region "Save My Quote"

Private Function TrySaveThisQuote() As Boolean
    On Error GoTo ErrHandler
    Dim constructionTypeIsNotSet As Boolean
    Dim buildingTypeIsNotSet As Boolean

    ' A zero enum value means the type was never chosen.
    constructionTypeIsNotSet = m_quote.ConstructionType = CType(Nothing, ConstructionTypes)
    buildingTypeIsNotSet = m_quote.QuoteProject.BuildingType = CType(Nothing, BuildingTypes)
    ' And evaluates both sides, so SoldTo.Name is read even when the setting is off.
    Dim customerIsMissing = m_settings.RequireCustomerInformationOnQuotes And String.IsNullOrEmpty(m_quote.SoldTo.Name)

    If constructionTypeIsNotSet OrElse buildingTypeIsNotSet OrElse customerIsMissing Then
        Dim lineItems = 0

        ' Counts real lines only: mull sublines and ItemType "Z" details are skipped. Construction
        ' and building messages need at least one such line.
        For Each deta In m_quote.Details

            If Not deta.IsMullSubline AndAlso deta.ItemType <> "Z" Then lineItems += 1

        Next

        Dim strMessage As String = String.Empty
        If lineItems > 0 Then
            If constructionTypeIsNotSet Then
                strMessage = I18nFQuote.AConstructionTypeMustBeSelectedBeforeThisQuoteCanBe
            End If
        End If

        ' Messages are separated by a blank line; with construction, building and customer all
        ' missing on a quote with lines, three paragraphs are shown.
        If lineItems > 0 AndAlso buildingTypeIsNotSet Then
            If Not String.IsNullOrEmpty(strMessage) Then
                strMessage &= vbNewLine & vbNewLine
            End If
        End If
        If lineItems > 0 AndAlso buildingTypeIsNotSet Then
            strMessage &= I18nFQuote.ABuildingTypeMustBeSelectedBeforeThisQuoteCanBe
        End If


        ' The customer check applies even to quotes with no countable lines.
        If customerIsMissing Then

            If Not String.IsNullOrEmpty(strMessage) Then
                strMessage &= vbNewLine & vbNewLine
            End If
            strMessage &= I18nFQuote.ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved

        End If

        ' With no countable lines, a missing construction or building type still returns False,
        ' but no message is shown.
        If Not String.IsNullOrEmpty(strMessage) Then
            TaskDialog.Show(strMessage, MsgBoxStyle.Critical)
        End If

        Return False
    End If

    ' True is returned only after SaveThisQuote has run.
    SaveThisQuote()
    Return True

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.TrySaveThisQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Function


Private Sub SaveThisQuote()
    On Error GoTo ErrHandler

    'Save all of the quote info field data
    SaveQuoteInfo()

    'Add to MRU list
    AddToMRUList($"{m_quote.QuoteNumber} / {m_quote.SoldTo.Name} / {m_quote.Project}", m_quote.QuoteNumber)

    ' Unlock the quote
    m_orderEngine.Quotes.UnlockQuote(m_quote.QuoteNumber, m_settings.UserName)

    ' Clean up line items dictionary
    For Each kvp As KeyValuePair(Of IDetail, ILineItem) In m_lineItems
        If kvp.Value IsNot Nothing Then
            kvp.Value.Dispose()
        End If
    Next
    m_lineItems.Clear()

    Exit Sub

ErrHandler:
    If HuntERR31.ErrMustStop() Then Resume
    HuntERR31.ErrorIn("FQuote.SaveThisQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
End Sub

#End Region

#Region " Events "
#End Region

End Class
