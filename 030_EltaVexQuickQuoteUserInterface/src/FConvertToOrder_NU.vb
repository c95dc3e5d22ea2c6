' Converts one or more stored quotes into orders in a dialog: a grid lists each quote with its
' editable order PO and construction type, and a run converts every row and then offers printing
' and export. The constructor wraps each quote in a MyConversionData, which is attached to its
' grid row as the Tag and is the only record of per-row edits and results. RefreshUI derives every
' button's state from m_convertHasBeenRun and the rows' data, but does nothing while m_converting
' is set. Convert reprices each quote, converts it, reprices the new order and appends
' comma-separated lines to m_reportData, which the Print button later turns into a report.
Imports EltaVex.QuickQuote.UserInterface.My.Resources
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

Friend Class FConvertToOrder_NU
#Region "Declarations"
    ''' <summary>
    ''' Per-row state for one quote. OrderPO starts as the quote's CustomerPO and can be edited
    ''' before or after the run. After a successful run OrderNumber and ConvertedOrder describe the
    ''' new order.
    ''' </summary>
    Private NotInheritable Class MyConversionData
        Private m_quote As Interfaces.OrderEngine.IQuote
        Public Sub New(quote As Interfaces.OrderEngine.IQuote)
            Me.m_quote = quote
            OrderNumber = String.Empty
            ' OrderPO is kept apart from the quote so a PO change before the run only reaches the
            ' quote through NewPO when Convert runs.
            OrderPO = Me.m_quote.CustomerPO
            Status = I18nFConvertToOrder.QuoteStatusPending
            ConstructionType = Me.m_quote.ConstructionType
        End Sub

        Public ReadOnly Property Quote As Interfaces.OrderEngine.IQuote
            Get
                Return Me.m_quote
            End Get
        End Property
        Public Property OrderNumber As String = String.Empty
        Public Property OrderPO As String = String.Empty
        Public Property Status As String = String.Empty
        Public Property ConstructionType As OrderEngine.ConstructionTypes = OrderEngine.ConstructionTypes.None
        Public Property ConvertedOrder As Interfaces.OrderEngine.IQuote = Nothing

        ''' <summary>
        ''' Two rows count as equal when their quotes' numbers match, ignoring case; RefreshView
        ''' relies on this to find the previously selected row again. The quotes are compared, not
        ''' the object references.
        ''' </summary>
        Public Shared Operator =(ByVal value1 As MyConversionData, ByVal value2 As MyConversionData) As Boolean
            Return String.Equals(value1.Quote.QuoteNumber, value2.Quote.QuoteNumber, StringComparison.OrdinalIgnoreCase)
        End Operator

        Public Shared Operator <>(ByVal value1 As MyConversionData, ByVal value2 As MyConversionData) As Boolean
            Return Not String.Equals(value1.Quote.QuoteNumber, value2.Quote.QuoteNumber, StringComparison.OrdinalIgnoreCase)
        End Operator
    End Class
    ''' <summary>
    ''' One entry per quote number passed to the constructor, in that order; RefreshView rebuilds
    ''' the grid rows from this list.
    ''' </summary>
    Private m_quotesToConvert As List(Of MyConversionData)
    ''' <summary>
    ''' Report lines of nine comma-separated fields: quote number, order number, PO, general
    ''' message, line number, attribute description, new value, old value, attribute message. A
    ''' quote with no changed attributes adds one line with the last five fields empty.
    ''' </summary>
    Private m_reportData As List(Of String)
    Private m_convertToReplacementOrder As Boolean = False
    ''' <summary>
    ''' Set only when Convert finishes its loop without an exception. It changes the dialog result,
    ''' the button states and the Cancel caption.
    ''' </summary>
    Private m_convertHasBeenRun As Boolean = False
    ' True while Convert runs: RefreshUI then leaves the buttons as the run set them.
    Private m_converting As Boolean = False
    ''' <summary>
    ''' Passed to RepriceQuote on every repricing. Convert reads it to find the attribute
    ''' definitions for a quote detail, and this form never adds entries itself.
    ''' </summary>
    Private m_lineitems As New System.Collections.Generic.Dictionary(Of Interfaces.OrderEngine.IDetail, Interfaces.Attributer.ILineItem)
    ''' <summary>
    ''' Set by RefreshUI once a completed run has been seen.
    ''' </summary>
    Public Property bConverted As Boolean = False
#End Region

#Region "Initializers"
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Each quote number is looked up in QQContainer.OrderEngine.Quotes. The instruction text
    ''' depends on whether there is one quote or several, and on whether any quote still lacks a
    ''' construction type.
    ''' </summary>
    Public Sub New(ByVal quoteNumbers As List(Of String), ByVal convertToReplacementOrder As Boolean)
        On Error GoTo errHandler
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' ConstructionTypes.None is deliberately left out of the choices. A row still at None
        ' therefore shows no matching item, and RefreshUI keeps Convert disabled until the user
        ' picks one.
        uxConstructionTypeColumn.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.FlushMountWoodJamb))
        uxConstructionTypeColumn.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.FrameNCaseMetalJambWood))
        uxConstructionTypeColumn.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.FloorToCeiling))
        uxConstructionTypeColumn.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.FrameNCaseMetalClad))
        uxConstructionTypeColumn.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.PreHangBifold))
        uxConstructionTypeColumn.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.Other))
        uxConstructionTypeColumn.Items.Add(New ConstructionTypeComboBoxItem(OrderEngine.ConstructionTypes.NotApplicable))

        m_quotesToConvert = New List(Of MyConversionData)
        m_convertToReplacementOrder = convertToReplacementOrder

        Dim bShowConstructionTypeFootnote As Boolean = False
        ' Any quote still at None turns on the footnote telling the user that a construction type
        ' must be set first.
        For Each quoteNumber In quoteNumbers
            Dim dataToConvert = New MyConversionData(QQContainer.OrderEngine.Quotes(quoteNumber))
            If dataToConvert.ConstructionType = OrderEngine.ConstructionTypes.None Then
                bShowConstructionTypeFootnote = True
            End If
            m_quotesToConvert.Add(dataToConvert)
        Next
        If m_quotesToConvert.Count = 1 Then
            uxInstructionsLabel.Text = I18nFConvertToOrder.ThisQuoteWillBeConvertedToAnOrder
            If bShowConstructionTypeFootnote Then
                uxInstructions2Label.Text = I18nFConvertToOrder.PleaseNoteThatAConstructionTypeMustBeSetBeforeThisQuote
            Else
                uxInstructions2Label.Visible = False
            End If
        Else
            uxInstructionsLabel.Text = I18nFConvertToOrder.TheFollowingQuotesWillBeConvertedToOrders
            If bShowConstructionTypeFootnote Then
                uxInstructions2Label.Text = I18nFConvertToOrder.PleaseNoteThatEachItemRequiresAConstructionTypeToBe
            Else
                uxInstructions2Label.Visible = False
            End If
        End If
        m_reportData = New List(Of String)
        ' Cancel is the default result, so closing the dialog by any means before a run reports no
        ' conversion.
        Me.DialogResult = DialogResult.Cancel
        ' RefreshView can only run after m_quotesToConvert is filled, because it creates exactly
        ' one grid row per entry.
        RefreshView()
        If uxDataGridView.Rows.Count > 0 Then uxDataGridView.Rows(0).Selected = True


        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.New(quoteNumbers,convertToReplacementOrder)", New Object() {quoteNumbers, convertToReplacementOrder}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Runs the conversion over every grid row in grid order. Any exception is rethrown to
    ''' uxConvertButton_Click, and the Finally block always clears m_converting and restores the
    ''' cursor.
    ''' </summary>
    Private Sub Convert()
        Try
            ' Keeps RefreshUI from changing the buttons that uxConvertButton_Click disabled, for
            ' example when combo or click events fire during DoEvents in IncrementProgress.
            m_converting = True


            Cursor = System.Windows.Forms.Cursors.WaitCursor
            Refresh()

            Dim total As Integer = 0
            ' The bar's maximum is twice the total detail count plus one per quote. For example,
            ' two quotes with 3 and 4 details give 2*7+2 = 16.
            For Each data As MyConversionData In m_quotesToConvert
                total += data.Quote.Details.Count
            Next

            uxProgressBar.Minimum = 0
            uxProgressBar.Maximum = (total * 2) + m_quotesToConvert.Count
            uxProgressBar.Value = 0

            ' Walk through each row and convert
            For Each dgvRow As DataGridViewRow In uxDataGridView.Rows
                Dim data As MyConversionData = dgvRow.Tag
                Dim quote As Interfaces.OrderEngine.IQuote = data.Quote
                data.Status = I18nFConvertToOrder.QuoteStatusProcessing
                RefreshRowFromData(dgvRow)

                Dim quoteSelectionType As UIManager.Enumerations.EQuoteSelectionTypes

                ' The selection type only picks the progress message text. A record that is
                ' already an order uses the replacement or plain order variant, depending on the
                ' constructor flag.
                If quote.IsQuote Then
                    quoteSelectionType = UIManager.Enumerations.EQuoteSelectionTypes.FlaggingQuoteAsOrder
                Else
                    If m_convertToReplacementOrder Then
                        quoteSelectionType = UIManager.Enumerations.EQuoteSelectionTypes.ConvertReplacement
                    Else
                        quoteSelectionType = UIManager.Enumerations.EQuoteSelectionTypes.ConvertOrder
                    End If
                End If

                ' The quote is repriced before conversion, so the order is created from current
                ' prices. RePriceThisQuote also refreshes m_lineitems, which the attribute
                ' comparison below reads.
                RePriceThisQuote(quote)

                ' Convert and NewPO are set on the quote before ConvertToOrder is called; NewPO
                ' takes the PO shown in the row's Order PO column.
                quote.Convert = True
                quote.NewPO = data.OrderPO

                uxProgressLabel.Text = String.Format(UIManager.QuoteFunctions.GetUIString(UIManager.Enumerations.EQuoteMessages.FlaggingQuoteAsOrder, quoteSelectionType))
                IncrementProgress()

                ' ConvertToOrder is handed this map and pairs each quote detail (key) with its
                ' order detail (value). The attribute comparison below walks these pairs.
                Dim lineItemLUT As New System.Collections.Generic.Dictionary(Of Interfaces.OrderEngine.IDetail, Interfaces.OrderEngine.IDetail)

                ' A Nothing result marks the row as failed; the loop then moves on to the next row
                ' instead of stopping.
                Dim converted = QQContainer.OrderEngine.Quotes.ConvertToOrder(quote, QQContainer.Settings.UserName, m_convertToReplacementOrder, lineItemLUT)

                If converted IsNot Nothing Then
                    ' The construction type chosen in the grid is written to the new order, not to
                    ' the quote. Order number and PO are then read back from the order, so the row
                    ' shows what was actually stored.
                    converted.ConstructionType = data.ConstructionType
                    data.OrderNumber = converted.QuoteNumber
                    data.OrderPO = converted.CustomerPO

                    RePriceThisQuote(converted)

                    Dim attributeChanged As Boolean = False

                    data.Status = I18nFConvertToOrder.QuoteStatusSuccess

                    ' A detail pair is compared only when m_lineitems holds a line item for the
                    ' quote detail; otherwise no attribute lines are written for that pair.
                    For Each lineitem In lineItemLUT
                        Dim quoteItem As Interfaces.OrderEngine.IDetail = lineitem.Key
                        Dim orderItem As Interfaces.OrderEngine.IDetail = lineitem.Value

                        Dim fullLineItem As Interfaces.Attributer.ILineItem = Nothing
                        If m_lineitems.TryGetValue(quoteItem, fullLineItem) Then
                            For Each attribute In fullLineItem.MIDEVIOAttributes
                                If attribute.IsVisible AndAlso attribute.IsEnabled Then
                                    ' Only visible, enabled list and text-box attributes are
                                    ' compared, by their values in each detail's response string.
                                    ' A value that matches ignoring case, or an empty order value,
                                    ' is not reported; these Continue For statements go on to the
                                    ' next attribute.
                                    Select Case attribute.AttributeTypeValue
                                        Case Attributer.AttributeTypeValues.ComboBoxList, Attributer.AttributeTypeValues.TabDelimitedList
                                            Dim orderValue = ResponseStringFunctions.GetResponseStringValue(orderItem.ResponseString, attribute.Name)
                                            Dim quoteValue = ResponseStringFunctions.GetResponseStringValue(quoteItem.ResponseString, attribute.Name)
                                            If String.Equals(orderValue, quoteValue, StringComparison.OrdinalIgnoreCase) OrElse String.IsNullOrEmpty(orderValue) Then
                                                Continue For
                                            End If
                                            attributeChanged = True
                                            Dim option_ As Interfaces.Attributer.IOption = Nothing
                                            Dim optionText As String = String.Empty
                                            ' For list attributes the new value is shown as the
                                            ' option's Setting. If the order value is not a key in
                                            ' MIDEVIOOptions, that field is left empty.
                                            If (attribute.MIDEVIOOptions.TryGetValue(orderValue, option_)) Then
                                                optionText = option_.Setting
                                            End If
                                            ' For example, a combo attribute that went from quote
                                            ' value A to an order value whose option Setting is B
                                            ' produces the line
                                            ' quote,order,PO,warning,line,description,B,A,warning.
                                            Dim csvLine As String = "{0},{1},{2},Warning - one or more attributes have changed.  Please confirm these changes before exporting this Order.,{3},{4},{5},{6},Warning - the value for this attribute has changed.  Please confirm these changes."
                                            m_reportData.Add(String.Format(csvLine, quote.QuoteNumber, data.OrderNumber, quote.NewPO, orderItem.LineNumber, attribute.Description, optionText, quoteValue))
                                        Case Attributer.AttributeTypeValues.TextBox
                                            Dim orderValue = ResponseStringFunctions.GetResponseStringValue(orderItem.ResponseString, attribute.Name)
                                            Dim quoteValue = ResponseStringFunctions.GetResponseStringValue(quoteItem.ResponseString, attribute.Name)
                                            If String.Equals(orderValue, quoteValue, StringComparison.OrdinalIgnoreCase) OrElse String.IsNullOrEmpty(orderValue) Then
                                                Continue For
                                            End If
                                            attributeChanged = True
                                            Dim csvLine As String = "{0},{1},{2},Warning - one or more attributes have changed.  Please confirm these changes before exporting this Order.,{3},{4},{5},{6},Warning - the value for this attribute has changed.  Please confirm these changes."
                                            ' Text-box attributes report the raw order value where
                                            ' list attributes report the option's Setting.
                                            m_reportData.Add(String.Format(csvLine, quote.QuoteNumber, data.OrderNumber, quote.NewPO, orderItem.LineNumber, attribute.Description, orderValue, quoteValue))
                                        Case Else
                                            Continue For
                                    End Select
                                End If
                            Next
                        End If
                    Next
                    data.ConvertedOrder = converted
                    ' With no changes the quote gets one plain success line. With changes it gets
                    ' only the per-attribute lines, plus an immediate dialog that points the user
                    ' to Print.
                    If Not attributeChanged Then
                        Dim csvLine As String = "{0},{1},{2},Quote converted successfully.,,,,,"
                        m_reportData.Add(String.Format(csvLine, quote.QuoteNumber, data.OrderNumber, quote.NewPO))
                    Else
                        Dim s As String = "Quote {1} was converted successfully.{0}{0}However, some attribute values were changed in the process.{0}{0}Click on the Print button, to see details about what was changed."
                        CustomControls.TaskDialog.TaskDialog.Show(String.Format(s, vbCrLf, quote.QuoteNumber), MsgBoxStyle.Information, "Warning - Attributes Changed")
                    End If

                Else
                    ' On failure the row keeps an empty order number and no ConvertedOrder, so
                    ' Export skips it. The bar advances by two here, while a successful quote
                    ' advances it only once, above.
                    data.Status = I18nFConvertToOrder.QuoteStatusFail
                    IncrementProgress(2)
                End If
                RefreshRowFromData(dgvRow)
            Next
            ' Not reached if any row throws, so a partial run leaves Close returning Cancel and
            ' keeps Print and Export disabled.
            m_convertHasBeenRun = True
        Catch ex As Exception
            Throw
        Finally
            m_converting = False
            Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Shows the repricing text and reprices through UIManager.QuoteFunctions.RepriceQuote, sharing
    ''' m_lineitems with it. If that call reports that discounts were changed, a message box that
    ''' the user can suppress is shown. The return value is ignored by Convert.
    ''' </summary>
    Private Function RePriceThisQuote(quote As Interfaces.OrderEngine.IQuote) As Boolean
        On Error GoTo errHandler
        uxProgressLabel.Text = I18nFConvertToOrder.RePricing
        Refresh()
        Dim bUserChangedDiscounts As Boolean = False
        Dim bResult As Boolean = UIManager.QuoteFunctions.RepriceQuote(quote, m_lineitems, False, True, Nothing, bUserChangedDiscounts)
        If bUserChangedDiscounts Then
            Dim sMessage As String
            sMessage = String.Format(I18nFConvertToOrder.BecauseYouAreA_0_CustomerTheDiscountsOnThisOrderHaveBeenChanged, QQContainer.Configuration.CompanyShortName)
            ' The key "DiscountsOnOrderHaveBeenChanged" ties this message to its don't-show-again
            ' choice, so it shows for each repriced quote or order until the user suppresses it.
            MiscFunctions.DontShowThisMessageTaskDialog("DiscountsOnOrderHaveBeenChanged", sMessage, True, "")
        End If
        Return bResult
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.RePriceThisQuote(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    ''' <summary>
    ''' Rebuilds every grid row from m_quotesToConvert and reselects the row whose quote number
    ''' matches the previous selection, since Rows.Clear drops the selection.
    ''' </summary>
    Private Sub RefreshView()
        On Error GoTo errHandler
        With uxDataGridView
            Dim selectedRow = GetSelectedRow()
            Dim selectedData As MyConversionData = Nothing
            If selectedRow IsNot Nothing Then selectedData = selectedRow.Tag
            .Rows.Clear()
            For Each data As MyConversionData In m_quotesToConvert
                Dim idx As Integer = .Rows.Add()
                Dim datagridviewrow As DataGridViewRow = .Rows(idx)
                datagridviewrow.Tag = data
                RefreshRowFromData(datagridviewrow)
                ' Uses the MyConversionData = operator, so the match is by quote number.
                If selectedData IsNot Nothing AndAlso data = selectedData Then datagridviewrow.Selected = True
            Next
        End With

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.RefreshView", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Writes the row's cells from its Tag. Quote PO always shows the quote's own CustomerPO, while
    ''' Order PO shows the editable OrderPO.
    ''' </summary>
    Private Sub RefreshRowFromData(ByVal dgvRow As DataGridViewRow)
        Dim data As MyConversionData = dgvRow.Tag
        dgvRow.Cells(uxQuoteNumberColumn.Index).Value = data.Quote.QuoteNumber
        dgvRow.Cells(uxQuotePoColumn.Index).Value = data.Quote.CustomerPO
        dgvRow.Cells(uxOrderNumberColumn.Index).Value = data.OrderNumber
        dgvRow.Cells(uxOrderPoColumn.Index).Value = data.OrderPO
        dgvRow.Cells(uxStatusColumn.Index).Value = data.Status
        ' The construction type cell is set only when a combo item matches. For None no item
        ' matches, and the cell keeps whatever value it already had.
        For Each item As ConstructionTypeComboBoxItem In uxConstructionTypeColumn.Items
            If item.Value = data.ConstructionType Then
                With dgvRow.Cells(uxConstructionTypeColumn.Index)
                    .Value = item
                    .ToolTipText = item.ToString
                End With
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the single selected row, or the row of the single selected cell. It returns Nothing
    ''' when nothing is selected or when more than one row or cell is selected.
    ''' </summary>
    Private Function GetSelectedRow() As DataGridViewRow
        Dim selectedRow As DataGridViewRow = Nothing
        If uxDataGridView.SelectedRows.Count = 1 Then
            selectedRow = uxDataGridView.SelectedRows(0)
        ElseIf uxDataGridView.SelectedCells.Count = 1 Then
            selectedRow = uxDataGridView.SelectedCells(0).OwningRow
        End If
        Return selectedRow
    End Function
    ''' <summary>
    ''' Acts only while the Change PO button is enabled, so a double-click follows the same rules:
    ''' not during a run and not without a single selected row.
    ''' </summary>
    Private Sub ChangePO()
        On Error GoTo errHandler
        If uxChangePoButton.Enabled Then ChangePO(GetSelectedRow())
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.ChangePO", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Prompts for a PO of at most 20 characters, starting from the row's current order PO. An
    ''' empty answer, which includes cancelling InputBox, leaves the PO unchanged.
    ''' </summary>
    Private Sub ChangePO(ByVal dgvRow As DataGridViewRow)
        On Error GoTo errHandler
        If dgvRow Is Nothing OrElse dgvRow.Tag Is Nothing Then Exit Sub
        Dim data As MyConversionData = dgvRow.Tag
        Dim msg As String = String.Format(I18nFConvertToOrder.EnterTheNewPONumber, data.Quote.QuoteNumber, vbNewLine)
        Dim dflt As String = Trim(data.OrderPO)
        Dim response As String = InputBox(msg, I18nFConvertToOrder.ChangePONumber, dflt)
        ' The length is checked before trimming, so surrounding spaces count toward the
        ' 20-character limit; for example, 19 characters plus two spaces are rejected.
        While (Len(response) > 20)
            CustomControls.TaskDialog.TaskDialog.Show(String.Format(I18nFConvertToOrder.PleaseReEnterThePONumber, Len(response)), MsgBoxStyle.Information, I18nFConvertToOrder.PONumberTooLong)
            response = InputBox(msg, I18nFConvertToOrder.ChangePONumber, dflt)
        End While
        response = Trim(response)
        If Not String.IsNullOrEmpty(response) Then
            data.OrderPO = response
            ' After the run, the new PO is also written to the converted order and saved at once;
            ' before the run it is only held in OrderPO until Convert copies it to NewPO.
            If data.ConvertedOrder IsNot Nothing Then
                data.ConvertedOrder.CustomerPO = response
                data.ConvertedOrder.Save()
            End If
        End If

        RefreshRowFromData(dgvRow)

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.ChangePO(dgvRow)", dgvRow, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Advances the progress bar by the given amount and lets the form repaint. The Static counter
    ''' is kept per form instance and never reset, so it counts across the whole run.
    ''' </summary>
    Private Sub IncrementProgress(Optional ByVal increment As Integer = 1)
        Static i As Integer = 0
        i += increment
        uxProgressBar.Value = i
        System.Windows.Forms.Application.DoEvents()
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Builds and previews the report from the lines Convert collected in m_reportData; Print is
    ''' enabled only after a completed run.
    ''' </summary>
    Private Sub uxPrintButton_Click(sender As System.Object, e As System.EventArgs) Handles uxPrintButton.Click
        On Error GoTo errHandler
        With New Reports.ConvertToOrderReportBuilder
            .InitializeDataSource(m_reportData)
            .PreviewReport()
        End With

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxPrintButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Closing returns OK only after a completed run, so the caller can tell that conversion took
    ''' place.
    ''' </summary>
    Private Sub uxCancelButton_Click(sender As System.Object, e As System.EventArgs) Handles uxCancelButton.Click
        On Error GoTo errHandler

        ' Once a run has happened closing returns OK, so the caller sees that conversion took
        ' place; before that it returns Cancel, also while Convert is disabled.
        If Not m_convertHasBeenRun Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        Me.Close()

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    Private Sub uxChangePoButton_Click(sender As System.Object, e As System.EventArgs) Handles uxChangePoButton.Click
        On Error GoTo errHandler
        ChangePO()
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxChangePoButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Disables every action button before converting. The progress bar and labels are then set to
    ''' their finished state, and RefreshUI sets the buttons for the post-run state.
    ''' </summary>
    Private Sub uxConvertButton_Click(sender As System.Object, e As System.EventArgs) Handles uxConvertButton.Click
        On Error GoTo errHandler
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        uxConvertButton.Enabled = False
        uxCancelButton.Enabled = False
        uxChangePoButton.Enabled = False
        Convert()
        uxInstructionsLabel.Text = I18nFConvertToOrder.TheFollowingListShowsQuotesByOrderNumber
        uxProgressBar.Value = uxProgressBar.Maximum
        uxProgressLabel.Text = I18nFConvertToOrder.Done
        Me.Text = I18nFConvertToOrder.ConvertedOrders
        RefreshUI()
        Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxConvertButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Cursor = System.Windows.Forms.Cursors.Default
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Clears the rows' data when the form closes; grid row Tags still refer to the same objects.
    ''' </summary>
    Private Sub FConvertToOrder_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo errHandler
        m_quotesToConvert.Clear()
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Only rows marked successful with a converted order are exported, and they are exported as
    ''' the new orders, not the quotes. If no row qualifies, no wizard opens.
    ''' </summary>
    Private Sub uxExportButton_Click(sender As System.Object, e As System.EventArgs) Handles uxExportButton.Click
        On Error GoTo errHandler
        Dim quotes As New List(Of Interfaces.OrderEngine.IQuote)
        For i = 0 To m_quotesToConvert.Count - 1
            Dim q As MyConversionData = m_quotesToConvert(i)
            If q.Status = I18nFConvertToOrder.QuoteStatusSuccess AndAlso q.ConvertedOrder IsNot Nothing Then
                quotes.Add(q.ConvertedOrder)
            End If
        Next
        If quotes.Count > 0 Then
            Using f As New FExportWizard(quotes)
                f.ShowDialog(Me)
            End Using
        End If
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxExportButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Sets every button from the current selection and run state. It returns at once during
    ''' Convert, which owns the button states then.
    ''' </summary>
    Private Sub RefreshUI()
        On Error GoTo errHandler
        If m_converting Then Exit Sub
        Dim selectedRow = GetSelectedRow()
        If selectedRow IsNot Nothing AndAlso selectedRow.Tag IsNot Nothing Then
            uxChangePoButton.Enabled = True
        Else
            uxChangePoButton.Enabled = False
        End If

        ' After a run, Export is enabled only when every row's original quote, not its converted
        ' order, reports no export error. The loop stops at the first error; with no rows the
        ' result stays eEENone and Export is enabled.
        If m_convertHasBeenRun Then
            ' Set export button
            Dim eExportError As OrderEngine.EExportError = OrderEngine.EExportError.eEENone
            For Each dgvRow As DataGridViewRow In uxDataGridView.Rows
                Dim data As MyConversionData = dgvRow.Tag
                eExportError = data.Quote.IsExportable()
                If eExportError <> OrderEngine.EExportError.eEENone Then Exit For
            Next
            uxExportButton.Enabled = (eExportError = OrderEngine.EExportError.eEENone)
            uxConvertButton.Enabled = False
            uxCancelButton.Text = I18nFConvertToOrder.Close
            uxCancelButton.Enabled = True
            uxPrintButton.Enabled = True
            bConverted = True
        Else
            ' Before a run, Convert needs at least one row, and no row may have a construction
            ' type of None. For example, three rows with one still at None keep it disabled.
            If uxDataGridView.Rows.Count > 0 Then
                Dim bOkToConvert As Boolean = True
                For Each dgvRow As DataGridViewRow In uxDataGridView.Rows
                    Dim data As MyConversionData = dgvRow.Tag
                    If data.ConstructionType = OrderEngine.ConstructionTypes.None Then
                        bOkToConvert = False
                        Exit For
                    End If
                Next
                uxConvertButton.Enabled = bOkToConvert
            Else
                uxConvertButton.Enabled = False
            End If
            uxCancelButton.Enabled = True
            uxExportButton.Enabled = False
            uxPrintButton.Enabled = False
        End If

        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.RefreshUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Redraws the current row from its data after a cell is validated, so cells show the stored
    ''' values, such as the construction type item chosen through the combo.
    ''' </summary>
    Private Sub uxDataGridView_CellValidated(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles uxDataGridView.CellValidated
        On Error GoTo errHandler
        If uxDataGridView.CurrentRow Is Nothing Then Exit Sub
        RefreshRowFromData(uxDataGridView.CurrentRow)
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxDataGridView_CellValidated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Re-evaluates the buttons after a click, since the selection decides whether Change PO is
    ''' enabled.
    ''' </summary>
    Private Sub uxDataGridView_Click(sender As System.Object, e As System.EventArgs) Handles uxDataGridView.Click
        On Error GoTo errHandler
        RefreshUI()
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxDataGridView_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Handling DataError keeps the grid from showing its own error dialog. For formatting and
    ''' display errors, Cancel is also set to False.
    ''' </summary>
    Private Sub uxDataGridView_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles uxDataGridView.DataError
        If (e.Context And DataGridViewDataErrorContexts.Formatting) = DataGridViewDataErrorContexts.Formatting OrElse (e.Context And DataGridViewDataErrorContexts.Display) = DataGridViewDataErrorContexts.Display Then
            e.Cancel = False
        End If
    End Sub
    Private Sub uxDataGridView_DoubleClick(sender As Object, e As System.EventArgs) Handles uxDataGridView.DoubleClick
        On Error GoTo errHandler
        ChangePO()
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxDataGridView_DoubleClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' The grid reuses its combo editing control, so the handler is removed before it is added,
    ''' leaving exactly one subscription however often editing starts.
    ''' </summary>
    Private Sub uxDataGridView_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles uxDataGridView.EditingControlShowing
        On Error GoTo errHandler
        If uxDataGridView.CurrentCell.ColumnIndex = uxConstructionTypeColumn.Index Then
            Dim comboBox = TryCast(e.Control, System.Windows.Forms.ComboBox)
            If comboBox IsNot Nothing Then
                ' IMPORTANT: remove the handler first, otherwise
                ' if the user opens the list and selects the
                ' already selected item, the event will fire twice:
                RemoveHandler comboBox.SelectedIndexChanged, AddressOf OnComboBoxSelectedIndexChanged

                AddHandler comboBox.SelectedIndexChanged, AddressOf OnComboBoxSelectedIndexChanged
            End If
        End If
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxDataGridView_EditingControlShowing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Writes the chosen construction type into the current row's data as soon as the selection
    ''' changes, before the cell commits. RefreshUI can then enable Convert once the last None row
    ''' is set.
    ''' </summary>
    Private Sub OnComboBoxSelectedIndexChanged(sender As Object, e As System.EventArgs)
        On Error GoTo errHandler
        If uxDataGridView.CurrentRow Is Nothing Then Exit Sub

        Dim combobox As System.Windows.Forms.ComboBox = sender
        If combobox.SelectedItem Is Nothing Then Exit Sub
        With uxDataGridView.CurrentRow
            Dim data As MyConversionData = .Tag
            data.ConstructionType = CType(combobox.SelectedItem, ConstructionTypeComboBoxItem).Value
            RefreshUI()
        End With
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.OnComboBoxSelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Splits the client width 15% for each of five columns and 24% for construction type, 99% in
    ''' total; for example, a width of 1000 gives 150 for each and 240.
    ''' </summary>
    Private Sub uxDataGridView_Resize(sender As Object, e As System.EventArgs) Handles uxDataGridView.Resize
        On Error GoTo errHandler
        Dim width As Integer = uxDataGridView.ClientRectangle.Width

        uxQuoteNumberColumn.Width = width * 0.15
        uxQuotePoColumn.Width = width * 0.15
        uxOrderNumberColumn.Width = width * 0.15
        uxOrderPoColumn.Width = width * 0.15
        uxStatusColumn.Width = width * 0.15
        uxConstructionTypeColumn.Width = width * 0.24
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.uxDataGridView_Resize(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
    ''' <summary>
    ''' Sets the initial button states once the form loads and the grid rows already exist.
    ''' </summary>
    Private Sub FConvertToOrder_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        On Error GoTo errHandler
        RefreshUI()
        Exit Sub
errHandler:
        If ErrMustStop() Then Resume
        ErrorIn("FConvertToOrder.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub
#End Region

End Class
