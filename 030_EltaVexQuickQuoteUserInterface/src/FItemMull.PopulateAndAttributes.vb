' Supports the mull item form by filling its book code and location lists, creating and deleting
' mull sub-lines, rebuilding the attribute panels for the main line and its sub-lines, saving and
' restoring window settings, and checking door codes and drawing numbers. Most routines work on
' shared form state: m_lineitem and m_detail for the main line, m_quote for the detail collection,
' and m_catalog, m_entityID and m_priceVersion for catalog lookups. Sub-line creation ends by
' calling RefreshSubLinesList and RefreshScreen. DeleteAllSubLines clears m_mullIsValid, and
' RefreshAttributePanels sets it again from ctlMullBuilder. Routines using On Error call
' ErrMustStop, which re-runs the failing statement via Resume when True, and otherwise report
' through ErrorIn with the routine name and its arguments.
Imports System.Text
Imports CustomControls.TaskDialog
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.MeasurementDevice
Imports EltaVex.QuickQuote.UIManager

Partial Class FItemMull
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the index of the first selected item, or -1 when the list has no items or nothing is
    ''' selected. In a multi-select list, only SelectedItems(0) counts.
    ''' </summary>
    Private Function ListItemSelected(ByVal listBox As ListView) As Integer
        On Error GoTo Err_Renamed
Setting:    Dim iSel As Integer, found As Boolean = False
Runtime:    iSel = 0
            If listBox.Items.Count = 0 Then
                iSel = -1
            Else
                If listBox.SelectedItems.Count = 0 Then
                    iSel = -1
                Else
                    iSel = listBox.SelectedItems(0).Index
                End If
            End If
            Return iSel
' Shared error pattern: Resume re-executes the statement that raised the error; otherwise ErrorIn
' receives the routine signature and its argument for reporting.
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.ListItemSelected(irListBox)", listBox, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Private Sub SaveFormUISettings()
        On Error GoTo Err_Renamed
        Dim frmName As String

' A hidden form saves nothing, so placement and options are stored only while the form is on
' screen.
Setting:    If Not Visible Then Exit Sub
            frmName = Name

Runtime:    FormFunctions.SaveFormPlacement(Me)

            ' The display style is written only after the user changes it, stored as the enum's
            ' integer value. RestoreFormUISettings reads it back, with 0 when absent.
            If m_userChangedViewStyle Then m_settings.WriteProgramSetting(frmName, "DisplayStyle", CStr(CInt(GetCurrentDisplayStyle())))

            ' Stored as "1" or "0". RestoreFormUISettings turns the calculator on only for 1.
            m_settings.WriteProgramSetting(frmName, "ShowCalculator", ComparisonFunctions.IfElse(uxConversionCalculatorToolStripButton.Checked, "1", "0"))

            Exit Sub
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.SaveFormUISettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub RestoreFormUISettings()
        On Error GoTo Err_Renamed
        Dim frmName As String, lDispStyle As MullScreenViewStyles, lSettingsValue As Integer

Setting:    frmName = Name
            ' Missing settings default to 0, so a first run gets the enum member whose value is 0.
            lDispStyle = CType(m_settings.ReadProgramSetting(frmName, "DisplayStyle", 0), MullScreenViewStyles)
            lSettingsValue = m_settings.ReadProgramSetting(frmName, "ShowCalculator", 0)

Runtime:    SetCurrentDisplayStyle(lDispStyle)

            ' A maximized owner makes this form open maximized, and the stored placement is
            ' ignored in that case.
            If Owner IsNot Nothing AndAlso Owner.WindowState = FormWindowState.Maximized Then
                WindowState = FormWindowState.Maximized
            Else
                FormFunctions.RestoreFormPlacement(Me)
            End If

            ' Any value other than 1 leaves the calculator as it is. The toolbar button and the
            ' menu item are both checked so they stay in step.
            If lSettingsValue = 1 Then
                ShowCalculator()
                uxConversionCalculatorToolStripButton.Checked = True
                uxViewConversionCalculatorMenuItem.Checked = True
            End If

            Exit Sub
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.RestoreFormUISettings", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Fills the four price boxes with unit and extended prices from the live line item.
    ''' RefreshPricesFromDetail fills the same boxes from the detail record, so whichever runs last
    ''' decides what is shown.
    ''' </summary>
    Private Sub RefreshPricesFromLineItem()
        SetPrice(uxBaseListPriceTextBox, m_lineitem.ListUnitPrice)
        SetPrice(uxBaseNetPriceTextBox, m_lineitem.NetUnitPrice)
        SetPrice(uxQtyListPriceTextBox, m_lineitem.ListExtPrice)
        SetPrice(uxQtyNetPriceTextBox, m_lineitem.NetExtPrice)
    End Sub

    ''' <summary>
    ''' Same four boxes as RefreshPricesFromLineItem, sourced from the detail's base and quantity
    ''' prices.
    ''' </summary>
    Private Sub RefreshPricesFromDetail()
        SetPrice(uxBaseListPriceTextBox, m_detail.BaseListPrice)
        SetPrice(uxBaseNetPriceTextBox, m_detail.BaseNetPrice)
        SetPrice(uxQtyListPriceTextBox, m_detail.QtyListPrice)
        SetPrice(uxQtyNetPriceTextBox, m_detail.QtyNetPrice)
    End Sub

    Private Sub PopulateBookCodeCombo()
        On Error GoTo Err_Renamed
        Dim bcl As Interfaces.CatalogManager.IBookCodeList
' With a line item, book codes are looked up by its generic item ID, and the combo's Tag holds the
' selected generic's description, or empty if none is selected. Without one, they come from the
' product group and the Tag is cleared.
Setting:    If m_lineitem IsNot Nothing Then
                bcl = m_catalog.GetBookCodeListByGenericItemID(Attributer.OperatingModes.QuoteEntry, m_lineitem.EntityID, m_lineitem.GenericItemID, m_priceVersion)
                Dim lGeneric As Interfaces.CatalogManager.IGeneric = GetSelectedGeneric()
                If lGeneric IsNot Nothing Then
                    uxBookCodeComboBox.Tag = lGeneric.Description
                Else
                    uxBookCodeComboBox.Tag = String.Empty
                End If
            Else
                bcl = m_catalog.GetBookCodeListByProductGroupID(Nothing, Attributer.OperatingModes.QuoteEntry, m_productGroupID, m_priceVersion, m_entityID)
                uxBookCodeComboBox.Tag = String.Empty
            End If

            ' BeginUpdate/EndUpdate hold off repainting while the list is cleared and refilled.
            uxBookCodeComboBox.BeginUpdate()
            uxBookCodeComboBox.Items.Clear()
            ' A Nothing list leaves the combo empty, which disables it below.
            If bcl IsNot Nothing Then
                Do While bcl.Read
                    uxBookCodeComboBox.Items.Add(New MyBookCodeData(bcl.BookCode, bcl.GenericItemID))
                Loop
            End If

            uxBookCodeComboBox.EndUpdate()

            ' An empty combo is disabled and greyed with the control colour; otherwise it is
            ' editable with the window colour.
            If uxBookCodeComboBox.Items.Count = 0 Then
                uxBookCodeComboBox.Enabled = False
                uxBookCodeComboBox.BackColor = SystemColors.Control
            Else
                uxBookCodeComboBox.Enabled = True
                uxBookCodeComboBox.BackColor = SystemColors.Window
            End If

            ' Runs after the combo's enabled state is final, so the lookup button follows the new
            ' list.
            RefreshBookCodeLookupButton()
            Exit Sub
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.PopulateBookCodeCombo", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Removes every sub line item of lineItem from memory, disposing each, then removes the
    ''' sub-line details under detail from the quote.
    ''' </summary>
    Private Sub DeleteAllSubLines(lineItem As Interfaces.Attributer.ILineItem, detail As Interfaces.OrderEngine.IDetail)
        On Error GoTo Err_Renamed
        Dim iLineItem As Interfaces.Attributer.ILineItem, det As Interfaces.OrderEngine.IDetail
        Dim dets As List(Of Interfaces.OrderEngine.IDetail)

        'Remove all child line items from memory
        While lineItem.MullSubLines.Count <> 0
            ' Always takes element 0 because Remove shifts the list down; the loop ends when Count
            ' reaches 0.
            iLineItem = lineItem.MullSubLines(0)
            lineItem.MullSubLines.Remove(iLineItem)
            iLineItem.Dispose()
        End While

        ' Sub-line details are found by their mull parent detail; each one has its own sub-details
        ' removed before it leaves the quote's detail collection.
        dets = m_quote.Details.GetMullSubLinesByMullParent(detail)

        'Remove all mull line details from memory
        For Each det In dets
            RemoveDetailAndSubDetails(det)
            m_quote.Details.Remove(det)
        Next

        ' With the sub-lines gone the mull is treated as invalid until RefreshAttributePanels
        ' recomputes it, and the toolbar is refreshed to match.
        m_mullIsValid = False
        RefreshToolBar()

        Exit Sub
Err_Renamed:
        If ErrMustStop() Then Resume
        ErrorIn("FItemMull.DeleteAllSubLines(lineitem,detail)", New Object() {lineItem, detail}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub PopulateLocation()
        On Error GoTo Err_Renamed
        Dim isCombo As Boolean
        Dim attrMaxLen As Integer

Setting:    uxLocationComboBox.BeginUpdate()
            uxLocationComboBox.Items.Clear()

Runtime:    Using llist As Interfaces.CatalogManager.ILocationList = m_catalog.GetLocationList
                Do While llist.Read
                    uxLocationComboBox.Items.Add(llist.LocationText)
                Loop
            End Using
            uxLocationComboBox.EndUpdate()

            ' isCombo is True when the catalog returned no locations. In that case the free-text
            ' box is shown and the combo hidden; otherwise the reverse.
            isCombo = (uxLocationComboBox.Items.Count = 0)
            uxLocationLabel.Visible = True
            uxLocationTextBox.Visible = isCombo
            uxLocationComboBox.Visible = Not isCombo

            ' A configured maximum of 0 means no catalog limit. A nonzero limit only lowers the
            ' visible control's MaxLength. For example, with a control MaxLength of 50, a limit of
            ' 30 gives 30, while a limit of 80 leaves 50.
            attrMaxLen = m_catalog.CatalogConfig.LocationMaxLength
            If Not isCombo Then
                If attrMaxLen <> 0 Then
                    If attrMaxLen < uxLocationComboBox.MaxLength Then uxLocationComboBox.MaxLength = attrMaxLen
                End If
            Else
                If attrMaxLen <> 0 Then
                    If attrMaxLen < uxLocationTextBox.MaxLength Then uxLocationTextBox.MaxLength = attrMaxLen
                End If
            End If

            Exit Sub
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.PopulateLocation", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub PopulateSubLinesBasedOnBookCode()
        On Error GoTo Err_Renamed
        Dim det As Interfaces.OrderEngine.IDetail
        Dim sli As Interfaces.Attributer.ILineItem
        Dim charge As String, custId As String, customerZipCode As String

' Gets the sub-line book codes defined for the book code currently typed or selected in the combo.
Setting:    Dim bclist As Interfaces.CatalogManager.IMullBookCodeList = m_catalog.GetMullSubLineBookCodeList(uxBookCodeComboBox.Text)

            ' With no sub-line codes nothing is created, but the form is still activated at the
            ' end.
            If bclist.Count > 0 Then
                'Setup prog ind for use...
                Using fProg As New FProgress(Me)
Runtime:            fProg.InitializeObject(My.Resources.I18nFItemMull.CreatingSublines, bclist.Count)
                    fProg.Show()

                    ' The customer ID, its charge customer and the Energy Star zip code are
                    ' fetched once and reused for every sub-line.
                    custId = QuoteFunctions.GetCustomerID(m_quote) 'get the customer id
                    charge = m_catalog.GetChargeCustForCustNo(custId, m_entityID) 'Get the customer charge.
                    customerZipCode = m_quote.GetEnergyStarZipCode()

                    While bclist.Read
                        Dim detColl As Interfaces.OrderEngine.IDetailCollection = m_quote.Details
                        ' Each new detail shares the main detail's item key and line number. Its
                        ' mull line number is one past the highest existing for that item key; for
                        ' example, existing 1 and 2 give 3 for the next sub-line.
                        det = detColl.NewDetail(m_detail.ItemKey, m_detail.LineNumber, m_detail.LineNumber, detColl.GetLastMullLineNumber(m_detail.ItemKey) + 1,
                                                m_catalog.CatalogConfig.CatalogID, m_detail.Entity, Nothing, Nothing, "X", String.Empty, String.Empty)
                        detColl = Nothing

                        ' The new detail is marked as not itself a mull before it joins the
                        ' quote's detail collection.
                        det.IsMull = False
                        m_quote.Details.Add(det)

                        ' The position from the book code list is stored on the detail and then
                        ' passed on when the sub line item is created.
                        det.MullLocation = bclist.MullPosition

                        'create the sub line item.
                        sli = QuoteFunctions.CreateLineItem(m_catalog, m_entityID, m_priceVersion, m_quote.GetEnergyStarZipCode, m_quote.IsQuote, custId, charge,
                                                       det.ItemKey, String.Empty, String.Empty, String.Empty, String.Empty,
                                                       bclist.SubLineBookCode, Nothing, m_lineitem, det.MullLocation, -1.0F, -1.0F)

                        ' The new sub line item and its detail are passed to
                        ' UpdateThisLineItemInMemory. The progress bar advances one step per book
                        ' code, and DoEvents lets the progress window repaint inside the loop.
                        QuoteFunctions.UpdateThisLineItemInMemory(sli, det)
                        fProg.Value += 1
                        Application.DoEvents()
                    End While 'Mull Box list

                    ' Positions are recalculated once, after all sub-lines exist, because the
                    ' stored position list no longer matches the sub-line list.
                    m_lineitem.MullSubLines.SetXYPositionsBasedOnTitan() 'The ilist for the positions is out of date, so retravel the list...

                    ' Lists and screen are refreshed once after the loop rather than per sub-line.
                    RefreshSubLinesList(Nothing, True, False)
                    RefreshScreen()
                    fProg.Hide()
                End Using 'Progress finished
            End If  'If bcs.Count > 0

            ' Brings the form back to the front after the progress window goes away.
            Activate()
            Exit Sub
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.PopulateSubLinesBasedOnBookCode", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Creates sub-lines from the main line through QuoteFunctions. It does nothing unless the main
    ''' line item is ready to be priced, and refreshUI lets the caller skip the list and screen
    ''' refresh.
    ''' </summary>
    Private Sub InitializeSubLinesForJSysDriver(refreshUI As Boolean)
        Try
            If Not m_lineitem.IsReadyToBePriced() Then Return

            Using fProg As New FProgress(Me)
                ' A count of 0 is passed because the number of sub-lines is not known before
                ' creation.
                fProg.InitializeObject(My.Resources.I18nFItemMull.CreatingSublines, 0)
                fProg.Show()

                'Initialize the sub lines based on the primary line item.
                QuoteFunctions.CreateSubLineItemsForJSysDrv(m_quote, m_lineItems, m_lineitem, m_detail, fProg)

                ' IsLoading is cleared only after creation succeeds; an exception leaves it
                ' unchanged.
                m_lineitem.IsLoading = False

                If refreshUI Then
                    'Refresh all the UI
                    RefreshSubLinesList(Nothing, False, False)
                    RefreshScreen()
                End If

                fProg.Hide()
            End Using 'progress is disposed.
        Catch ex As GenericNotFoundException
            'Inform user that generic not found.
            Dim msg As String = String.Format(My.Resources.I18nExceptions.GenericNotFoundException, ex.Generic, m_detail.LineNumber)
            ' A missing generic is reported with the generic and the main line number, and then
            ' the form closes. Any other exception is rethrown to the caller.
            Dim sTitle As String = String.Format(My.Resources.I18nExceptions.GenericNotFoundTitle, m_detail.LineNumber)
            TaskDialog.Show(msg, MsgBoxStyle.Information, sTitle)

            Close()
        Catch ex As Exception
            'Throw the error
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds a warning for the main line and any sub-lines that require a drawing but have no
    ''' drawing number, and shows it only when some line is missing one.
    ''' </summary>
    Private Sub CheckForDrawingRequired()
        On Error GoTo Err_Renamed
        Dim detail As Interfaces.OrderEngine.IDetail = Nothing, sli As Interfaces.Attributer.ILineItem = Nothing,
            lineNum As String = String.Empty, lineNumCounter As Integer, msg As String,
            drawingRequiredMessage As String = String.Empty
Setting:    lineNumCounter = 0

Runtime:    lineNumCounter = 0
            lineNum = String.Empty

            For Each sli In m_lineitem.MullSubLines
                detail = m_quote.Details(sli.LineItemID)
                If detail.DrawingRequired Then
                    If String.IsNullOrEmpty(detail.DrawingNumber) Then
                        If String.IsNullOrEmpty(lineNum) Then
                            lineNum = $"{detail.MullLineNumber} ({detail.MullLocation})"
                        Else
                            lineNum = $"{lineNum},{detail.MullLineNumber} ({detail.MullLocation})"
                        End If
                        lineNumCounter += 1
                    End If
                End If
            Next

            'build the msg string

            Select Case lineNumCounter
                ' For several sub-lines, each comma becomes a newline followed by the Line
                ' resource text, so each sub-line sits on its own row. The main line is named too
                ' when it requires a drawing and lacks a number.
                Case Is > 1
                    If m_detail.DrawingRequired Then
                        If String.IsNullOrEmpty(m_detail.DrawingNumber) Then
                            msg = String.Format(My.Resources.I18nFItemMull.ThisInformationIsRequiredForTheMainLineAsWellAsTheFollowingSublines, vbNewLine, Replace(lineNum, ",", vbNewLine & My.Resources.I18nFItemMull.Line))
                        Else
                            msg = String.Format(My.Resources.I18nFItemMull.ThisInformationIsRequiredForTheFollowingSublines, vbNewLine, Replace(lineNum, ",", vbNewLine & My.Resources.I18nFItemMull.Line))
                        End If
                    Else
                        msg = String.Format(My.Resources.I18nFItemMull.ThisInformationIsRequiredForTheFollowingSublines, vbNewLine, Replace(lineNum, ",", vbNewLine & My.Resources.I18nFItemMull.Line))
                    End If
                ' A single sub-line is inserted as is; the wording again depends on whether the
                ' main line is also missing its drawing number.
                Case 1
                    If m_detail.DrawingRequired Then
                        If String.IsNullOrEmpty(m_detail.DrawingNumber) Then
                            msg = String.Format(My.Resources.I18nFItemMull.ThisInformationIsRequiredForTheMainLineAsWellAsSubline, vbNewLine, lineNum)
                        Else
                            msg = String.Format(My.Resources.I18nFItemMull.ThisInformationIsRequiredForSubline, vbNewLine, lineNum)
                        End If
                    Else
                        msg = String.Format(My.Resources.I18nFItemMull.ThisInformationIsRequiredForSubline, vbNewLine, lineNum)
                    End If
                ' With no sub-lines missing, a message appears only when the main line itself
                ' requires a drawing and has none.
                Case 0
                    If m_detail.DrawingRequired Then
                        If String.IsNullOrEmpty(m_detail.DrawingNumber) Then
                            msg = String.Format(My.Resources.I18nFItemMull.ThisInformationIsRequiredForTheMainLine, vbNewLine)
                        Else
                            msg = String.Empty
                        End If
                    Else
                        msg = String.Empty
                    End If
                Case Else
                    msg = String.Empty
            End Select

            If Not String.IsNullOrEmpty(msg) Then
                drawingRequiredMessage = m_catalog.CatalogConfig.DrawingRequiredMessage
                ' Final text: the catalog's configured drawing message, a blank line, the
                ' line-specific text, the not-valid notice, then a blank line.
                msg = String.Format("{1}{0}{0}{3}{2}{0}{0}", vbNewLine, drawingRequiredMessage, My.Resources.I18nFItemMull.WithoutDrawingNumbersTheUnitIsNotValid, msg)
                TaskDialog.Show(msg, MsgBoxStyle.OkOnly, My.Resources.I18nFItemMull.EngineeringDrawingRequired)
            End If

            Exit Sub
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.CheckForDrawingRequired", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Builds a header by joining the non-empty mull position, generic description and both print
    ''' size descriptions with " - ". For example, position A, description Casement, size 24x36 and
    ''' no second size give "A - Casement - 24x36".
    ''' </summary>
    Private Shared Sub AddLineItemToPanel(panel As AttributesPanel, lineItem As Interfaces.Attributer.ILineItem,
                                          detail As Interfaces.OrderEngine.IDetail, enabledAttributesOnly As Boolean)
        On Error GoTo Err_Renamed
        Dim panelHeaderText As String = String.Empty, prtSize1 As String, prtSize2 As String,
                prtSizeDescribed As StringBuilder

        'Create the panels header from information specified from the printdrawxref table...
Setting:    prtSizeDescribed = New StringBuilder
            If Not String.IsNullOrEmpty(lineItem.MullPosition) Then
                If prtSizeDescribed.Length > 0 Then prtSizeDescribed.Append(" - ")
                prtSizeDescribed.Append(lineItem.MullPosition)
            End If

            If Not String.IsNullOrEmpty(lineItem.Generic.Description) Then
                If prtSizeDescribed.Length > 0 Then prtSizeDescribed.Append(" - ")
                prtSizeDescribed.Append(lineItem.Generic.Description)
            End If

Runtime:    prtSize1 = String.Empty
            prtSize2 = String.Empty
            ' The print size texts come from the catalog's print/draw cross-reference for this
            ' line item.
            With lineItem.ProductCatalog.GetPrintDrawXref(lineItem)
                prtSize1 = .PrintSizeDescription1
                prtSize2 = .PrintSizeDescription2
            End With
            If Not String.IsNullOrEmpty(prtSize1) Then
                If prtSizeDescribed.Length > 0 Then prtSizeDescribed.Append(" - ")
                prtSizeDescribed.Append(prtSize1)
            End If
            If Not String.IsNullOrEmpty(prtSize2) Then
                If prtSizeDescribed.Length > 0 Then prtSizeDescribed.Append(" - ")
                prtSizeDescribed.Append(prtSize2)
            End If
            panelHeaderText = Trim(prtSizeDescribed.ToString)
            prtSizeDescribed = Nothing

            'Initialize the attributes panel available for use...
            If panel.LineItem Is Nothing OrElse panel.LineItem IsNot lineItem Then
                ' A panel that is empty or shows another line item is fully initialized with all
                ' attributes. A panel already bound to this line item keeps its controls and only
                ' updates the filter flag and header.
                panel.InitializeObject(lineItem, panel.ShowHeader, panelHeaderText, AttributesPanel.AttributeDisplayStyles.AllAttributes, enabledAttributesOnly)
            Else
                panel.EnabledAttributesOnly = enabledAttributesOnly
                panel.HeaderText = panelHeaderText
                panel.RefreshControls()
            End If
            panel.Refresh()

            Exit Sub
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.AddLineItemToPanel(panel,lineItem,detail,enabledAttributesOnly)", New Object() {panel, lineItem, detail, enabledAttributesOnly}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the table layout of attribute panels: the main line first, then one panel per
    ''' sub-line in sublines views, removing panels for sub-lines that no longer exist.
    ''' </summary>
    Private Sub RefreshAttributePanels()
        On Error GoTo Err_Renamed
        Dim attr As Interfaces.Attributer.IAttribute = Nothing, lineNumber As String, detail As Interfaces.OrderEngine.IDetail,
                subItemCount As Integer = 0, sli As Interfaces.Attributer.ILineItem = Nothing, rowCounter As Integer = 0,
                startHeight As Integer, subLinePanel As AttributesPanel,
                columnIndex As Integer = 0, rowIndex As Integer, subLinePanelList As List(Of Control),
                pnl As Control

Setting:    detail = Nothing
            lineNumber = String.Empty

            Cursor = Cursors.WaitCursor

            ' Without a main line item the panel is hidden. This exit comes before SuspendLayout,
            ' so no layout suspension is left unbalanced.
            If m_lineitem Is Nothing Then
                uxAttributesPanel.Visible = False
                Cursor = Cursors.Default
                Exit Sub
            Else
                uxTableLayoutPanel.SuspendLayout()
                uxAttributesPanel.Visible = True
            End If

Runtime:    'initialize the mainline
            ' Headers are shown only in the two views that list sub-lines.
            uxAttributesPanel.ShowHeader = (uxViewDisplayStyleMainlineAndSublinesMenuItem.Checked OrElse uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed.Checked)

            rowCounter = 0 'Represents the current row in the table layout panel.

            AddLineItemToPanel(uxAttributesPanel, m_lineitem, m_detail, False)

            'Remove all attributes panels controls except row number 0 (mainline) if not all lines view
            rowIndex = 1
            startHeight = uxAttributesPanel.Height
            If uxViewDisplayStyleMainlineAndSublinesMenuItem.Checked OrElse uxViewDisplayStyleMainlineAndSublinesMenuItemDetailed.Checked Then
                ' Sub-line panels are placed from row 2 onward, one per sub-line in MullSubLines
                ' order, because rowIndex is incremented before each use.
                uxTableLayoutPanel.RowCount = m_lineitem.MullSubLines.Count + 1

                For Each sli In m_lineitem.MullSubLines
                    rowIndex += 1
                    detail = m_quote.Details(sli.LineItemID)
                    ' An existing panel at the row is reused. A new one gets a top margin, the
                    ' main panel's header setting, auto-sizing and the same three event handlers.
                    ' The simple sublines view shows enabled attributes only, while the detailed
                    ' view shows all of them.
                    subLinePanel = DirectCast(uxTableLayoutPanel.GetControlFromPosition(0, rowIndex), AttributesPanel)
                    If subLinePanel Is Nothing Then
                        subLinePanel = New AttributesPanel
                        subLinePanel.Margin = New Padding(0, 4, 0, 0)
                        subLinePanel.ShowHeader = uxAttributesPanel.ShowHeader
                        uxTableLayoutPanel.Controls.Add(subLinePanel, 0, rowIndex)

                        'creates a new subline attribute panel for each sub item
                        subLinePanel.Dock = DockStyle.Top
                        subLinePanel.AutoSize = True
                        subLinePanel.AutoSizeMode = AutoSizeMode.GrowAndShrink

                        AddHandler subLinePanel.AttributeChanged, AddressOf OnAttributesPanelAttributeChanged
                        AddHandler subLinePanel.ShowHelpRequest, AddressOf OnAttributesPanelShowHelpRequest
                        AddHandler subLinePanel.ShowUserWarning, AddressOf OnAttributesPanelShowUserWarning
                    End If

                    'initialize the current subline...
                    AddLineItemToPanel(subLinePanel, sli, detail, uxViewDisplayStyleMainlineAndSublinesMenuItem.Checked)
                    startHeight += subLinePanel.Height
                Next sli

                subItemCount = m_lineitem.MullSubLines.Count + 1
                ' Extra panels are removed only when there are more controls than sub-lines plus
                ' the main line. They must belong to a sub-line other than the main line and sit
                ' beyond row Count+1.
                If uxTableLayoutPanel.Controls.Count > subItemCount Then
                    ' Panels are gathered first and removed afterwards, so the Controls collection
                    ' is not changed while it is being enumerated.
                    subLinePanelList = New List(Of Control)
                    For Each subLinePanel In uxTableLayoutPanel.Controls
                        If subLinePanel.LineItem IsNot Nothing Then
                            If subLinePanel.LineItem.IsMullSublineItem AndAlso subLinePanel.LineItem IsNot m_lineitem Then
                                If uxTableLayoutPanel.GetRow(subLinePanel) > subItemCount Then subLinePanelList.Add(subLinePanel)
                            End If
                        End If
                    Next subLinePanel

                    For Each pnl In subLinePanelList
                        uxTableLayoutPanel.Controls.Remove(pnl)
                        pnl.Dispose()
                    Next pnl
                    subLinePanelList.Clear()

                    If uxTableLayoutPanel.RowCount <> subItemCount Then uxTableLayoutPanel.RowCount = subItemCount
                End If
            Else
                'remove all subline controls from the attributes panel control...
                subLinePanelList = New List(Of Control)
                ' In the main-line-only view every sub-line panel is removed and disposed, the
                ' table shrinks to one row, and the main panel's header is turned off and redrawn.
                For Each subLinePanel In uxTableLayoutPanel.Controls
                    If subLinePanel.LineItem IsNot Nothing Then
                        If subLinePanel.LineItem.IsMullSublineItem AndAlso subLinePanel.LineItem IsNot m_lineitem Then subLinePanelList.Add(subLinePanel)
                    End If
                Next subLinePanel
                For Each pnl In subLinePanelList
                    uxTableLayoutPanel.Controls.Remove(pnl)
                    pnl.Dispose()
                Next pnl
                subLinePanelList.Clear()

                If uxTableLayoutPanel.RowCount <> 1 Then uxTableLayoutPanel.RowCount = 1
                If uxAttributesPanel.ShowHeader Then
                    uxAttributesPanel.ShowHeader = False
                    uxAttributesPanel.RefreshControls()
                    uxAttributesPanel.Refresh()
                End If
            End If

            ' Validity is recomputed from the mull builder after the panels are rebuilt. The main
            ' panel is then refreshed again with the same settings.
            m_mullIsValid = ctlMullBuilder.IsMullValid(True)

            AddLineItemToPanel(uxAttributesPanel, m_lineitem, m_detail, False)

            uxTableLayoutPanel.Refresh()
            uxTableLayoutPanel.ResumeLayout()
            Cursor = Cursors.Default
        Exit Sub
Err_Renamed:
        If ErrMustStop() Then Resume
        ErrorIn("FItemMull.RefreshAttributePanels", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Adds one View Mull Rules menu entry per generic in the generic combo that has at least one
    ''' box in its mull rules. The entry's Tag carries the description for OnViewMullRules.
    ''' </summary>
    Private Sub InitializeViewMullRulesMenu()
        On Error GoTo Err_Renamed
        Dim i As Integer, tsi As ToolStripItem, mullOptions As Interfaces.CatalogManager.IGeneric, mullDesc As String,
            hasBoxes As Boolean = False, boxes As Specialized.StringCollection,
            mullrule As String, mulldef As String

Setting:    boxes = Nothing
            mullrule = String.Empty
            mulldef = String.Empty

Runtime:    For i = 0 To uxGenericComboBox.Items.Count - 1
                mullOptions = DirectCast(uxGenericComboBox.Items(i), MyGenericData).Generic
                mullDesc = mullOptions.Description
                ' GetMullRules fills boxes, mullrule and mulldef for the generic and entity; only
                ' the box count is used here.
                mullOptions.GetMullRules(m_entityID, boxes, mullrule, mulldef)
                If boxes.Count > 0 Then
                    hasBoxes = True
                    tsi = uxViewMullRulesMenuItem.DropDownItems.Add(mullDesc)
                    tsi.Tag = mullDesc
                    tsi.Visible = True
                    AddHandler tsi.Click, AddressOf OnViewMullRules
                End If
            Next i
            ' The parent menu is disabled when no generic has boxes.
            uxViewMullRulesMenuItem.Enabled = hasBoxes

            Exit Sub
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.InitializeViewMullRulesMenu", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Checks the location text as a door code, but only for replacement orders. The check is
    ''' skipped for a new line item with an empty location and for a line item with a parent.
    ''' Skipped or valid codes hide the info icon.
    ''' </summary>
    Private Function IsValidDoorCode() As Boolean
        On Error GoTo Err_Renamed
        Dim oMessage As String = String.Empty

Setting:    If Not m_quote.IsReplacementOrder OrElse (m_isNewLineItem AndAlso String.IsNullOrEmpty(uxLocationTextBox.Text)) OrElse m_parentLineItem IsNot Nothing Then
                uxDoorCodeInfoPictureBox.Visible = False
            Else
' A valid code locks the location box and lookup button. An invalid one shows the icon with the
' validator's message as its tooltip and leaves both editable.
Runtime:        If DoorCodeFunctions.IsDoorCodeValid(m_quote, m_detail, uxLocationTextBox.Text, oMessage) Then
                    uxDoorCodeInfoPictureBox.Visible = False
                    ToolTip1.SetToolTip(uxDoorCodeInfoPictureBox, String.Empty)
                    uxLocationTextBox.Enabled = False
                    uxDoorCodeLookupButton.Enabled = False
                Else
                    uxDoorCodeInfoPictureBox.Visible = True
                    ToolTip1.SetToolTip(uxDoorCodeInfoPictureBox, oMessage)
                    uxLocationTextBox.Enabled = True
                    uxDoorCodeLookupButton.Enabled = True
                End If
            End If

            ' The result is read back from the icon, so True means either valid or not checked.
            Return uxDoorCodeInfoPictureBox.Visible = False
Err_Renamed:
            If ErrMustStop() Then Resume
            ErrorIn("FItemMull.IsValidDoorCode", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Uses the icon state set by IsValidDoorCode, so it saves only when that check passed or was
    ''' skipped and the location is not empty.
    ''' </summary>
    Private Sub SaveDoorCode()
        'This only update the location information
        If Not m_quote.IsReplacementOrder Then Exit Sub
        'make sure that there is valid information in the location field.
        If uxDoorCodeInfoPictureBox.Visible OrElse String.IsNullOrEmpty(uxLocationTextBox.Text) Then Exit Sub
        ' Stored in upper case; for example, "ab12" becomes "AB12" in both the detail's Symbol and
        ' the line item's door type.
        Dim doorCode As String = UCase(uxLocationTextBox.Text)
        m_detail.Symbol = doorCode
        DoorCodeFunctions.SetDoorType(m_lineitem, doorCode)
    End Sub

End Class
