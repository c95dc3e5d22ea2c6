' Handles line-item reordering, the one-time post-load setup, the header, notes and service-order
' editors, the send and preview commands, saving, and opening and cloning line items on the quote
' screen. All of it shares the form's m_quote, m_lineItems, m_settings and m_quoteSettings state.
' Edits made in the small header controls reach the quote only through
' CopyQuoteInfoFromMiniHeader, which SaveQuoteInfo and EditQuoteHeader call before anything else.
' Dialog-driven edits are followed by RefreshLineItems and RefreshScreen so the list and header
' reflect the changed quote. Each method uses On Error GoTo with HuntERR31: event handlers pass
' EA_NORERAISE and then call ErrorFunctions.HandleError, while helper methods pass EA_DEFAULT.
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Web.UI.WebControls
Imports EltaVex.Attributer.Common
Imports EltaVex.Attributer.CatalogManager
Imports EltaVex.QuickQuote.ApplicationServices
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine.PartCharacteristics
Imports EltaVex.QuickQuote.QQUIManager
Imports EltaVex.QuickQuote.Reporting.DocumentFactory.Enumerations
Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.UIManager.Enumerations
Imports EltaVex.QuickQuote.UIManager.QuoteFunctionTypes
Imports EltaVex.QuickQuote.UIManager.Utilities

Partial Friend Class FQuote_NU
    Inherits System.Windows.Forms.Form
    Implements IMdiChildToolStrip

#Region " Listview Item Movement Methods "

    Private Sub MoveListItem(ByVal listItem As System.Windows.Forms.ListViewItem, ByVal moveAmount As Integer)
        On Error GoTo ErrorHandler
        Dim newItemindex As Integer
        Dim newItem As System.Windows.Forms.ListViewItem

        If Not listItem Is Nothing AndAlso moveAmount <> 0 Then
            ' The row text holds the line number; text that does not convert to an Integer raises
            ' and is handled at ErrorHandler.
            Dim lineNumber As Integer = CType(listItem.Text, Integer)
            Dim itemIndex As Integer = listItem.Index
            Dim iiCounter2 As Integer
            Dim details As IDetailCollection
            details = m_quote.Details
            If moveAmount > 0 Then
                For iiCounter2 = 0 To moveAmount - 1
                    details.MoveLineItem(lineNumber + iiCounter2, 1)
                Next
            ElseIf moveAmount < 0 Then
                For iiCounter2 = 0 To Math.Abs(moveAmount) - 1
                    details.MoveLineItem(lineNumber - iiCounter2, -1)
                Next
            End If
            ' Flush runs once, after all the single steps, and the list is then rebuilt from the
            ' quote so that its row order matches the moved details.
            details.Flush()
            details = Nothing
            RefreshLineItems(Nothing, False)

            'Re-select the appropriate item and make sure it's in view
            newItemindex = itemIndex + moveAmount
            ' Relies on the rebuilt list keeping one row per line in line order, so the old index
            ' plus moveAmount is where the moved item now sits; an index outside the list raises
            ' into ErrorHandler.
            newItem = uxLineItemsListView.Items(newItemindex)
            newItem.Selected = True
            newItem.EnsureVisible()
            newItem = Nothing
        End If
        Exit Sub

ErrorHandler:
        ' When ErrMustStop returns True, Resume re-executes the statement that raised the error.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.MoveSelectedListItemDown(listitem,moveAmount)", New Object() {listItem, moveAmount}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub MoveLineItemsUpList(startPos As Integer, lastLineNumber As Integer)
        On Error GoTo ErrorHandler
        For i As Integer = 0 To uxLineItemsListView.Items.Count - 1
            Dim oItem = uxLineItemsListView.Items(i)

            Dim currentLineNumber = CType(oItem.Text, Integer)

            If currentLineNumber > lastLineNumber Then
                Dim amount = startPos - currentLineNumber + 1
                ' A zero or positive amount means the row is already at or above its target, so it
                ' is not moved, but startPos still advances.
                If amount < 0 Then
                    For j As Integer = 0 To Math.Abs(amount) - 1
                        m_quote.Details.MoveLineItem(currentLineNumber - j, -1)
                    Next
                End If
                startPos += 1
            End If
        Next
        ' The quote is flushed and the list rebuilt only once, after every row has been moved.
        m_quote.Details.Flush()
        RefreshLineItems(Nothing, True)
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.MoveLineItemsUpList(startPos,lastLineNumber)", New Object() {startPos, lastLineNumber}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region


    ''' <summary>
    ''' Runs deferred work once after the form has loaded. It checks the price version, reprices a
    ''' quote that has lines if the settings ask for it, and then may open a header editor. A new
    ''' service-case quote gets the service order header. Any other quote gets the standard header
    ''' only when auto-show is enabled and the quote has no lines.
    ''' </summary>
    Private Sub mrPostFormLoad_Timer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_postFormLoadTimer.Tick
        On Error GoTo ErrorHandler
        ' The timer is stopped first so it cannot tick again while the repricing or header dialogs
        ' below are running.
        Me.m_postFormLoadTimer.Enabled = False
        m_formLoaded = True

        If Not Me.m_quote Is Nothing Then
            CheckPriceVersion()

            If Me.m_quote.Details.Count <> 0 Then
                If Me.m_settings.RepriceQuoteOnOpen Then
                    QuoteFunctions.RepriceQuote(Me.m_quote, Me.m_lineItems, False, True, Nothing, False)
                End If
            End If

            If Me.m_quote.IsServiceCase Then
                If m_isNewQuote Then
                    EditServiceOrderHeader()
                End If
            Else
                If Me.m_settings.QuoteScreenAutoShowHeader Then
                    If Me.m_quote.Details.Count = 0 Then
                        EditQuoteHeader()
                    End If
                End If
            End If
        End If

        ' Assigning Nothing to the WithEvents timer field also detaches this Handles method from
        ' it.
        Me.m_postFormLoadTimer = Nothing
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' Errors in event handlers are logged without re-raising and then shown through
        ' HandleError.
        HuntERR31.HuntERR31.ErrorIn("FQuote.mrPostFormLoad_Tick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#Region " Edit Methods "

    ''' <summary>
    ''' Opens the header editor directly on its comments page, then updates the comments icon to
    ''' reflect any comments added or removed there.
    ''' </summary>
    Private Sub OnViewCommentsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxToolBarCommentsButton.Click
        On Error GoTo ErrorHandler
        EditQuoteHeader(EQuoteHeaderPropertyPages.CommentsPage)
        SetCommentsIcon(Me.m_quote)
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnViewCommentsClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

#End Region

#Region " Email Methods "
    ''' <summary>
    ''' The quote menu item and the toolbar item share this handler; each send handler differs only
    ''' in the SendMenuItems value passed.
    ''' </summary>
    Private Sub OnQuoteSendPdfClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxQuoteSendPdfMenuItem.Click, uxToolBarSendPdfMenuItem.Click
        On Error GoTo ErrorHandler
        SendQuote(Me.m_quote, SendMenuItems.SendPDF)
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuoteSendPdfClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnQuoteSendEtxClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxQuoteSendEtxMenuItem.Click, uxToolBarSendEtxMenuItem.Click
        On Error GoTo ErrorHandler
        SendQuote(Me.m_quote, SendMenuItems.SendETX)
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuoteSendEtxClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Sends both formats in one action, using SendPDFETX.
    ''' </summary>
    Private Sub uxQuoteSendPdfEtxClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxQuoteSendPdfEtxMenuItem.Click, uxToolBarSendPdfEtxMenuItem.Click
        On Error GoTo ErrorHandler
        SendQuote(Me.m_quote, SendMenuItems.SendPDFETX)
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.OnQuoteSendPdfEtxClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
#End Region

#Region " Save Information Methods "

    ''' <summary>
    ''' Copies each small-header control's text into the quote and sets Dirty only when that value
    ''' actually differs. Most comparisons ignore case, so changing a contact "smith" to "Smith" is
    ''' neither stored nor marks the quote dirty.
    ''' </summary>
    Private Sub CopyQuoteInfoFromMiniHeader()
        On Error GoTo ErrorHandler
        If Not String.Equals(m_quote.SalesmanName, uxSalesmanComboBox.Text, StringComparison.OrdinalIgnoreCase) Then
            m_quote.SalesmanName = uxSalesmanComboBox.Text
            m_quote.Dirty = True
        End If

        Dim soldToCustomer As String = uxSoldToCustomerNameComboBox.Text

        ' The sold-to name is compared case-sensitively, unlike the other fields, so a change in
        ' capitalisation alone is stored and marks the quote dirty.
        If Not String.Equals(m_quote.SoldTo.Name, soldToCustomer, StringComparison.Ordinal) Then
            m_quote.SoldTo.Name = soldToCustomer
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

        If Not String.Equals(m_quote.CustomerPO, uxPoNumberTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
            m_quote.CustomerPO = uxPoNumberTextBox.Text
            m_quote.Dirty = True
        End If

        If Not String.Equals(m_quote.Reference, uxReferenceTextBox.Text, StringComparison.OrdinalIgnoreCase) Then
            m_quote.Reference = uxReferenceTextBox.Text
            m_quote.Dirty = True
        End If
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.CopyQuoteInfoFromMiniHeader", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Gathers all pending screen edits into the quote, then saves only if any step marked it
    ''' dirty. The mini-header fields are copied first, followed by the item template key,
    ''' availability date, additional charges and construction type.
    ''' </summary>
    Private Sub SaveQuoteInfo()
        On Error GoTo ErrorHandler
        ' Copy any changes from mini header to the quote object
        CopyQuoteInfoFromMiniHeader()

        Dim templateDetailKey As String = String.Empty
        ' A selected template entry with no Template detail yields an empty key, so clearing the
        ' template compares as a change from any stored key.
        Dim templateDetail As IDetail = CType(uxItemTemplateComboBox.SelectedItem, MyTemplateData).Template
        If templateDetail IsNot Nothing Then
            templateDetailKey = templateDetail.ItemKey
        End If
        If m_quoteSettings.TemplateItemKey <> templateDetailKey Then
            m_quoteSettings.TemplateItemKey = templateDetailKey
            m_quote.Dirty = True
        End If

        ' The availability date is recalculated from the quote on every save, whether or not
        ' anything else changed.
        m_quote.AvailabilityDate = QuoteFunctions.GetAvailabilityDate(m_quote)
        If m_quote.IsReplacementOrder = True Then
            ' Replacement orders always have their additional charges saved and are always marked
            ' dirty, so they are saved every time.
            QuoteFunctions.SaveAdditionalCharges(m_quote)
            m_quote.Dirty = True
        End If

        ' With no construction type selected, 0 is compared against the quote's value.
        Dim constructionType As ConstructionTypes = 0
        If uxConstructionTypeComboBox.SelectedItem IsNot Nothing Then
            constructionType = CType(uxConstructionTypeComboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
        End If
        If m_quote.ConstructionType <> constructionType Then
            m_quote.ConstructionType = constructionType
            m_quote.Dirty = True
        End If

        If m_quote.Dirty Then m_quote.Save()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.SaveQuoteInfo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region " Preview and Print Methods "

    Private Sub PreviewThisQuote()
        On Error GoTo ErrorHandler
        ' Preview goes through the shared report printing path with the ShowPrintPreview method.
        ReportFunctions.PrintQuote(Me, m_quote, ReportFunctions.EPrintMethods.ShowPrintPreview)
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.PreviewThisQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region " Edit Order Header Methods "

    ''' <summary>
    ''' Mini-header edits are copied into the quote before the dialog opens, so the header dialog
    ''' works on current values. The sold-to name is recorded beforehand so that a change made in
    ''' the dialog can be detected afterwards.
    ''' </summary>
    Private Sub EditQuoteHeader(Optional ByVal iePage As EQuoteHeaderPropertyPages = EQuoteHeaderPropertyPages.PricingAndGeneralPage)
        On Error GoTo ErrorHandler
        Dim SoldTo As String
        CopyQuoteInfoFromMiniHeader()
        SoldTo = String.Empty
        If Me.m_quote IsNot Nothing AndAlso Me.m_quote.SoldTo IsNot Nothing Then
            SoldTo = Me.m_quote.SoldTo.Name
        End If
        Using o As New FQuoteHeader_NU(Me.m_quote, Me.m_lineItems, Me.m_activeCatalog, iePage)
            o.ShowDialog(Me)
        End Using
        If Me.m_quote IsNot Nothing AndAlso Me.m_quote.SoldTo IsNot Nothing Then
            ' A String.Equals call with no comparison option compares case-sensitively, so a
            ' capitalisation-only change of customer also sets m_headerChangedInfo.
            If Not String.Equals(SoldTo, Me.m_quote.SoldTo.Name) Then
                Me.m_headerChangedInfo = True
            End If
        End If
        RefreshPriceVersionList()
        RefreshLineItems(Nothing, True)
        ' The flag is raised only for the duration of RefreshScreen, so code that checks it can
        ' tell refresh-driven changes to the sold-to combo from user selections.
        Me.m_ignoreSoldToCustomerSelectedIndexChanged = True
        RefreshScreen()
        Me.m_ignoreSoldToCustomerSelectedIndexChanged = False
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' iePage is passed as the argument value itself rather than wrapped in an object array as
        ' in the other handlers.
        HuntERR31.HuntERR31.ErrorIn("FQuote.EditQuoteHeader(iePage)", iePage, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Edits the quote's notes in a text dialog whose message includes the configured company short
    ''' name. The notes are saved only when the dialog returns OK. A quote without a notes object
    ''' returns before any dialog or refresh.
    ''' </summary>
    Private Sub EditQuoteNotes()
        On Error GoTo ErrorHandler
        Dim oNotes = m_quote.QuoteNotes
        If oNotes Is Nothing Then
            Return
        End If

        Dim cMessage As String = String.Format(My.Resources.I18nFQuote.NOTENotesAreNOTINCLUDEDInTheOrderTransferredTo_0_, MyQuickQuoteContainerProperty.QQContainer.Configuration.CompanyShortName)
        Using x As New FText(My.Resources.I18nFQuote.EnterNotes, cMessage, oNotes.Notes)
            If x.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                oNotes.Notes = x.EnteredText
                oNotes.Save()
            End If
        End Using

        RefreshScreen()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.EditQuoteNotes", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' On OK, a service case shipping to a different address copies the owner's name and the
    ''' structure address into the quote's ship-to. The quote is then saved and the list and View
    ''' menu are refreshed. Cancelling changes nothing here.
    ''' </summary>
    Private Sub EditServiceOrderHeader()
        On Error GoTo ErrorHandler
        Using f As New FServiceOrderHeader(m_quote, m_lineItems)
            If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Propagate changes from the service order header to the quote screen quote object

                If m_quote.ServiceCase.ShipTo = EServiceOrderShipTo.DifferentAddress Then
                    With m_quote.ShipTo
                        ' SoldToID is cleared to 0 because the ship-to is filled from the service
                        ' case, not from a customer record.
                        .SoldToID = 0
                        .Name = m_quote.ServiceCase.OwnerFirstName & " " & m_quote.ServiceCase.OwnerLastName
                        .Address = m_quote.ServiceCase.StructAddress
                        .City = m_quote.ServiceCase.StructCity
                        .Country = m_quote.ServiceCase.StructCountry
                        .State = m_quote.ServiceCase.StructState
                        .Zip = m_quote.ServiceCase.StructZip
                    End With
                End If

                m_quote.Save()
                RefreshLineItems(Nothing, True)
                CheckViewMenu()
            End If
        End Using
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.EditServiceOrderHeader", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region " Save This Quote Methods "

    ''' <summary>
    ''' Returns True only after saving. Saving is refused when the construction type is
    ''' NotApplicable, or when customer information is required and the sold-to name is empty. The
    ''' construction message appears only if the quote has at least one item that is neither a mull
    ''' subline nor type Z. For example, a quote holding only type Z items with no construction type
    ''' returns False with no message. An error ends the function with its default value of False.
    ''' </summary>
    Private Function TrySaveThisQuote() As Boolean
        On Error GoTo ErrorHandler
        Dim isConstructionTypeMissing = m_quote.ConstructionType = ConstructionTypes.NotApplicable
        ' And, not AndAlso, is used, so SoldTo.Name is read even when customer information is not
        ' required.
        Dim isCustomerMissing = (m_settings.RequireCustomerInformationOnQuotes = True) And (String.IsNullOrEmpty(m_quote.SoldTo.Name) = True)

        If isConstructionTypeMissing OrElse isCustomerMissing Then
            Dim itemCount As Integer = 0
            For Each oDetail As IDetail In m_quote.Details
                If oDetail.IsMullSubline = False AndAlso oDetail.ItemType <> "Z" Then
                    itemCount += 1
                End If
            Next
            Dim msg2show As String = String.Empty
            If itemCount > 0 Then
                If isConstructionTypeMissing Then
                    msg2show = My.Resources.I18nFQuote.AConstructionTypeMustBeSelectedBeforeThisQuoteCanBe
                End If
            End If

            If isCustomerMissing Then
                If Not String.IsNullOrEmpty(msg2show) Then
                    ' A blank line separates the two messages when both apply.
                    msg2show &= vbCrLf & vbCrLf
                End If
                msg2show &= My.Resources.I18nFQuote.ACustomerMustBeSelectedBeforeThisQuoteCanBeSaved
            End If

            If Not String.IsNullOrEmpty(msg2show) Then
                CustomControls.TaskDialog.TaskDialog.Show(msg2show, MsgBoxStyle.Critical)
            End If
            Return False
        End If

        Call SaveThisQuote()
        Return True

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.TrySaveThisQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Saves the quote and adds a "number / sold-to / project" entry to the recent list, keyed by
    ''' quote number. It then unlocks the quote for the current user, disposes every line-item
    ''' object in m_lineItems and empties the map.
    ''' </summary>
    Private Sub SaveThisQuote()
        On Error GoTo ErrorHandler
        SaveQuoteInfo()
        AddToMRUList(String.Format("{0} / {1} / {2}", m_quote.QuoteNumber, m_quote.SoldTo.Name, m_quote.Project), m_quote.QuoteNumber)

        m_orderEngine.Quotes.UnlockQuote(m_quote.QuoteNumber, m_settings.UserName)
        For Each pair As KeyValuePair(Of IDetail, EltaVex.QuickQuote.Interfaces.Attributer.ILineItem) In m_lineItems
            If (pair.Value IsNot Nothing) Then
                pair.Value.Dispose()
            End If
        Next
        m_lineItems.Clear()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuote.SaveThisQuote", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region " Line Item Methods (Edit, Add, Delete, etc.) "

    ''' <summary>
    ''' Opens the editor for the single selected line item after saving pending screen edits. Checks
    ''' run in order: a missing catalog, a catalog not enabled by the licence, a type Z item, a
    ''' missing entity, a mull, and otherwise a generic item. The first check that matches decides
    ''' which message or form appears. With zero or several rows selected nothing opens, but the
    ''' quote info is still saved.
    ''' </summary>
    Private Sub DisplayCurrentlySelectedLineItem()
        On Error GoTo ErrorHandler
        Dim detailKey As String
        Dim existingDetail As IDetail = Nothing
        Dim hasCorrectItemType As Boolean
        Dim hasValidSublines As Boolean
        Dim hasItemGenericItem As Boolean
        Dim cMessage As String = String.Empty
        Dim catalog As ICatalog = Nothing
        Dim itemGenericItem As IGeneric = Nothing
        Dim entity As IEntity = Nothing

        detailKey = Nothing
        hasCorrectItemType = False
        hasValidSublines = False
        hasItemGenericItem = False
        Cursor = Cursors.WaitCursor
        SaveQuoteInfo()

        'Code was added here to take into account that a user could have selected more
        'than one line item in the list view. In such a case, make sure we don't open
        'anything
        If uxLineItemsListView.SelectedItems.Count = 1 Then
            With uxLineItemsListView.SelectedItems(0)
                ' The row's Name is turned into a detail key by GetDetailKey; an empty or Nothing
                ' key skips everything below.
                detailKey = GetDetailKey(.Name)
            End With
        End If

        If Not String.IsNullOrEmpty(detailKey) Then
            existingDetail = m_quote.Details(detailKey)
            catalog = m_catalogManager.Catalogs(existingDetail.CatalogID)
            If Nothing IsNot catalog Then
                ' The entity stays Nothing unless the detail names one and the catalog contains
                ' it, which sends the detail to the entity-missing branch below.
                If Not String.IsNullOrEmpty(existingDetail.Entity) Then
                    If catalog.Entities.ContainsKey(existingDetail.Entity) Then
                        entity = catalog.Entities(existingDetail.Entity)
                    End If
                End If
            End If

            If Nothing Is catalog Then
                CustomControls.TaskDialog.TaskDialog.Show(My.Resources.I18nFQuote.ThisLineItemCannotBeOpenedBecauseItsCatalogIsNotAvailable, MsgBoxStyle.Exclamation)
            ElseIf Not catalog.Enabled Then
                cMessage = String.Format(My.Resources.I18nFQuote.ThisLineItemCannotBeOpenedBecauseThe_0_CatalogIsNotEnabledByYourLicenseFile, catalog.CatalogConfig.CatalogName)
                CustomControls.TaskDialog.TaskDialog.Show(cMessage, MsgBoxStyle.Exclamation)
            ElseIf existingDetail.ItemType = "Z" Then
                ' Items of type Z are shown in this form.
                Using wfp As New FNonJwItem()
                    wfp.InitializeObject(Me.m_quote, existingDetail, existingDetail.CatalogID)
                    wfp.ShowDialog(Me)
                End Using

                m_quote.UpdatePrice()
                m_quote.Save()
                RefreshLineItems(Nothing, True)
                RefreshScreen()
            ElseIf entity Is Nothing Then
                cMessage = String.Format(My.Resources.I18nFQuote.ThisLineItemCannotBeOpenedBecauseEntityIsNoLongerAvailable, existingDetail.Entity)
                CustomControls.TaskDialog.TaskDialog.Show(cMessage, MsgBoxStyle.Exclamation)
                RefreshLineItems(Nothing, True)
                RefreshScreen()
            Else
                RefreshItemTemplate()
                If existingDetail.IsMull Then
                    hasCorrectItemType = True
                    hasValidSublines = ValidSublines(catalog, existingDetail)

                    If hasValidSublines Then
                        ' A mull opens only when ValidSublines accepts its sublines; otherwise
                        ' nothing is shown.
                        Using f As New FItemMull(catalog, m_quote, existingDetail.ItemType, m_lineItems, existingDetail)
                            ' Handlers are attached just before ShowDialog and removed after it,
                            ' so the child form's events reach this form only while it is open.
                            AddHandler f.ShowUserWarning, AddressOf OnFItemShowUserWarning
                            AddHandler f.FormClosed, AddressOf OnFItemFormClosed
                            AddHandler f.Resize, AddressOf OnFItemResize
                            f.ShowDialog(Me)
                            RemoveHandler f.ShowUserWarning, AddressOf OnFItemShowUserWarning
                            RemoveHandler f.FormClosed, AddressOf OnFItemFormClosed
                            RemoveHandler f.Resize, AddressOf OnFItemResize
                        End Using
                    End If
                Else
                    hasCorrectItemType = True

                    If hasCorrectItemType Then
                        ' The generic item is found by the detail's GenericCode, and its product
                        ' group is passed to FItem.
                        itemGenericItem = catalog.FindGeneric(existingDetail.GenericCode)
                        hasItemGenericItem = itemGenericItem IsNot Nothing
                    End If

                    If hasItemGenericItem Then
                        Using f As New FItem(catalog, m_quote, itemGenericItem.ProductGroupID, m_lineItems, existingDetail)
                            AddHandler f.RefreshQuoteScreen, AddressOf OnFItemRefreshQuoteScreen
                            AddHandler f.ShowUserWarning, AddressOf OnFItemShowUserWarning
                            AddHandler f.FormClosed, AddressOf OnFItemFormClosed
                            AddHandler f.Resize, AddressOf OnFItemResize
                            f.ShowDialog(Me)
                            RemoveHandler f.RefreshQuoteScreen, AddressOf OnFItemRefreshQuoteScreen
                            RemoveHandler f.ShowUserWarning, AddressOf OnFItemShowUserWarning
                            RemoveHandler f.FormClosed, AddressOf OnFItemFormClosed
                            RemoveHandler f.Resize, AddressOf OnFItemResize
                        End Using
                    Else
                        ' The message is formatted with the detail's line number and a newline.
                        CustomControls.TaskDialog.TaskDialog.Show(String.Format(My.Resources.I18nFQuote.ThereIsAProblemWithLineItem, existingDetail.LineNumber, vbNewLine), MsgBoxStyle.Exclamation, My.Resources.I18nFQuote.ProblemWithLineItem)
                    End If
                End If
            End If
        End If

        Cursor = Cursors.Default
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' The cursor is also reset on the error path, since the normal reset above is skipped.
        Cursor = Cursors.Default
        HuntERR31.HuntERR31.ErrorIn("FQuote.DisplayCurrentlySelectedLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Clones the single selected line item as many times as the options dialog asks. Each pass
    ''' copies the original's key and pastes it, which appends the copy, and positto keeps the line
    ''' number of the last paste. Unless the clones are to stay at the end, they are moved up to
    ''' follow the original. Afterwards colours are checked, charges saved for replacement orders,
    ''' and the quote is repriced, saved and redrawn.
    ''' </summary>
    Private Sub CloneCurrentlySelectedLineItem()
        On Error GoTo ErrorHandler
        Dim detailKey As String

        detailKey = String.Empty
        If uxLineItemsListView.SelectedItems.Count = 1 Then
            detailKey = GetDetailKey(uxLineItemsListView.SelectedItems.Item(0).Name)
        End If

        If Not String.IsNullOrEmpty(detailKey) Then
            Dim orig = m_quote.Details(detailKey)
            Dim positto As Integer
            Dim itemCatalogID = orig.CatalogID

            Dim itemCatalog As ICatalog
            Dim itemQuoteSettings As IQuoteSettings
            ' Uses the form's active catalog and settings when the item belongs to it, otherwise
            ' looks up that catalog and its quote settings.
            If itemCatalogID = m_activeCatalog.CatalogConfig.CatalogID Then
                itemCatalog = m_activeCatalog
                itemQuoteSettings = m_quoteSettings
            Else
                itemCatalog = m_catalogManager.Catalogs(itemCatalogID)
                itemQuoteSettings = m_quote.QuoteSettings(itemCatalogID)
            End If

            Dim ok2 As Boolean = False
            Dim cloneCount As Integer = 0
            Dim add2end As Boolean = False
            Using myCloneCXL = New FLineItemCloneOptions
                If myCloneCXL.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    ok2 = True
                    cloneCount = myCloneCXL.NumberOfLinesToAdd
                    add2end = myCloneCXL.AddToEndOfQuote
                End If
            End Using

            If ok2 Then
                Cursor = Cursors.WaitCursor
                Call EnableForm(False)
                Dim l As New List(Of String)
                l.Add(detailKey)
                For kx As Integer = 1 To cloneCount
                    ' Status text reports the number of the clone being made, starting at 1.
                    RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs(String.Format(My.Resources.I18nFQuote.Cloning_0_X, kx), String.Empty, String.Empty, String.Empty, String.Empty))
                    m_quote.CopyDetails(l)
                    Dim clone = m_quote.PasteDetails().Item(0)
                    positto = clone.LineNumber
                Next
                ' The line-item map is rebuilt from the quote so the pasted details have entries
                ' before the list is refreshed.
                QuoteFunctions.RefreshLineItemToDetailMap(m_quote, m_lineItems)
                If Not (add2end) Then
                    RefreshLineItems(Nothing, True)
                    MoveLineItemsUpList(uxLineItemsListView.SelectedItems.Item(0).Index + 1, positto - cloneCount)
                End If
                QuoteFunctions.CustomColourCheck(m_quote)
                If m_quote.IsReplacementOrder = True Then
                    QuoteFunctions.SaveAdditionalCharges(m_quote)
                End If
                m_quote.UpdatePrice()
                m_quote.Save()
                ' The drawing manager is reset for this quote after the save so drawings reflect
                ' the new lines.
                MyQuickQuoteContainerProperty.QQContainer.BLDrawManager.Reset(m_quote)
                RefreshLineItems(Nothing, True)
                RefreshScreen()
            End If
        End If
        ' Reached also when nothing was selected or the options dialog was cancelled, so the form
        ' is re-enabled on every normal exit.
        EnableForm(True)
        Cursor = Cursors.Default
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        Cursor = Cursors.Default
        HuntERR31.HuntERR31.ErrorIn("FQuote.CloneCurrentlySelectedLineItem", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

End Class
