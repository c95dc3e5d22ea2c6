' Dialog that turns one or more saved quotes into orders, with one grid row per quote. The
' constructor looks up each quote number in the order engine and wraps the quote in a
' MyConversionData, which each row carries in its Tag. Grid edits, PO changes and the conversion
' itself all read and write that object, and RefreshRowFromData copies it back to the cells. The
' Convert button runs Convert, which reprices each source quote, asks the order engine for an
' order, reprices the new order and appends comma-separated lines to m_reportData for the Print
' button. RefreshUI sets which buttons are usable from m_converting, m_convertHasBeenRun and the
' rows' data, so it is called again after those change.
Option Strict Off
Option Explicit On

Imports CustomControls.TaskDialog
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.OrderEngine
Imports EltaVex.QuickQuote.Reports
Imports EltaVex.QuickQuote.UIManager

Friend Class FConvertToOrder
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Working state for one grid row: the source quote, the PO and types the user may edit before
    ''' conversion, and the resulting order number, status and order afterwards. The constructor
    ''' seeds the PO and both types from the quote, so a quote with no construction type starts at
    ''' None, and RefreshUI then keeps the Convert button disabled.
    ''' </summary>
    Private NotInheritable Class MyConversionData
        Private m_quote As IQuote

        Public Sub New(quote As IQuote)
            m_quote = quote
            OrderNumber = String.Empty
            OrderPO = m_quote.CustomerPO
            Status = My.Resources.I18nFConvertToOrder.QuoteStatusPending
            ConstructionType = m_quote.ConstructionType
            BuildingType = m_quote.QuoteProject.BuildingType
        End Sub

        Public ReadOnly Property Quote As IQuote
            Get
                Return m_quote
            End Get
        End Property
        Public Property OrderNumber As String = String.Empty
        Public Property OrderPO As String = String.Empty
        Public Property Status As String = String.Empty
        Public Property ConstructionType As ConstructionTypes = ConstructionTypes.None
        Public Property BuildingType As BuildingTypes = BuildingTypes.None
        Public Property ConvertedOrder As IQuote = Nothing

        ''' <summary>
        ''' Two entries are equal when their source quote numbers match ignoring case, so "Q100"
        ''' equals "q100"; no other field is compared. A Nothing operand raises a
        ''' NullReferenceException, which is why RefreshView checks for Nothing before comparing.
        ''' </summary>
        Public Shared Operator =(value1 As MyConversionData, value2 As MyConversionData) As Boolean
            If String.Equals(value1.Quote.QuoteNumber, value2.Quote.QuoteNumber, StringComparison.OrdinalIgnoreCase) Then
                Return True
            End If
            Return False
        End Operator

        ''' <summary>
        ''' Exact inverse of the = operator, built from the same case-insensitive quote-number test.
        ''' </summary>
        Public Shared Operator <>(value1 As MyConversionData, value2 As MyConversionData) As Boolean
            If String.Equals(value1.Quote.QuoteNumber, value2.Quote.QuoteNumber, StringComparison.OrdinalIgnoreCase) Then
                Return False
            End If
            Return True

        End Operator
    End Class

    ''' <summary>
    ''' One entry per quote number passed to the constructor, in that order; RefreshView builds the
    ''' grid rows from it and the Export button reads it back.
    ''' </summary>
    Private m_quotesToConvert As List(Of MyConversionData)
    ''' <summary>
    ''' Comma-separated report lines of nine fields each, appended by Convert and handed to the
    ''' report builder by the Print button.
    ''' </summary>
    Private m_reportData As List(Of String)
    ''' <summary>
    ''' Passed to ConvertToOrder; for sources that are not quotes it also picks CopyAsReplacement
    ''' over Copy for the progress message.
    ''' </summary>
    Private m_convertToReplacementOrder As Boolean = False
    ''' <summary>
    ''' Set only when Convert finishes its loop without an exception; it switches RefreshUI, the
    ''' dialog result and the Cancel button label to the post-conversion state.
    ''' </summary>
    Private m_convertHasBeenRun As Boolean = False
    ' True while Convert runs: RefreshUI then leaves the buttons as the run set them.
    Private m_converting As Boolean = False
    ''' <summary>
    ''' Handed by reference to QuoteFunctions.RepriceQuote on every reprice; Convert looks up each
    ''' original detail here to decide which attributes to compare, and a detail with no entry is
    ''' not compared.
    ''' </summary>
    Private m_lineitems As Dictionary(Of IDetail, Interfaces.Attributer.ILineItem) = New Dictionary(Of IDetail, Interfaces.Attributer.ILineItem)

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Builds the dialog for the given quote numbers: each number is looked up in
    ''' QQContainer.OrderEngine.Quotes and wrapped before any grid row exists.
    ''' </summary>
    Public Sub New(quoteNumbers As List(Of String), convertToReplacementOrder As Boolean)

        ' On a runtime error, the handler at the end resumes at the failing statement when
        ' ErrMustStop returns True, and otherwise passes the method name and arguments to ErrorIn;
        ' the other methods of this form follow the same pattern.
        On Error GoTo ErrorHandler

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With uxConstructionTypeColumn.Items
            ' Combo cells hold these item objects, and RefreshRowFromData matches them by Value.
            ' None is not offered, so a row whose type is None shows no selection until the user
            ' picks one.
            .Clear()
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.NewConstruction))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.Remodel))
            .Add(New ConstructionTypeComboBoxItem(ConstructionTypes.ReplacementConstruction))
        End With
        With uxBuildingTypeColumn.Items
            .Clear()
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.Commercial))
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.Residential))
            .Add(New BuildingTypeComboBoxItem(BuildingTypes.ReplacementBuildingType))
        End With
        m_quotesToConvert = New List(Of MyConversionData)
        m_convertToReplacementOrder = convertToReplacementOrder

        Dim needConstructionType As Boolean = False
        Dim needBuildingType As Boolean = False

        ' Each flag becomes True if any quote lacks that type; the flags only choose the
        ' instruction text below.
        For Each quoteNumber In quoteNumbers
            Dim quoteData = New MyConversionData(QQContainer.OrderEngine.Quotes(quoteNumber))
            If quoteData.ConstructionType = ConstructionTypes.None Then
                needConstructionType = True
            End If
            If quoteData.BuildingType = BuildingTypes.None Then
                needBuildingType = True
            End If
            m_quotesToConvert.Add(quoteData)
        Next

        ' The first label differs for one quote versus many. The second label holds the
        ' construction warning, the building warning on a new line, both, or is hidden when
        ' neither applies. For example, with the construction type set and the building type None,
        ' the text is an empty string, a line break and the building warning, and the label stays
        ' visible.
        If m_quotesToConvert.Count = 1 Then
            uxInstructionsLabel.Text = My.Resources.I18nFConvertToOrder.ThisQuoteWillBeConvertedToAnOrder

            If needConstructionType Then
                uxInstructions2Label.Text = My.Resources.I18nFConvertToOrder.PleaseNoteThatAConstructionTypeMustBeSetBeforeThisQuote
            Else
                uxInstructions2Label.Text = String.Empty
            End If
            If needBuildingType Then
                uxInstructions2Label.Text &= vbNewLine & My.Resources.I18nFConvertToOrder.PleaseNoteThatABuildingTYpeMustBeSetBeforeThisQuote
            ElseIf Not needConstructionType Then
                uxInstructions2Label.Visible = False
            End If
        Else
            uxInstructionsLabel.Text = My.Resources.I18nFConvertToOrder.TheFollowingQuotesWillBeConvertedToOrders
            If needConstructionType Then
                uxInstructions2Label.Text = My.Resources.I18nFConvertToOrder.PleaseNoteThatEachItemRequiresAConstructionTypeToBe
            Else
                uxInstructions2Label.Text = String.Empty
            End If
            If needBuildingType Then
                uxInstructions2Label.Text &= vbNewLine & My.Resources.I18nFConvertToOrder.PleaseNoteThatEachItemRequiresABuildingTypeToBe
            ElseIf Not needConstructionType Then
                uxInstructions2Label.Visible = False
            End If
        End If

        m_reportData = New List(Of String)

        ' Starts as Cancel; uxCancelButton_Click is the only other place in this form that sets
        ' it.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        RefreshView()

        ' Selecting the first row lets GetSelectedRow find a row, so RefreshUI enables Change PO
        ' as soon as the form loads.
        If uxDataGridView.Rows.Count > 0 Then
            uxDataGridView.Rows(0).Selected = True
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.New(quoteNumbers,convertToReplacementOrder)", New Object() {quoteNumbers, convertToReplacementOrder}, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Converts the grid rows one after another; the loop follows the grid's row order, which
    ''' RefreshView built in the order of m_quotesToConvert. For each row it marks Processing,
    ''' reprices the source, sets Convert and NewPO on it and calls ConvertToOrder. On success it
    ''' stamps the chosen types on the new order, reprices it, compares attributes and logs to
    ''' m_reportData; on failure it marks Fail. An exception is rethrown after Finally clears
    ''' m_converting and the cursor, and m_convertHasBeenRun then stays False.
    ''' </summary>
    Private Sub Convert()

        Try
            m_converting = True
            Cursor = Cursors.WaitCursor
            ' Repaints now so the wait cursor and the disabled buttons show before the long loop
            ' starts.
            Me.Refresh()

            Dim totalLineItems As Integer = 0

            For Each quote As MyConversionData In m_quotesToConvert
                totalLineItems += quote.Quote.Details.Count
            Next
            uxProgressBar.Minimum = 0
            ' Two steps per line item plus one per quote: for example, three quotes with 4, 5 and
            ' 6 details give 15 * 2 + 3 = 33.
            uxProgressBar.Maximum = totalLineItems * 2 + m_quotesToConvert.Count
            uxProgressBar.Value = 0
            For Each dgvRow As DataGridViewRow In uxDataGridView.Rows
                Dim conversionData As MyConversionData = DirectCast(dgvRow.Tag, MyConversionData)
                Dim quote As IQuote = conversionData.Quote
                conversionData.Status = My.Resources.I18nFConvertToOrder.QuoteStatusProcessing
                RefreshRowFromData(dgvRow)
                Dim conversionType As EQuoteSelectionTypes
                ' The type only selects the progress message from GetUIString. A real quote is
                ' converted; anything else is copied, as a replacement when the form was opened
                ' for replacement orders.
                If quote.IsQuote Then
                    conversionType = EQuoteSelectionTypes.Convert
                Else
                    If m_convertToReplacementOrder Then
                        conversionType = EQuoteSelectionTypes.CopyAsReplacement
                    Else
                        conversionType = EQuoteSelectionTypes.Copy
                    End If
                End If
                ' Repricing the source first means ConvertToOrder works from freshly computed
                ' prices; the call uses m_lineitems and may show the discounts message.
                RePriceThisQuote(quote)

                quote.Convert = True
                ' NewPO takes the grid's PO, which may have been edited through Change PO. This
                ' value is what the report prints in its third field, not the order's final
                ' CustomerPO.
                quote.NewPO = conversionData.OrderPO

                uxProgressLabel.Text = String.Format(GetUIString(UIManager.Enumerations.EQuoteMessages.CreatingOrder, conversionType))
                IncrementProgress()

                ' ConvertToOrder fills this map from each original detail to its counterpart on
                ' the new order; the attribute comparison below walks it.
                Dim dict As New Dictionary(Of Interfaces.OrderEngine.IDetail, Interfaces.OrderEngine.IDetail)
                Dim newOrder As IQuote = QQContainer.OrderEngine.Quotes.ConvertToOrder(quote, QQContainer.Settings.UserName, m_convertToReplacementOrder, dict)
                ' A Nothing result counts as failure: the row is marked Fail and no report line is
                ' written for it.
                If newOrder IsNot Nothing Then
                    ' The grid's choices replace whatever types the new order inherited, and the
                    ' order is then repriced with them in place.
                    newOrder.ConstructionType = conversionData.ConstructionType
                    newOrder.QuoteProject.BuildingType = conversionData.BuildingType
                    conversionData.OrderNumber = newOrder.QuoteNumber
                    conversionData.OrderPO = newOrder.CustomerPO
                    RePriceThisQuote(newOrder)
                    Dim bHittableChange As Boolean = False
                    conversionData.Status = My.Resources.I18nFConvertToOrder.QuoteStatusSuccess
                    ' A pair is compared only when m_lineitems has the original detail, and then
                    ' only for visible, enabled attributes of combo-box or check-box type.
                    For Each de As KeyValuePair(Of Interfaces.OrderEngine.IDetail, Interfaces.OrderEngine.IDetail) In dict
                        Dim originalDetail As Interfaces.OrderEngine.IDetail = de.Key
                        Dim convertedDetail As Interfaces.OrderEngine.IDetail = de.Value
                        Dim li As Interfaces.Attributer.ILineItem = Nothing
                        If m_lineitems.TryGetValue(originalDetail, li) Then
                            For Each a As Interfaces.Attributer.IAttribute In li.MIDEVIOAttributes
                                If a.IsVisible AndAlso a.IsEnabled Then
                                    Select Case a.AttributeTypeValue
                                        Case Attributer.AttributeTypeValues.ComboBoxList, Attributer.AttributeTypeValues.ComboBoxString
                                            Dim newValue As String = ResponseStringFunctions.GetResponseStringValue(convertedDetail.ResponseString, a.Name)
                                            Dim oldValue As String = ResponseStringFunctions.GetResponseStringValue(originalDetail.ResponseString, a.Name)
                                            ' A change counts when the new value is non-empty and
                                            ' differs ignoring case. Old "White" to new "white",
                                            ' or to an empty value, is ignored, while old "" to
                                            ' new "Bronze" counts.
                                            If (Not String.Equals(newValue, oldValue, StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(newValue)) Then
                                                bHittableChange = True
                                                Dim ao As Interfaces.Attributer.IOption = Nothing
                                                ' If the new value is not a key in MIDEVIOOptions, the
                                                ' setting field of the report row stays empty.
                                                Dim cursetting As String = String.Empty
                                                If a.MIDEVIOOptions.TryGetValue(newValue, ao) Then
                                                    cursetting = ao.Setting
                                                End If
                                                ' Nine fields: quote number, order number, PO,
                                                ' order-level warning, line number, attribute
                                                ' description, new setting, old value and
                                                ' attribute-level warning.
                                                Dim fmt As String = "{0},{1},{2},Warning - one or more attributes have changed.  Please confirm these changes before exporting this Order.,{3},{4},{5},{6},Warning - the value for this attribute has changed.  Please confirm these changes."
                                                m_reportData.Add(String.Format(fmt, quote.QuoteNumber, conversionData.OrderNumber, quote.NewPO, convertedDetail.LineNumber, a.Description, cursetting, oldValue))
                                            End If
                                        Case Attributer.AttributeTypeValues.CheckBox
                                            Dim newValue As String = ResponseStringFunctions.GetResponseStringValue(convertedDetail.ResponseString, a.Name)
                                            Dim oldValue As String = ResponseStringFunctions.GetResponseStringValue(originalDetail.ResponseString, a.Name)
                                            If (Not String.Equals(newValue, oldValue, StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(newValue)) Then
                                                bHittableChange = True
                                                Dim fmt As String = "{0},{1},{2},Warning - one or more attributes have changed.  Please confirm these changes before exporting this Order.,{3},{4},{5},{6},Warning - the value for this attribute has changed.  Please confirm these changes."
                                                ' For check boxes the raw new value goes in the
                                                ' setting field, since there is no option Setting to
                                                ' look up.
                                                m_reportData.Add(String.Format(fmt, quote.QuoteNumber, conversionData.OrderNumber, quote.NewPO, convertedDetail.LineNumber, a.Description, newValue, oldValue))
                                            End If
                                    End Select
                                End If
                            Next
                        End If
                    Next
                    ' Stored only on success; Change PO and Export use it to reach the new order.
                    conversionData.ConvertedOrder = newOrder

                    ' With no attribute changes, one success line is logged, padded with empty
                    ' fields to the same nine columns. With changes, no success line is added, and
                    ' a dialog for this quote appears before the loop moves on.
                    If Not bHittableChange Then
                        Dim fmt As String = "{0},{1},{2},Quote converted successfully.,,,,,"
                        m_reportData.Add(String.Format(fmt, quote.QuoteNumber, conversionData.OrderNumber, quote.NewPO))
                    Else

                        Dim fmt As String = "Quote {1} was converted successfully.{0}{0}However, some attribute values were changed in the process.{0}{0}Click on the Print button, to see details about what was changed."

                        TaskDialog.Show(String.Format(fmt, vbCrLf, quote.QuoteNumber), MsgBoxStyle.Information, "Warning - Attributes Changed")
                    End If
                Else
                    conversionData.Status = My.Resources.I18nFConvertToOrder.QuoteStatusFail
                    ' A failed quote still moves the bar forward, by two on top of the one already
                    ' added above.
                    IncrementProgress(2)
                End If
                RefreshRowFromData(dgvRow)
            Next
            m_convertHasBeenRun = True
        Catch ex As Exception
            ' Rethrown unchanged so the handler in uxConvertButton_Click reports it.
            Throw
        Finally
            m_converting = False
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reprices a quote through QuoteFunctions.RepriceQuote and returns that call's result, which
    ''' Convert ignores. When the call reports changed discounts, a message containing the
    ''' configured company short name goes to DontShowThisMessageTaskDialog under the key
    ''' "DiscountsOnOrderHaveBeenChanged".
    ''' </summary>
    Private Function RePriceThisQuote(quote As IQuote) As Boolean

        On Error GoTo ErrorHandler

        uxProgressLabel.Text = My.Resources.I18nFConvertToOrder.RePricing
        ' Forces the label to paint, because the caller's loop gives the UI no other chance until
        ' IncrementProgress.
        Me.Refresh()

        Dim bDiscountsChanged As Boolean = False
        RePriceThisQuote = QuoteFunctions.RepriceQuote(quote, m_lineitems, False, True, Nothing, bDiscountsChanged)

        If bDiscountsChanged = True Then
            Dim msg As String = String.Format(My.Resources.I18nFConvertToOrder.BecauseYouAreA_0_CustomerTheDiscountsOnThisOrderHaveBeenChanged, QQContainer.Configuration.CompanyShortName)
            DontShowThisMessageTaskDialog("DiscountsOnOrderHaveBeenChanged", msg, True, "")
        End If

        Exit Function
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.RePriceThisQuote(quote)", quote, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Rebuilds every grid row from m_quotesToConvert and keeps the selection. The selected row's
    ''' data is captured before Clear, and the new row whose quote number matches, by the =
    ''' operator, is selected again.
    ''' </summary>
    Private Sub RefreshView()

        On Error GoTo ErrorHandler

        Dim dgvSelectedRow As DataGridViewRow = GetSelectedRow()
        Dim conversionDataSelected As MyConversionData = Nothing
        If dgvSelectedRow IsNot Nothing Then
            conversionDataSelected = DirectCast(dgvSelectedRow.Tag, MyConversionData)
        End If

        uxDataGridView.Rows.Clear()

        For Each conversionData As MyConversionData In m_quotesToConvert
            ' Rows.Add returns the new row's index, which is used to fetch the row and attach its
            ' data in Tag; every other method reads that data back with DirectCast.
            Dim i As Integer = uxDataGridView.Rows.Add()
            Dim dgvRow As DataGridViewRow = uxDataGridView.Rows(i)
            dgvRow.Tag = conversionData
            RefreshRowFromData(dgvRow)
            If conversionDataSelected IsNot Nothing Then
                If conversionData = conversionDataSelected Then
                    dgvRow.Selected = True
                End If
            End If
        Next

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.RefreshView", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Copies one row's data into its cells. The quote PO column always shows the source quote's
    ''' PO, and the order PO column shows the edited or resulting PO.
    ''' </summary>
    Private Sub RefreshRowFromData(dgvRow As DataGridViewRow)
        Dim conversionData As MyConversionData = DirectCast(dgvRow.Tag, MyConversionData)
        dgvRow.Cells(uxQuoteNumberColumn.Index).Value = conversionData.Quote.QuoteNumber
        dgvRow.Cells(uxQuotePoColumn.Index).Value = conversionData.Quote.CustomerPO
        dgvRow.Cells(uxOrderNumberColumn.Index).Value = conversionData.OrderNumber
        dgvRow.Cells(uxOrderPoColumn.Index).Value = conversionData.OrderPO
        dgvRow.Cells(uxStatusColumn.Index).Value = conversionData.Status

        ' A combo cell's value must be one of its column's own item objects, so the matching item
        ' is found by Value. If none matches, as for None, the cell and its tooltip keep their
        ' previous content.
        For Each ct As ConstructionTypeComboBoxItem In uxConstructionTypeColumn.Items
            If ct.Value = conversionData.ConstructionType Then
                With dgvRow.Cells(uxConstructionTypeColumn.Index)
                    .Value = ct
                    .ToolTipText = ct.ToString
                End With
                Exit For
            End If
        Next
        For Each bt As BuildingTypeComboBoxItem In uxBuildingTypeColumn.Items
            If bt.Value = conversionData.BuildingType Then
                With dgvRow.Cells(uxBuildingTypeColumn.Index)
                    .Value = bt
                    .ToolTipText = bt.ToString
                End With
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the row when exactly one row is selected, or else when exactly one cell is. Any
    ''' other selection, such as two cells, gives Nothing, and RefreshUI then disables Change PO.
    ''' </summary>
    Private Function GetSelectedRow() As DataGridViewRow
        Dim dgvRow As DataGridViewRow = Nothing
        If uxDataGridView.SelectedRows.Count = 1 Then
            dgvRow = uxDataGridView.SelectedRows(0)
        ElseIf uxDataGridView.SelectedCells.Count = 1 Then
            dgvRow = uxDataGridView.SelectedCells(0).OwningRow
        End If
        Return dgvRow
    End Function

    ''' <summary>
    ''' Shared by the button and the grid double-click; the Enabled test means a double-click is
    ''' ignored whenever the button is disabled, as during a conversion.
    ''' </summary>
    Private Sub ChangePO()

        On Error GoTo ErrorHandler

        If uxChangePoButton.Enabled Then
            ChangePO(GetSelectedRow)
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.ChangePO", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Prompts for a new PO for the given row, whose Tag must hold its MyConversionData.
    ''' </summary>
    Private Sub ChangePO(dgvRow As DataGridViewRow)

        On Error GoTo ErrorHandler

        If dgvRow Is Nothing OrElse dgvRow.Tag Is Nothing Then
            Exit Sub
        End If
        Dim conversionData As MyConversionData = DirectCast(dgvRow.Tag, MyConversionData)
        Dim newPo As String = InputBox(String.Format(My.Resources.I18nFConvertToOrder.EnterTheNewPONumber, conversionData.Quote.QuoteNumber, vbCrLf), My.Resources.I18nFConvertToOrder.ChangePONumber, Trim(conversionData.OrderPO))
        ' Rejects entries longer than 20 characters and asks again until one fits. The length is
        ' checked before trimming, so surrounding spaces count: a 23-character entry shows the
        ' too-long message with 23 and reopens the prompt.
        While Len(newPo) > 20
            TaskDialog.Show(String.Format(My.Resources.I18nFConvertToOrder.PleaseReEnterThePONumber, Len(newPo)), MsgBoxStyle.Information, My.Resources.I18nFConvertToOrder.PONumberTooLong)
            newPo = InputBox(String.Format(My.Resources.I18nFConvertToOrder.EnterTheNewPONumber, conversionData.Quote.QuoteNumber, vbCrLf), My.Resources.I18nFConvertToOrder.ChangePONumber, Trim(conversionData.OrderPO))
        End While

        'Click cancel then it doesn't change anything
        newPo = Trim(newPo)
        ' InputBox returns an empty string on Cancel, so an empty or all-space answer leaves the
        ' PO unchanged.
        If newPo <> String.Empty Then
            conversionData.OrderPO = newPo
            ' After conversion the order itself is also updated and saved, keeping it in step with
            ' the grid.
            If conversionData.ConvertedOrder IsNot Nothing Then
                conversionData.ConvertedOrder.CustomerPO = newPo
                conversionData.ConvertedOrder.Save()
            End If
        End If
        RefreshRowFromData(dgvRow)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.ChangePO(dgvRow)", dgvRow, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Moves the bar forward by increment. The Static count keeps its running total between calls
    ''' on this form instance, and no method here resets it. A total above Maximum makes the Value
    ''' assignment throw. DoEvents lets the form repaint during Convert's loop.
    ''' </summary>
    Private Sub IncrementProgress(Optional ByVal increment As Integer = 1)

        Static count As Integer = 0
        count += increment
        uxProgressBar.Value = count
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Builds the report from every line Convert has logged; RefreshUI enables this button only
    ''' after a conversion.
    ''' </summary>
    Private Sub uxPrintButton_Click(sender As Object, e As EventArgs) Handles uxPrintButton.Click

        On Error GoTo ErrorHandler

        Dim report As New ConvertToOrderReportBuilder()
        report.InitializeDataSource(m_reportData)
        report.PreviewReport()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxPrintButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCancelButton_Click(sender As Object, e As EventArgs) Handles uxCancelButton.Click

        On Error GoTo ErrorHandler

        ' The result follows the conversion state: OK once a conversion has run, Cancel
        ' otherwise.
        If Not m_convertHasBeenRun Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        Me.Close()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxChangePoButton_Click(sender As Object, e As EventArgs) Handles uxChangePoButton.Click

        On Error GoTo ErrorHandler

        ChangePO()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxChangePoButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Disables the three buttons before Convert, so no second run or PO edit can start while
    ''' DoEvents in IncrementProgress lets clicks through. RefreshUI at the end sets them for the
    ''' post-conversion state.
    ''' </summary>
    Private Sub uxConvertButton_Click(sender As Object, e As EventArgs) Handles uxConvertButton.Click

        On Error GoTo ErrorHandler

        Cursor = Cursors.WaitCursor
        uxConvertButton.Enabled = False
        uxCancelButton.Enabled = False
        uxChangePoButton.Enabled = False

        Convert()

        uxInstructionsLabel.Text = My.Resources.I18nFConvertToOrder.TheFollowingListShowsQuotesByOrderNumber
        ' Forces the bar to full no matter how far IncrementProgress got.
        uxProgressBar.Value = uxProgressBar.Maximum
        uxProgressLabel.Text = My.Resources.I18nFConvertToOrder.Done
        Me.Text = My.Resources.I18nFConvertToOrder.ConvertedOrders

        RefreshUI()

        Cursor = Cursors.Default

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxConvertButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Cursor = Cursors.Default
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FConvertToOrder_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        On Error GoTo ErrorHandler

        ' Runs on every close, including the Close button after a conversion.
        Me.m_quotesToConvert.Clear()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Becomes True the first time RefreshUI runs after a conversion and stays True; it is readable
    ''' from outside the form.
    ''' </summary>
    Public Property bConverted As Boolean = False

    ''' <summary>
    ''' Collects the orders of rows whose status equals the localized success text and that hold a
    ''' converted order, then opens the export wizard modally on them. Nothing opens when there are
    ''' none.
    ''' </summary>
    Private Sub uxExportButton_Click(sender As Object, e As EventArgs) Handles uxExportButton.Click

        On Error GoTo ErrorHandler

        Dim orderList As New List(Of Interfaces.OrderEngine.IQuote)
        For idx As Integer = 0 To m_quotesToConvert.Count - 1
            Dim md = m_quotesToConvert(idx)
            If md.Status = My.Resources.I18nFConvertToOrder.QuoteStatusSuccess Then
                If md.ConvertedOrder IsNot Nothing Then
                    orderList.Add(md.ConvertedOrder)
                End If
            End If
        Next
        If orderList.Count > 0 Then
            Using dlg As New FExportWizard(orderList)
                Call dlg.ShowDialog(Me)
            End Using
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxExportButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Sets button states from the current selection and the conversion state; it is called on
    ''' load, on grid clicks, after each combo choice and after a conversion.
    ''' </summary>
    Private Sub RefreshUI()

        On Error GoTo ErrorHandler
        If m_converting Then Exit Sub

        Dim dgvr As DataGridViewRow = GetSelectedRow()
        If dgvr IsNot Nothing AndAlso dgvr.Tag IsNot Nothing Then
            uxChangePoButton.Enabled = True
        Else
            uxChangePoButton.Enabled = False
        End If

        If m_convertHasBeenRun Then  'Button is labeled 'Close'
            ' Export is enabled only when every row's source quote, not its converted order,
            ' returns None from IsExportable. The loop stops at the first other value, and an
            ' empty grid leaves it at None.
            Dim et As EExportError = EExportError.None
            Dim md As MyConversionData
            For Each dgvrow As DataGridViewRow In uxDataGridView.Rows
                md = DirectCast(dgvrow.Tag, MyConversionData)
                et = md.Quote.IsExportable
                If et <> EExportError.None Then
                    Exit For
                End If
            Next
            uxExportButton.Enabled = et = EExportError.None

            uxConvertButton.Enabled = False
            uxCancelButton.Text = My.Resources.I18nFConvertToOrder.Close
            uxCancelButton.Enabled = True
            uxPrintButton.Enabled = True
            bConverted = True
        Else   'Button labeled 'Cancel' - check for default Construction types
            ' Before conversion, Convert is enabled only when every row has a construction type
            ' other than None; the building type is not checked here.
            If uxDataGridView.Rows.Count > 0 Then
                Dim bOkToConvert As Boolean = True
                For Each dgvrow As DataGridViewRow In uxDataGridView.Rows
                    Dim md = DirectCast(dgvrow.Tag, MyConversionData)
                    If md.ConstructionType = ConstructionTypes.None Then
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
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.RefreshUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Rewrites the current row from its data after an edit, so the cells show what the combo
    ''' handlers stored rather than the raw edited value.
    ''' </summary>
    Private Sub uxDataGridView_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles uxDataGridView.CellValidated

        On Error GoTo ErrorHandler

        If uxDataGridView.CurrentRow Is Nothing Then
            Exit Sub
        End If
        RefreshRowFromData(uxDataGridView.CurrentRow)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxDataGridView_CellValidated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxDataGridView_Click(sender As Object, e As EventArgs) Handles uxDataGridView.Click

        On Error GoTo ErrorHandler

        RefreshUI()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxDataGridView_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxDataGridView_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles uxDataGridView.DataError

        ' For formatting or display errors the event's Cancel flag is cleared; other contexts keep
        ' whatever value the grid set.
        If (e.Context And System.Windows.Forms.DataGridViewDataErrorContexts.Formatting) = Windows.Forms.DataGridViewDataErrorContexts.Formatting OrElse (e.Context And System.Windows.Forms.DataGridViewDataErrorContexts.Display) = Windows.Forms.DataGridViewDataErrorContexts.Display Then
            e.Cancel = False
        End If

    End Sub

    Private Sub uxDataGridView_DoubleClick(sender As Object, e As EventArgs) Handles uxDataGridView.DoubleClick

        On Error GoTo ErrorHandler

        ChangePO()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxDataGridView_DoubleClick(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxDataGridView_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles uxDataGridView.EditingControlShowing

        On Error GoTo ErrorHandler

        ' The grid reuses its editing combo box between cells, so both handlers are removed before
        ' the one for this column is added. That keeps exactly one handler attached and stops
        ' handlers stacking up on repeated edits.
        If uxDataGridView.CurrentCell.ColumnIndex = uxBuildingTypeColumn.Index Then
            Dim comboBox As ComboBox = TryCast(e.Control, ComboBox)
            If comboBox IsNot Nothing Then
                RemoveHandler comboBox.SelectedIndexChanged, AddressOf OnComboBoxSelectedIndexChanged
                RemoveHandler comboBox.SelectedIndexChanged, AddressOf OnBuildingComboBoxSelectedIndexChanged
                AddHandler comboBox.SelectedIndexChanged, AddressOf OnBuildingComboBoxSelectedIndexChanged
            End If
        End If
        If uxDataGridView.CurrentCell.ColumnIndex = uxConstructionTypeColumn.Index Then
            Dim comboBox As ComboBox = TryCast(e.Control, ComboBox)
            If comboBox IsNot Nothing Then
                RemoveHandler comboBox.SelectedIndexChanged, AddressOf OnBuildingComboBoxSelectedIndexChanged
                RemoveHandler comboBox.SelectedIndexChanged, AddressOf OnComboBoxSelectedIndexChanged
                AddHandler comboBox.SelectedIndexChanged, AddressOf OnComboBoxSelectedIndexChanged
            End If
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxDataGridView_EditingControlShowing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the selected item to the current row's data as soon as the choice changes, before the
    ''' cell is validated, then runs RefreshUI so the Convert button reflects it. The item's own
    ''' type, not the column, decides which property is set.
    ''' </summary>
    Private Sub OnComboBoxSelectedIndexChanged(sender As Object, e As EventArgs)
        On Error GoTo ErrorHandler

        If uxDataGridView.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim comboBox As ComboBox = CType(sender, ComboBox)
        If comboBox.SelectedItem Is Nothing Then
            Exit Sub
        End If
        Dim dgvr As DataGridViewRow = uxDataGridView.CurrentRow
        Dim md = DirectCast(dgvr.Tag, MyConversionData)
        Dim bcbi = TryCast(comboBox.SelectedItem, BuildingTypeComboBoxItem)
        Dim cscbi = TryCast(comboBox.SelectedItem, ConstructionTypeComboBoxItem)

        If bcbi IsNot Nothing Then
            md.BuildingType = CType(comboBox.SelectedItem, BuildingTypeComboBoxItem).Value
        End If
        If cscbi IsNot Nothing Then
            md.ConstructionType = CType(comboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
        End If
        RefreshUI()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.OnComboBoxSelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Same body as OnComboBoxSelectedIndexChanged; it is the handler attached for the
    ''' building-type column.
    ''' </summary>
    Private Sub OnBuildingComboBoxSelectedIndexChanged(sender As Object, e As EventArgs)
        On Error GoTo ErrorHandler

        If uxDataGridView.CurrentRow Is Nothing Then
            Exit Sub
        End If
        Dim comboBox As ComboBox = CType(sender, ComboBox)
        If comboBox.SelectedItem Is Nothing Then
            Exit Sub
        End If
        Dim dgvr As DataGridViewRow = uxDataGridView.CurrentRow
        Dim md = DirectCast(dgvr.Tag, MyConversionData)
        Dim bcbi = TryCast(comboBox.SelectedItem, BuildingTypeComboBoxItem)
        Dim cscbi = TryCast(comboBox.SelectedItem, ConstructionTypeComboBoxItem)

        If bcbi IsNot Nothing Then
            md.BuildingType = CType(comboBox.SelectedItem, BuildingTypeComboBoxItem).Value
        End If
        If cscbi IsNot Nothing Then
            md.ConstructionType = CType(comboBox.SelectedItem, ConstructionTypeComboBoxItem).Value
        End If
        RefreshUI()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.OnBuildingComboBoxSelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxDataGridView_Resize(sender As Object, e As EventArgs) Handles uxDataGridView.Resize

        On Error GoTo ErrorHandler

        ' Splits the client width by fixed fractions: five columns get 15% each and construction
        ' type gets 24%, while the building-type column's width is left as it is. With Option
        ' Strict Off the Double products convert to Integer, so at 800 pixels that is 120 each and
        ' 192.
        Dim width As Integer
        width = uxDataGridView.ClientRectangle.Width

        uxQuoteNumberColumn.Width = width * 0.15
        uxQuotePoColumn.Width = width * 0.15
        uxOrderNumberColumn.Width = width * 0.15
        uxOrderPoColumn.Width = width * 0.15
        uxStatusColumn.Width = width * 0.15
        uxConstructionTypeColumn.Width = width * 0.24

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.uxDataGridView_Resize(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FConvertToOrder_Load(sender As Object, e As EventArgs) Handles Me.Load

        On Error GoTo ErrorHandler

        ' Sets the initial button states after the constructor has built and selected the rows.
        RefreshUI()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FConvertToOrder.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
End Class
