' Drives a dialog that applies one attribute change across many line items of a quote, then shows,
' prints or previews the outcome. The form is a passive view. Its control events forward to a
' Presenter built in the constructor. The presenter calls back through the IChangeAllView members
' to fill lists, show grid rows and prices, toggle buttons and close the dialog. Each line row in
' the grid keeps its ILineData in the row Tag, so ticking the include checkbox writes straight
' back to that object. Line data is walked recursively, first its changed attributes and then its
' sub-lines, both for the grid and for the printed report, and the form also drives its own
' status-bar progress bar as an in-view progress indicator.
Imports EltaVex.CustomControls
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Views.ChangeAll
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Presenters.ChangeAllScreen
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports EltaVex.QuickQuote.UIManager.ErrorFunctions
Imports EltaVex.QuickQuote.UIManager.FormFunctions

Friend Class FMassChange
    Implements IChangeAllView
    Implements IProgressIndicator

#Region " Fields "

    ''' <summary>
    ''' Used by the Try/Catch handlers around the catalog combo, the attribute combo and message
    ''' display to log failures before HandleException runs.
    ''' </summary>
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Created once in the constructor and used by every control handler; what to show or enable
    ''' reaches this form only through the IChangeAllView members.
    ''' </summary>
    Private m_presenter As Presenter

#End Region

#Region " Types "
    ''' <summary>
    ''' Wraps a catalog for the catalog combo box, which shows ToString; the label is computed once
    ''' in the constructor. When the catalog has more than one entity, the entity code comes from
    ''' the quote's settings for this catalog ID. It falls back to the catalog's own setting when
    ''' that code is empty or "CE" in any case. If the code exists in Entities, the label becomes
    ''' the entity display name followed by the entity description in parentheses, such as "Name
    ''' (Desc)".
    ''' </summary>
    Private Class CatalogDisplayer
        Public Sub New(ByVal catalog As ICatalog, ByVal quote As IQuote)
            m_catalog = catalog
            m_catalogName = m_catalog.CatalogConfig.CatalogName

            ' A catalog with zero or one entity always shows its plain configured name.
            If m_catalog.Entities.Count > 1 Then
                Dim catalogId As Guid = m_catalog.CatalogConfig.CatalogID
                Dim entityCode As String = String.Empty
                If quote.QuoteSettings.Contains(catalogId) Then
                    entityCode = quote.QuoteSettings.Item(catalogId).Entity
                End If
                If String.IsNullOrEmpty(entityCode) OrElse String.Equals(entityCode, "CE", StringComparison.OrdinalIgnoreCase) Then
                    entityCode = m_catalog.CatalogSettings.Entity ' Default to catalog setting
                End If
                ' An empty code, or one missing from Entities, keeps the plain catalog name.
                If Not String.IsNullOrEmpty(entityCode) AndAlso m_catalog.Entities.ContainsKey(entityCode) Then
                    m_catalogName = m_catalog.CatalogConfig.GetCatalogDisplayName(entityCode)
                    m_catalogName = String.Format("{0} ({1})", m_catalogName, m_catalog.Entities.Item(entityCode).Description)
                End If
            End If
        End Sub

        Public ReadOnly Property Catalog() As ICatalog
            Get
                Return m_catalog
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_catalogName
        End Function

        Private m_catalog As ICatalog
        Private m_catalogName As String
    End Class

    ''' <summary>
    ''' Wraps an attribute description for the attribute combo; the combo shows
    ''' AttributeDescription, and PopulateAttributesThatCanChangeList compares that same text to
    ''' restore the earlier selection.
    ''' </summary>
    Private Class AttributeToChangeDisplayer
        Public Sub New(ByVal data As IMassChangeAttributeDescription)
            m_data = data
        End Sub

        Public ReadOnly Property Data() As IMassChangeAttributeDescription
            Get
                Return m_data
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_data.AttributeDescription
        End Function

        Private m_data As IMassChangeAttributeDescription
    End Class

#End Region

#Region " Constructors "

    ''' <summary>
    ''' InitializeComponent runs first so the controls exist before the Presenter receives this
    ''' view; the presenter is only told to load later, in the Load handler.
    ''' </summary>
    Public Sub New(ByVal quote As IQuote, ByVal catalog As ICatalog, ByVal lineitems As Dictionary(Of IDetail, ILineItem))
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_presenter = New Presenter(Me, quote, lineitems, catalog)
    End Sub

#End Region

#Region " Methods: Private "

    ''' <summary>
    ''' Flattens one line and its descendants into report rows in the same order the grid uses: the
    ''' line itself, then its changed attributes one level deeper, then each sub-line recursively
    ''' one level deeper. Line descriptions are indented one space per depth level, so a sub-line of
    ''' a top-level line gets one leading space and its own sub-line two.
    ''' </summary>
    Private Sub AddPrintableLineData(ByVal data As List(Of Reports.MassChangeRowData), ByVal item As ILineData, ByVal depth As Integer)
        Dim rowData As New Reports.MassChangeRowData()
        rowData.IncludeInMassChange = item.IncludeInChangeAll
        rowData.LineNumber = item.LineNumber

        If depth <= 0 Then
            rowData.Description = item.GetDescription()
        Else
            rowData.Description = New String(" "c, depth) & item.GetDescription()
        End If

        rowData.Location = item.Location
        rowData.CurrentValue = ConvertToCurrency(item.OriginalQtyNetPrice)
        rowData.NewValue = ConvertToCurrency(item.NewQtyNetPrice)
        ' Status wording comes from GetStatusText so the report matches the grid; report rows
        ' carry no colors.
        rowData.Status = GetStatusText(item)
        data.Add(rowData)

        If Not item.ChangedAttributes Is Nothing Then
            AddPrintableAttributeData(data, item.ChangedAttributes, depth + 1)
        End If

        If Not item.SubLines Is Nothing Then
            For Each subLine As ILineData In item.SubLines
                AddPrintableLineData(data, subLine, depth + 1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds one report row per changed attribute, indented four spaces per depth level: attributes
    ''' of a top-level line (depth 1) get four spaces and those of a sub-line (depth 2) eight.
    ''' Attribute rows get no line number, location or include flag. A status outside the three
    ''' handled values leaves the row's status unset.
    ''' </summary>
    Private Sub AddPrintableAttributeData(ByVal data As List(Of Reports.MassChangeRowData), ByVal attributes As List(Of IChangedAttributeData), ByVal depth As Integer)
        Try
            For Each attribute As IChangedAttributeData In attributes
                Dim rowData As New Reports.MassChangeRowData()
                If depth <= 0 Then
                    rowData.Description = attribute.Description
                Else
                    rowData.Description = New String(" "c, depth * 4) & attribute.Description
                End If

                rowData.CurrentValue = attribute.OriginalValue
                rowData.NewValue = attribute.NewValue

                Select Case attribute.Status
                    Case ChangedAttributeStatusTypes.Success
                        rowData.Status = attribute.ResultText
                    Case ChangedAttributeStatusTypes.DataHasChanged
                        rowData.Status = My.Resources.I18nFMassChange.ChangedDuringChangeAll
                    Case ChangedAttributeStatusTypes.OptionsHaveChanged
                        rowData.Status = My.Resources.I18nFMassChange.OptionsOrDataHaveChanged
                End Select

                data.Add(rowData)
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Builds report rows from the top-level items, appending an empty row after each item and its
    ''' descendants as a separator, as ShowData does in the grid. The rows go to
    ''' MassChangeReportBuilder together with the quote, the formatted totals and the logo resource.
    ''' The preview flag chooses between on-screen preview and direct printing.
    ''' </summary>
    Private Sub PrintMassChangeReport(ByVal quote As IQuote, ByVal items As IEnumerable(Of ILineData), ByVal originalPrice As Double, ByVal newPrice As Double, ByVal priceDifference As Double, ByVal preview As Boolean)
        On Error GoTo errexit

        Dim data As New List(Of Reports.MassChangeRowData)
        For Each item As ILineData In items
            AddPrintableLineData(data, item, 0)
            data.Add(New Reports.MassChangeRowData())
        Next

        Dim reportBuilder As New Reports.MassChangeReportBuilder
        ' The difference is shown as a sign followed by the currency text of its absolute value.
        ' The "+;-" format sections print "+" for positive and zero values and "-" for negatives,
        ' so -12.5 becomes "-" plus the currency text for 12.5, and 0 becomes "+" plus the text
        ' for 0.
        reportBuilder.InitializeDataSource(quote, data, ConvertToCurrency(originalPrice), ConvertToCurrency(newPrice), String.Format("{0:+;-}{1}", priceDifference, ConvertToCurrency(Math.Abs(priceDifference))), My.Resources.I18nGeneral.EltaVexLogo)

        If preview Then
            reportBuilder.PreviewReport()
        Else
            reportBuilder.PrintReport()
        End If
        Exit Sub

' Resume re-executes the failing statement when ErrMustStop returns True; otherwise the error goes
' to ErrorIn with the preview flag as its context value and EA_DEFAULT.
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.PrintMassChangeReport(preview)", preview, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Sets localized column headers; Load calls this before the presenter's OnLoad, so headers
    ''' exist before any rows are shown.
    ''' </summary>
    Private Sub GridInit()
        uxIncludeColumn.HeaderText = My.Resources.I18nFMassChange.Include
        uxLineNumberColumn.HeaderText = My.Resources.I18nFMassChange.Line
        uxDescriptionColumn.HeaderText = My.Resources.I18nFMassChange.Description
        uxLocationColumn.HeaderText = My.Resources.I18nFMassChange.Location
        uxCurrentValueColumn.HeaderText = My.Resources.I18nFMassChange.CurrentValue
        uxNewValueColumn.HeaderText = My.Resources.I18nFMassChange.NewValue
        uxStatusColumn.HeaderText = My.Resources.I18nFMassChange.Status
    End Sub

    ''' <summary>
    ''' Shared by all three value combos; SetComboBoxDropDownWidth is applied every time a list
    ''' opens, because the items may have changed since the last opening.
    ''' </summary>
    Private Sub OnComboBoxDropDown(ByVal sender As Object, ByVal e As EventArgs) Handles uxChangeToComboBox.DropDown,
                                                                                               uxChangeFromComboBox.DropDown,
                                                                                               uxAttributeToChangeComboBox.DropDown
        On Error GoTo errexit
        Dim comboBox As ComboBox = TryCast(sender, ComboBox)
        If comboBox IsNot Nothing Then
            SetComboBoxDropDownWidth(comboBox)
        End If
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.OnComboBoxDropDown", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

#End Region

#Region " Methods: Protected "

#End Region

#Region " Methods: Public "

#End Region

#Region " Events: Protected "

#End Region

#Region " Events: Private Control "

    ''' <summary>
    ''' No selection is ignored, which covers the list having no chosen item during repopulation;
    ''' otherwise the wrapped description is handed to the presenter, and failures are logged and
    ''' handled rather than raised.
    ''' </summary>
    Private Sub uxAttributeToChangeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxAttributeToChangeComboBox.SelectedIndexChanged
        If uxAttributeToChangeComboBox.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Try
            Dim displayer As AttributeToChangeDisplayer = DirectCast(uxAttributeToChangeComboBox.SelectedItem, AttributeToChangeDisplayer)
            m_presenter.OnAttributeToChangeChanged(displayer.Data)
        Catch ex As Exception
            m_logger.ErrorException(String.Empty, ex)
            HandleException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' The presenter receives the combo's Text rather than the item object, so it works with the
    ''' displayed string.
    ''' </summary>
    Private Sub uxChangeFromComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxChangeFromComboBox.SelectedIndexChanged
        On Error GoTo errexit

        m_presenter.OnFromValueChanged(uxChangeFromComboBox.Text)
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxChangeFromComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The to-value can come from this combo or from uxChangeToTextBox; both report through the
    ''' same OnToValueChanged call, and the Show/Hide to-value members decide which control is
    ''' visible.
    ''' </summary>
    Private Sub uxChangeToComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxChangeToComboBox.SelectedIndexChanged
        On Error GoTo errexit

        m_presenter.OnToValueChanged(uxChangeToComboBox.Text)
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxChangeToComboBox_SelectedIndexChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The presenter discards changes before the dialog result is set to Cancel and the form
    ''' closes; closing then runs FormClosing, which saves the form placement.
    ''' </summary>
    Private Sub uxCancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxCancelButton.Click
        On Error GoTo errexit

        m_presenter.OnCancelChanges()
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxCancelButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Only starts the change in the presenter; results reach the form solely through the
    ''' IChangeAllView members.
    ''' </summary>
    Private Sub uxChangeAllButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxChangeAllButton.Click
        On Error GoTo errexit

        m_presenter.OnChangeAll()
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxChangeAllButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike Cancel, this handler does not close the form; closing happens through CloseView,
    ''' which sets DialogResult first.
    ''' </summary>
    Private Sub uxOkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxOkButton.Click
        On Error GoTo errexit

        m_presenter.OnAcceptChanges()
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxOkButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The presenter owns the data and totals; the view side of previewing is
    ''' IChangeAllView_PrintPreviewData, which renders with preview True.
    ''' </summary>
    Private Sub uxPreviewButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxPreviewButton.Click
        On Error GoTo errexit

        m_presenter.OnPrintPreviewResults()
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxPreviewButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The view side of printing is IChangeAllView_PrintData, which renders with preview False.
    ''' </summary>
    Private Sub uxPrintButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxPrintButton.Click
        On Error GoTo errexit

        m_presenter.OnPrintResults()
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxPrintButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The new quote number and the item-key mapping for this path are collected by
    ''' TryGetNewQuoteInfo, which shows the FSaveAs dialog.
    ''' </summary>
    Private Sub uxSaveAsButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxSaveAsButton.Click
        On Error GoTo errexit

        m_presenter.OnSaveChangesToNewQuote()
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxSaveAsButton(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Select Case True runs the first case whose expression is True. Ctrl+D asks the presenter for
    ''' the debug view and marks the key handled, while any other key passes through untouched.
    ''' </summary>
    Private Sub FMassChange_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        On Error GoTo errexit

        Select Case True
            Case e.KeyCode = Keys.D And e.Control
                m_presenter.OnShowDebugView()
                e.Handled = True
        End Select
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.KeyDown(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Order matters: icon and saved placement first, then grid headers, and only then the
    ''' presenter's OnLoad, so any rows it pushes land in a grid whose columns are already labelled.
    ''' </summary>
    Private Sub FMassChange_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error GoTo errexit

        LoadStandardIcon(Me)
        RestoreFormPlacement(Me)
        GridInit()
        m_presenter.OnLoad()
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Runs for every close, whether from Cancel, CloseView or the window frame, so the placement
    ''' is saved however the dialog ends.
    ''' </summary>
    Private Sub FMassChange_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error GoTo errexit

        ' An error or even the close could happen here (if I dont put this error trap here)
        SaveFormPlacement(Me)
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Fires on every keystroke, so the presenter sees each partial value; ShowToValueText clearing
    ''' a non-empty box also reports an empty value here.
    ''' </summary>
    Private Sub uxChangeToTextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxChangeToTextBox.TextChanged
        On Error GoTo errexit

        m_presenter.OnToValueChanged(uxChangeToTextBox.Text)
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.txtChangeTo_TextChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    Private Sub uxDataGridView_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles uxDataGridView.CellPainting
        ' The first column is a checkbox. On the DataGridView control for some reasons the
        ' CurrentCellDirtyStateChanged event is not fired when the check box is selected
        ' We must hide the checkbox if the line cannot be included in the Change All for
        ' the list to behave properly.
        If e.ColumnIndex = uxIncludeColumn.Index AndAlso e.RowIndex >= 0 Then
            Dim row As DataGridViewRow = uxDataGridView.Rows(e.RowIndex)
            ' Rows with no Tag are the blank separator rows added by ShowData and the attribute
            ' rows added by ShowAttributeData. For these only the background is painted, and
            ' e.Handled stops default painting, so no checkbox appears.
            If row.Tag Is Nothing Then ' Empty row
                Using cellBrush = New SolidBrush(e.CellStyle.BackColor)
                    e.PaintBackground(e.CellBounds, row.Selected)
                    e.Handled = True
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Header notifications (row -1) are ignored. Only rows whose Tag is an ILineData push the
    ''' checkbox state back to the item, so blank and attribute rows never touch IncludeInChangeAll.
    ''' The value arrives on the click itself because CurrentCellDirtyStateChanged commits the edit
    ''' as soon as the cell becomes dirty.
    ''' </summary>
    Private Sub uxDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles uxDataGridView.CellValueChanged
        On Error GoTo errexit

        If e.RowIndex = -1 Then
            Exit Sub
        End If

        If e.ColumnIndex = uxIncludeColumn.Index Then
            Dim row As DataGridViewRow = uxDataGridView.Rows(e.RowIndex)
            Dim item As ILineData = TryCast(row.Tag, ILineData)
            If item IsNot Nothing Then
                Dim cell As DataGridViewCell = row.Cells(e.ColumnIndex)
                item.IncludeInChangeAll = CBool(cell.Value)
            End If
        End If
        Exit Sub
errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxDataGridView_CellValueChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Draws the preview icon centred on the button after its normal painting, with magenta made
    ''' transparent. For a 75-pixel-wide button and a 16-pixel icon, x = CInt(59 / 2.0) = CInt(29.5)
    ''' = 30, since CInt rounds halves to the even integer.
    ''' </summary>
    Private Sub uxPreviewButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles uxPreviewButton.Paint
        On Error GoTo errexit
        Dim Button As Button = DirectCast(sender, Button)
        Dim preview As Bitmap = My.Resources.Resources.Preview_16x16_24Bit

        preview.MakeTransparent(Color.Magenta)
        Dim x As Integer = CInt((Button.Width - preview.Width) / 2.0)
        Dim y As Integer = CInt((Button.Height - preview.Height) / 2.0)
        e.Graphics.DrawImage(preview, x, y)
        preview.Dispose()

        Button = Nothing

        Exit Sub

errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxPreviewButton_Paint(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Same centring as the preview button, using the print icon.
    ''' </summary>
    Private Sub uxPrintButton_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles uxPrintButton.Paint
        On Error GoTo errexit
        Dim Button As Button = DirectCast(sender, Button)
        Dim printer As Bitmap = My.Resources.Resources.Print_16x16_24Bit

        printer.MakeTransparent(Color.Magenta)
        Dim x As Integer = CInt((Button.Width - printer.Width) / 2.0)
        Dim y As Integer = CInt((Button.Height - printer.Height) / 2.0)
        e.Graphics.DrawImage(printer, x, y)
        printer.Dispose()

        Button = Nothing

        Exit Sub

errexit:
        If ErrMustStop() Then
            Resume
        End If
        ErrorIn("FMassChange.uxPrintButton_Paint(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        HandleError(True, Nothing)
    End Sub
#End Region

#Region " IChangeAllView Implementation "

    ''' <summary>
    ''' Disabling the whole form blocks input during presenter work while the wait cursor signals
    ''' it; EnableView reverses both settings.
    ''' </summary>
    Private Sub IChangeAllView_DisableView() Implements IChangeAllView.DisableView
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
    End Sub

    Private Sub IChangeAllView_EnableView() Implements IChangeAllView.EnableView
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Popup returns a new FProgress owned by this form, set up with the loading caption and a
    ''' maximum of 1. InView resets the status-bar bar to 0 and returns this form, whose
    ''' IProgressIndicator members drive that bar. Any other type returns Nothing.
    ''' </summary>
    Private Function IChangeAllView_GetProgressIndicator(ByVal type As ProgressTypes) As IProgressIndicator Implements IChangeAllView.GetProgressIndicator
        Select Case type
            Case ProgressTypes.Popup
                Dim fProgress As New FProgress(Me)
                fProgress.InitializeObject(My.Resources.I18nFMassChange.LoadingLineItemsForChangeAll, 1)
                Return fProgress
            Case ProgressTypes.InView
                uxStatusBarProgressBar.Value = 0
                Return Me
        End Select
        Return Nothing
    End Function

    Private Sub IChangeAllView_DisableChange() Implements IChangeAllView.DisableChange
        uxChangeAllButton.Enabled = False
    End Sub

    Private Sub IChangeAllView_EnableChange() Implements IChangeAllView.EnableChange
        uxChangeAllButton.Enabled = True
    End Sub

    Private Sub IChangeAllView_ShowOriginalPrice(ByVal price As Double) Implements IChangeAllView.ShowOriginalPrice
        uxStatusBarCurrentPriceTextLabel.Text = ConvertToCurrency(price)
    End Sub

    Private Sub IChangeAllView_HideNewPrice() Implements IChangeAllView.HideNewPrice
        uxStatusBarNewPriceLabel.Visible = False
        uxStatusBarNewPriceTextLabel.Visible = False
    End Sub

    Private Sub IChangeAllView_ShowNewPrice(ByVal price As Double) Implements IChangeAllView.ShowNewPrice
        uxStatusBarNewPriceTextLabel.Text = ConvertToCurrency(price)
        uxStatusBarNewPriceLabel.Visible = True
        uxStatusBarNewPriceTextLabel.Visible = True
    End Sub

    Private Sub IChangeAllView_HidePriceDifference() Implements IChangeAllView.HidePriceDifference
        uxStatusBarPriceDifferenceLabel.Visible = False
        uxStatusBarPriceDifferenceTextLabel.Visible = False
    End Sub

    Private Sub IChangeAllView_ShowPriceDifference(ByVal difference As Double) Implements IChangeAllView.ShowPriceDifference
        ' Uses the same sign-plus-absolute-value format as the printed report, so a difference of
        ' 8 shows as "+" followed by the currency text for 8.
        uxStatusBarPriceDifferenceTextLabel.Text = String.Format("{0:+;-}{1}", difference, ConvertToCurrency(Math.Abs(difference)))
        uxStatusBarPriceDifferenceLabel.Visible = True
        uxStatusBarPriceDifferenceTextLabel.Visible = True
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch. Each top-level item is written with its attributes and
    ''' sub-lines by ShowLineData, followed by one blank row with no Tag as a separator. The row
    ''' order matches the report built by AddPrintableLineData.
    ''' </summary>
    Private Sub IChangeAllView_ShowData(ByVal items As IEnumerable(Of ILineData)) Implements IChangeAllView.ShowData
        uxDataGridView.Rows.Clear()
        For Each item As ILineData In items
            ShowLineData(item, 0)
            uxDataGridView.Rows.Add()
        Next
        uxDataGridView.PerformLayout()
    End Sub

    ''' <summary>
    ''' The three failure statuses get a localized prefix, and ResultText is appended when present.
    ''' For example, FailedDueToException with ResultText "X" gives the FailedToPrice text, " - ",
    ''' then "X". Every other status returns ResultText unchanged, which may be empty.
    ''' </summary>
    Private Function GetStatusText(ByVal item As ILineData) As String
        Select Case item.Status
            Case ChangedLineItemStatusTypes.FailedDueToNoCustomPricing
                Return My.Resources.I18nFMassChange.CustomPricingIsRequiredForThisUnit
            Case ChangedLineItemStatusTypes.FailedDueToInvalidUnit
                If Not String.IsNullOrEmpty(item.ResultText) Then
                    Return String.Format("{0} - {1}", My.Resources.I18nFMassChange.UnitIsInvalid, item.ResultText)
                End If
                Return My.Resources.I18nFMassChange.UnitIsInvalid
            Case ChangedLineItemStatusTypes.FailedDueToException
                If Not String.IsNullOrEmpty(item.ResultText) Then
                    Return String.Format("{0} - {1}", My.Resources.I18nFMassChange.FailedToPrice, item.ResultText)
                End If
                Return My.Resources.I18nFMassChange.FailedToPrice
        End Select

        Return item.ResultText
    End Function

    ''' <summary>
    ''' Adds one grid row for the line and then recurses in the same order as AddPrintableLineData.
    ''' The Tag holds the ILineData, which CellPainting and CellValueChanged use to tell line rows
    ''' apart from blank and attribute rows. Each text cell also carries its text as a tooltip.
    ''' </summary>
    Private Sub ShowLineData(ByVal item As ILineData, ByVal depth As Integer)
        Dim row As New DataGridViewRow

        ' CreateCells builds cells that match the grid's columns, so they can be addressed by
        ' column index before the row is added.
        row.CreateCells(uxDataGridView)
        row.Tag = item

        ' Add cells
        With row.Cells(uxIncludeColumn.Index)
            .Value = item.IncludeInChangeAll
        End With

        With row.Cells(uxLineNumberColumn.Index)
            .Value = item.LineNumber
            .ToolTipText = item.LineNumber
        End With

        With row.Cells(uxDescriptionColumn.Index)
            If depth <= 0 Then
                .ToolTipText = item.GetDescription()
            Else
                .ToolTipText = New String(" "c, depth) & item.GetDescription()
            End If

            .Value = .ToolTipText
        End With

        With row.Cells(uxLocationColumn.Index)
            .Value = item.Location
            .ToolTipText = item.Location
        End With

        With row.Cells(uxCurrentValueColumn.Index)
            .ToolTipText = ConvertToCurrency(item.OriginalQtyNetPrice)
            .Value = .ToolTipText
        End With

        With row.Cells(uxNewValueColumn.Index)
            .ToolTipText = ConvertToCurrency(item.NewQtyNetPrice)
            .Value = .ToolTipText
        End With

        With row.Cells(uxStatusColumn.Index)
            .ToolTipText = GetStatusText(item)
            .Value = .ToolTipText
            ' Colors apply only when there is status text: yellow for missing custom pricing, red
            ' for an invalid unit or a pricing exception; other statuses keep the default color.
            If Not String.IsNullOrWhiteSpace(.ToolTipText) Then
                Select Case item.Status
                    Case ChangedLineItemStatusTypes.FailedDueToNoCustomPricing
                        .Style.BackColor = Color.Yellow
                    Case ChangedLineItemStatusTypes.FailedDueToInvalidUnit,
                         ChangedLineItemStatusTypes.FailedDueToException
                        .Style.BackColor = Color.Red
                End Select
            End If
        End With

        ' The line row is added before its attributes and sub-lines are appended, so children
        ' appear directly beneath their parent.
        uxDataGridView.Rows.Add(row)

        ' Show changed attributes for this line (if any)
        If Not item.ChangedAttributes Is Nothing Then
            ShowAttributeData(item.ChangedAttributes, depth + 1)
        End If

        ' Show changed attributes for any and all sub-lines
        If Not item.SubLines Is Nothing Then
            For Each subLine As ILineData In item.SubLines
                ShowLineData(subLine, depth + 1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Appends one untagged row per changed attribute, indented four spaces per depth level as in
    ''' the report. The include cell keeps its default and is hidden by CellPainting because the row
    ''' has no Tag.
    ''' </summary>
    Private Sub ShowAttributeData(ByVal attributes As List(Of IChangedAttributeData), ByVal depth As Integer)
        Try
            For Each attribute As IChangedAttributeData In attributes
                Dim row As DataGridViewRow = uxDataGridView.Rows(uxDataGridView.Rows.Add())
                With row.Cells(uxLineNumberColumn.Index)
                    .Value = String.Empty
                    .ToolTipText = String.Empty
                End With

                With row.Cells(uxDescriptionColumn.Index)
                    If depth <= 0 Then
                        .ToolTipText = attribute.Description
                    Else
                        .ToolTipText = New String(" "c, depth * 4) & attribute.Description
                    End If
                    .Value = .ToolTipText
                End With

                With row.Cells(uxLocationColumn.Index)
                    .Value = String.Empty
                    .ToolTipText = String.Empty
                End With

                With row.Cells(uxCurrentValueColumn.Index)
                    .ToolTipText = attribute.OriginalValue
                    .Value = .ToolTipText
                End With

                With row.Cells(uxNewValueColumn.Index)
                    .ToolTipText = attribute.NewValue
                    .Value = .ToolTipText
                End With

                With row.Cells(uxStatusColumn.Index)
                    Select Case attribute.Status
                        Case ChangedAttributeStatusTypes.Success
                            .ToolTipText = attribute.ResultText
                            ' A success result whose text equals the localized not-permitted
                            ' message, compared ignoring case, is shown in red. Every other
                            ' success result is yellow, as are the two changed-data statuses, and
                            ' any other status gets empty text and no color.
                            If String.Equals(.ToolTipText, My.Resources.I18nFMassChange.MC_RESULT_NEW_VALUE_NOT_PERMITTED, StringComparison.OrdinalIgnoreCase) Then
                                .Style.BackColor = Color.Red
                            Else
                                .Style.BackColor = Color.Yellow
                            End If
                        Case ChangedAttributeStatusTypes.DataHasChanged
                            .ToolTipText = My.Resources.I18nFMassChange.ChangedDuringChangeAll
                            .Style.BackColor = Color.Yellow
                        Case ChangedAttributeStatusTypes.OptionsHaveChanged
                            .ToolTipText = My.Resources.I18nFMassChange.OptionsOrDataHaveChanged
                            .Style.BackColor = Color.Yellow
                        Case Else
                            .ToolTipText = String.Empty
                    End Select
                    .Value = .ToolTipText
                End With
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Commits the checkbox edit as soon as the cell turns dirty, so CellValueChanged fires on the
    ''' click instead of only after the user leaves the cell.
    ''' </summary>
    Private Sub uxDataGridView_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles uxDataGridView.CurrentCellDirtyStateChanged
        If uxDataGridView.CurrentCell.ColumnIndex = uxIncludeColumn.Index AndAlso uxDataGridView.IsCurrentCellDirty Then
            uxDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Appends a CatalogDisplayer per catalog to whatever the combo already holds; each label is
    ''' fixed when the displayer is built from this quote.
    ''' </summary>
    Private Sub IChangeAllView_ShowCatalogList(ByVal quote As IQuote, ByVal catalogs As IEnumerable(Of ICatalog)) Implements IChangeAllView.ShowCatalogList
        For Each catalog As ICatalog In catalogs
            uxCatalogComboBox.Items.Add(New CatalogDisplayer(catalog, quote))
        Next
    End Sub

    ''' <summary>
    ''' Matches by reference identity, not by name, so the catalog passed must be one of the
    ''' instances given to ShowCatalogList. Setting SelectedItem raises SelectedIndexChanged, which
    ''' reports the catalog to the presenter. With exactly one catalog the combo is disabled, since
    ''' there is nothing to choose.
    ''' </summary>
    Private Sub IChangeAllView_SelectCatalog(catalog As ICatalog) Implements IChangeAllView.SelectCatalog
        For Each item As CatalogDisplayer In uxCatalogComboBox.Items
            If item.Catalog Is catalog Then
                uxCatalogComboBox.SelectedItem = item
                Exit For
            End If
        Next

        If uxCatalogComboBox.Items.Count = 1 Then
            uxCatalogComboBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Forwards the chosen catalog to the presenter; failures are logged and passed to
    ''' HandleException instead of propagating.
    ''' </summary>
    Private Sub uxCatalogComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles uxCatalogComboBox.SelectedIndexChanged
        Try
            Dim displayer As CatalogDisplayer = DirectCast(uxCatalogComboBox.SelectedItem, CatalogDisplayer)
            m_presenter.OnCatalogSelectionChanged(displayer.Catalog)
        Catch ex As Exception
            m_logger.ErrorException(String.Empty, ex)
            HandleException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Refills the attribute list while keeping the previous choice when an item with the same
    ''' display text, ignoring case, is still present. Setting SelectedIndex in the loop raises
    ''' SelectedIndexChanged, so the presenter hears of the reselected attribute. If nothing
    ''' matches, the list is left with no selection.
    ''' </summary>
    Private Sub IChangeAllView_PopulateAttributesThatCanChangeList(ByVal attributes As IMassChangeAttributeDescriptionCollection) Implements IChangeAllView.PopulateAttributesThatCanChangeList
        Dim oldText As String = uxAttributeToChangeComboBox.Text
        uxAttributeToChangeComboBox.BeginUpdate()
        With uxAttributeToChangeComboBox.Items
            .Clear()
            For Each value As IMassChangeAttributeDescription In attributes
                Dim displayer As New AttributeToChangeDisplayer(value)
                Dim i As Integer = .Add(displayer)
                If String.Equals(displayer.ToString(), oldText, StringComparison.OrdinalIgnoreCase) Then
                    uxAttributeToChangeComboBox.SelectedIndex = i
                End If
            Next
        End With
        uxAttributeToChangeComboBox.EndUpdate()
    End Sub

    ''' <summary>
    ''' Reselects by text like the attribute list, but when nothing matches and the list has items,
    ''' the first value is selected. So a from-value is always chosen whenever any exist, and an
    ''' empty list leaves nothing selected.
    ''' </summary>
    Private Sub IChangeAllView_PopulateFromValueList(ByVal values As List(Of String)) Implements IChangeAllView.PopulateFromValueList
        Dim oldText As String = uxChangeFromComboBox.Text
        uxChangeFromComboBox.BeginUpdate()
        With uxChangeFromComboBox.Items
            .Clear()
            For Each value As String In values
                Dim i As Integer = .Add(value)
                If String.Equals(value, oldText, StringComparison.OrdinalIgnoreCase) Then
                    uxChangeFromComboBox.SelectedIndex = i
                End If
            Next
        End With
        If uxChangeFromComboBox.SelectedIndex = -1 AndAlso uxChangeFromComboBox.Items.Count > 0 Then uxChangeFromComboBox.SelectedIndex = 0
        uxChangeFromComboBox.EndUpdate()
    End Sub

    Private Sub IChangeAllView_HideToValueList() Implements IChangeAllView.HideToValueList
        uxChangeToComboBox.Visible = False
    End Sub

    Private Sub IChangeAllView_ShowToValueList() Implements IChangeAllView.ShowToValueList
        uxChangeToComboBox.Visible = True
    End Sub

    Private Sub IChangeAllView_HideToValueText() Implements IChangeAllView.HideToValueText
        uxChangeToTextBox.Visible = False
    End Sub

    ''' <summary>
    ''' Clearing the text before showing the box keeps an earlier entry from carrying over; if text
    ''' was present, TextChanged reports an empty value to the presenter.
    ''' </summary>
    Private Sub IChangeAllView_ShowToValueText() Implements IChangeAllView.ShowToValueText
        uxChangeToTextBox.Text = String.Empty
        uxChangeToTextBox.Visible = True
    End Sub

    ''' <summary>
    ''' Unlike the from-value list, no earlier selection is restored; after Clear the combo has
    ''' nothing selected until the user picks a value.
    ''' </summary>
    Private Sub IChangeAllView_PopulateToValueList(ByVal values As List(Of String)) Implements IChangeAllView.PopulateToValueList
        uxChangeToComboBox.BeginUpdate()
        uxChangeToComboBox.Items.Clear()
        For Each value As String In values
            uxChangeToComboBox.Items.Add(value)
        Next
        uxChangeToComboBox.EndUpdate()
    End Sub

    Private Sub IChangeAllView_DisablePrint() Implements IChangeAllView.DisablePrint
        uxPrintButton.Enabled = False
    End Sub

    Private Sub IChangeAllView_EnablePrint() Implements IChangeAllView.EnablePrint
        uxPrintButton.Enabled = True
    End Sub

    Private Sub IChangeAllView_DisablePrintPreview() Implements IChangeAllView.DisablePrintPreview
        uxPreviewButton.Enabled = False
    End Sub

    Private Sub IChangeAllView_EnablePrintPreview() Implements IChangeAllView.EnablePrintPreview
        uxPreviewButton.Enabled = True
    End Sub

#End Region

#Region " IProgressIndicator Implementation "

    Public Property Caption() As String Implements IProgressIndicator.Caption
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Sub IProgressIndicator_Close() Implements IProgressIndicator.Close
        uxStatusBarProgressBar.Visible = False
    End Sub

    ''' <summary>
    ''' Reports True because the status-bar bar needs no separate setup; GetProgressIndicator resets
    ''' its value before returning this form.
    ''' </summary>
    Private ReadOnly Property IProgressIndicator_HasBeenInitialized() As Boolean Implements IProgressIndicator.HasBeenInitialized
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Only the maximum is applied to the status-bar bar.
    ''' </summary>
    Private Sub IProgressIndicator_InitializeObject(ByVal caption As String, ByVal maxValue As Integer) Implements IProgressIndicator.InitializeObject
        uxStatusBarProgressBar.Maximum = maxValue
    End Sub

    Private Property IProgressIndicator_MaximumValue() As Integer Implements IProgressIndicator.MaximumValue
        Get
            Return uxStatusBarProgressBar.Maximum
        End Get
        Set(ByVal Value As Integer)
            uxStatusBarProgressBar.Maximum = Value
        End Set
    End Property

    ''' <summary>
    ''' Show and Close only toggle visibility; the bar's value and maximum are kept.
    ''' </summary>
    Private Sub IProgressIndicator_Show() Implements IProgressIndicator.Show
        uxStatusBarProgressBar.Visible = True
    End Sub

    ''' <summary>
    ''' Refresh repaints the form immediately, so the bar updates during long work that does not
    ''' return to the message loop. A value outside the bar's Minimum to Maximum range makes the
    ''' ProgressBar throw ArgumentOutOfRangeException.
    ''' </summary>
    Private Property IProgressIndicator_Value() As Integer Implements IProgressIndicator.Value
        Get
            Return uxStatusBarProgressBar.Value
        End Get
        Set(ByVal Value As Integer)
            uxStatusBarProgressBar.Value = Value
            Me.Refresh()
        End Set
    End Property

#End Region

#Region " IView Implementation "

    ''' <summary>
    ''' Shows an informational task dialog; a failure is logged with the caption and message and
    ''' then handled rather than raised back to the presenter.
    ''' </summary>
    Private Sub IChangeAllView_ShowMessageToUser(ByVal caption As String, ByVal message As String) Implements IChangeAllView.ShowMessageToUser
        Try
            CustomControls.TaskDialog.TaskDialog.Show(message, MsgBoxStyle.Information, caption)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("caption={0}, message={1}", caption, message), ex)
            HandleException(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Printing and previewing share PrintMassChangeReport and differ only in the preview flag.
    ''' </summary>
    Private Sub IChangeAllView_PrintData(ByVal quote As IQuote, ByVal items As IEnumerable(Of ILineData), ByVal originalPrice As Double, ByVal newPrice As Double, ByVal priceDifference As Double) Implements IChangeAllView.PrintData
        PrintMassChangeReport(quote, items, originalPrice, newPrice, priceDifference, False)
    End Sub

    Private Sub IChangeAllView_PrintPreviewData(ByVal quote As IQuote, ByVal items As IEnumerable(Of ILineData), ByVal originalPrice As Double, ByVal newPrice As Double, ByVal priceDifference As Double) Implements IChangeAllView.PrintPreviewData
        PrintMassChangeReport(quote, items, originalPrice, newPrice, priceDifference, True)
    End Sub

    ''' <summary>
    ''' DialogResult is set before Close so the caller of ShowDialog receives the result the
    ''' presenter chose.
    ''' </summary>
    Private Sub IChangeAllView_CloseView(ByVal result As DialogResult) Implements IChangeAllView.CloseView
        DialogResult = result
        Close()
    End Sub

    ''' <summary>
    ''' Shows FSaveAs modally over this form. On OK the ByRef outputs receive the new quote number
    ''' and the old-to-new item key mapping, and True is returned. On any other result the number is
    ''' empty, the mapping is Nothing and False is returned, so callers must check the return value
    ''' before using either output.
    ''' </summary>
    Private Function IChangeAllView_TryGetNewQuoteInfo(ByVal quote As IQuote, ByRef newQuoteNumber As String, ByRef oldItemIdToNewItemIdMapping As Dictionary(Of Integer, Integer)) As Boolean Implements IChangeAllView.TryGetNewQuoteInfo
        Using dialog As New FSaveAs(quote)
            If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                newQuoteNumber = dialog.NewQuoteNumber
                oldItemIdToNewItemIdMapping = dialog.OldItemKeyToNewItemKeyMapping
                Return True
            Else
                newQuoteNumber = String.Empty
                oldItemIdToNewItemIdMapping = Nothing
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Opens FDebug modally with the quote and line items supplied by the presenter; this is the
    ''' target of the Ctrl+D path.
    ''' </summary>
    Private Sub IChangeAllView_ShowDebugView(ByVal quote As IQuote, ByVal lineitems As Dictionary(Of IDetail, ILineItem)) Implements IChangeAllView.ShowDebugView
        Using dialog As New FDebug(quote, lineitems)
            dialog.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The localized format string places the quote number at placeholder {0}.
    ''' </summary>
    Private Sub IChangeAllView_SetCaption(ByVal quoteNumber As String) Implements IChangeAllView.SetCaption
        Me.Text = String.Format(My.Resources.I18nFMassChange.ChangeAllForQuote_0_, quoteNumber)
    End Sub

#End Region

    ''' <summary>
    ''' Accept, Save As, Change All, Print and Preview each have their own enable/disable pair, so
    ''' the presenter can gate every button independently.
    ''' </summary>
    Private Sub IChangeAllView_DisableAcceptChanges() Implements IChangeAllView.DisableAcceptChanges
        uxOkButton.Enabled = False
    End Sub

    Private Sub IChangeAllView_EnableAcceptChanges() Implements IChangeAllView.EnableAcceptChanges
        uxOkButton.Enabled = True
    End Sub

    Private Sub IChangeAllView_DisableSaveChangesToNewQuote() Implements IChangeAllView.DisableSaveChangesToNewQuote
        uxSaveAsButton.Enabled = False
    End Sub

    Private Sub IChangeAllView_EnableSaveChangesToNewQuote() Implements IChangeAllView.EnableSaveChangesToNewQuote
        uxSaveAsButton.Enabled = True
    End Sub

End Class
