' A Windows Forms dialog that acts as the view of an export screen: it implements
' IExportScreenView and leaves every export decision to a Presenter built around it. The
' constructor stores the caller's quotes and creates the presenter. Load hands the quotes to the
' presenter, which can fill the quote grid and show, hide, enable or disable each export method
' through the interface members further down. Button, radio button and text box events pass the
' user's actions back to the presenter. The only state kept here is the presenter, the quote list,
' the result the Close button reports and the quote ids stored in the grid rows' Tag. Handlers
' with an On Error block send failures to the ErrMustStop/ErrorIn/HandleError routine.
#Region "Imports"

Imports System.ComponentModel
Imports CustomControls.TaskDialog.TaskDialog
Imports Infralution.Localization
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Presenters.ExportScreen
Imports EltaVex.QuickQuote.UIManager

#End Region


''' <summary>
''' Friend, so only code in the same assembly can create it. Its DialogResult is set when Close is
''' clicked and tells the caller whether the last export attempt succeeded.
''' </summary>
Friend Class FExportWizard
    Implements Interfaces.Views.IExportScreenView


#Region "Fields"

    ''' <summary>
    ''' Created once in the constructor with this form as its view. User actions below are forwarded
    ''' to it, and it reaches the controls only through the IExportScreenView members.
    ''' </summary>
    Private m_presenter As Presenter
    ''' <summary>
    ''' The caller's list, held from construction until Load passes it to the presenter.
    ''' </summary>
    Private m_quotesToExport As List(Of IQuote) = Nothing
    ''' <summary>
    ''' The value the Close button copies into DialogResult. It starts as Cancel and becomes OK
    ''' after an export the presenter reports as successful. A later failed export sets it back to
    ''' Cancel, so only the most recent export attempt counts.
    ''' </summary>
    Private m_dialogResult As DialogResult = System.Windows.Forms.DialogResult.Cancel

#End Region


#Region "Constructors"

    ''' <summary>
    ''' InitializeComponent must run first because the header styling below uses the columns the
    ''' designer creates.
    ''' </summary>
    Public Sub New(ByVal quoteToExport As List(Of IQuote))
        InitializeComponent()

        ' Only HeaderCell.Style changes, so only the header captions are centred; cell contents
        ' keep the grid's own alignment.
        Me.uxQuoteNumberColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.uxProjectColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.uxReferenceColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.uxEstDateColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.uxTotalsColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.uxStatusColumn.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' The presenter gets this form as its view before any quotes are known. It is first asked
        ' to act on them in Load.
        m_presenter = New Presenter(Me)

        ' The list is stored by reference, so additions or removals the caller makes before Load
        ' are what the presenter receives.
        m_quotesToExport = quoteToExport
    End Sub

#End Region


#Region "Form Events"

    ''' <summary>
    ''' Runs the presenter's load step with layout suspended. The show/hide/enable calls the
    ''' presenter may make through the view then settle into one layout pass instead of one per
    ''' change.
    ''' </summary>
    Private Sub FExportWizard_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        ' Suspended from the form inward. The resumes below use a different order, and each passes
        ' True so that pending layout runs at once.
        Me.SuspendLayout()
        Me.uxExportTypeTableLayoutPanel.SuspendLayout()
        Me.uxExportTypeFrame.SuspendLayout()
        Me.uxTableLayoutPanel.SuspendLayout()

        ' Through the view members the presenter can add grid rows and choose which export methods
        ' are visible or enabled. Any such change is laid out when the resumes below run.
        m_presenter.OnLoad(m_quotesToExport)

        Me.uxExportTypeTableLayoutPanel.ResumeLayout(True)
        Me.uxExportTypeFrame.ResumeLayout(True)
        Me.uxTableLayoutPanel.ResumeLayout(True)
        Me.ResumeLayout(True)

        ' The width stays the same and the client height becomes the bottom edge of
        ' uxTableLayoutPanel plus 12 pixels. This runs after the presenter may have hidden rows of
        ' controls, so the form shrinks or grows to fit. For example, a panel ending at y = 400
        ' gives a client height of 412.
        Me.SetClientSizeCore(Me.ClientSize.Width, Me.uxTableLayoutPanel.Bottom + 12)

        Exit Sub
' Shared error pattern: when ErrMustStop returns True, a plain Resume runs the failing statement
' again. Otherwise ErrorIn receives the procedure name, its arguments and EA_NORERAISE, and
' HandleError(True, Nothing) runs after it. The same block appears in the handlers below.
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Decides whether the form may close and tells the presenter once the close is going ahead.
    ''' </summary>
    Private Sub Form_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        On Error GoTo ErrorHandler

        ' A close started by the user (title bar, Alt+F4 or the Close button's Close call) begins
        ' uncancelled even if WinForms had preset Cancel. The presenter's answer below is then
        ' what decides.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = False
        End If

        ' The presenter has the last word for every close reason, including closes the user did
        ' not start.
        If m_presenter.CanCloseScreen() = False Then
            e.Cancel = True
        End If

        ' OnClose runs only when Cancel is still False after the presenter's check, so a vetoed
        ' close does not trigger the presenter's closing step.
        If e.Cancel = False Then
            m_presenter.OnClose()
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
#End Region


#Region "Form Button Events"

    ''' <summary>
    ''' This handler has no On Error block. DialogResult takes m_dialogResult first, so the caller
    ''' sees OK only if the last export succeeded. Close then passes through Form_FormClosing, where
    ''' the presenter can still refuse.
    ''' </summary>
    Private Sub uxCloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCloseButton.Click
        Me.DialogResult = m_dialogResult
        Me.Close()
    End Sub

    ''' <summary>
    ''' The progress form is owned by this form and handed to the presenter's error check.
    ''' </summary>
    Private Sub uxCheckQuotesButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxCheckQuotesButton.Click
        On Error GoTo ErrorHandler

        ' Using disposes the progress form as soon as OnCheckQuotesForErrors returns, and also
        ' when it raises an error that jumps to the handler below.
        Using progress As New FProgress(Me)
            m_presenter.OnCheckQuotesForErrors(progress)
        End Using

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxCheckQuotesButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Sends the custom checkbox state to the presenter, runs the export and records the outcome
    ''' for the Close button.
    ''' </summary>
    Private Sub uxExportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportButton.Click
        On Error GoTo ErrorHandler

        ' The checkbox state is pushed before OnExport so the export sees the current tick. The
        ' checkbox is only made visible for one provider name (see
        ' ShowCustomExportProviderExportMethod), but its Checked value is sent in every case.
        m_presenter.IsTalmelio(Me.uxExportToCustomCheckBox.Checked)
        ' OnExport's Boolean decides only what the Close button will report. Nothing here closes
        ' the form, so it stays open after both success and failure.
        If m_presenter.OnExport Then
            m_dialogResult = System.Windows.Forms.DialogResult.OK
        Else
            m_dialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the Export button, this handler leaves m_dialogResult alone, so a save-as on its own
    ''' does not change what Close reports.
    ''' </summary>
    Private Sub uxExportAsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportAsButton.Click
        On Error GoTo ErrorHandler

        ' The presenter can ask the view for a target path through TryGetQqeFilePathFromUser and,
        ' if needed, for permission through CanOverwriteFile.
        m_presenter.OnExportQqeFileAs()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportAsButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The presenter can get the folder from the user through TryGetExportFolderFromUser and show
    ''' it with ShowQqeFileExportFolder.
    ''' </summary>
    Private Sub uxExportToFileBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportToFileBrowseButton.Click
        On Error GoTo ErrorHandler

        m_presenter.OnBrowseForQqeFileExportFolder()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToFileBrowseButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The device-folder counterpart of the file-folder browse button; the presenter again chooses
    ''' and displays the folder.
    ''' </summary>
    Private Sub uxExportToDeviceBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportToDeviceBrowseButton.Click
        On Error GoTo ErrorHandler
        m_presenter.OnBrowseForMeasurementDeviceFileExportFolder()
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToDeviceBrowseButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The Preview button can only be clicked after the presenter has called EnablePreview. The
    ''' presenter can then hand the rows to PreviewExportResults.
    ''' </summary>
    Private Sub uxPreviewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxPreviewButton.Click
        On Error GoTo ErrorHandler

        m_presenter.OnPrintPreviewExportResults()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxPreviewButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The Print button is enabled only through EnablePrint. The presenter can send the rows to
    ''' PrintExportResults.
    ''' </summary>
    Private Sub uxPrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxPrintButton.Click
        On Error GoTo ErrorHandler

        m_presenter.OnPrintExportResults()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxPrintButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
#End Region


#Region "Form RadioButton Click Events"

    ''' <summary>
    ''' Click is handled rather than CheckedChanged, so when SelectExportMethod sets Checked in code
    ''' it does not call back into the presenter. Only the user's own choice is reported.
    ''' </summary>
    Private Sub uxExportToFileRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportToFileRadioButton.Click
        On Error GoTo ErrorHandler

        ' This button stands for ExportMethods.ToQqeFile, the same pairing SelectExportMethod uses
        ' in the other direction.
        m_presenter.OnSelectedExportMethodChanged(ExportMethods.ToQqeFile)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToFileRadioButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxExportToDeviceRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportToDeviceRadioButton.Click
        On Error GoTo ErrorHandler

        ' This button stands for ExportMethods.ToMeasurementDevice, matching SelectExportMethod.
        m_presenter.OnSelectedExportMethodChanged(ExportMethods.ToMeasurementDevice)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToDeviceRadioButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxExportToEmailRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportToEmailRadioButton.Click
        On Error GoTo ErrorHandler

        ' This button stands for ExportMethods.ToEmail. SelectExportMethod also checks it for any
        ' value it does not list.
        m_presenter.OnSelectedExportMethodChanged(ExportMethods.ToEmail)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToEmailRadioButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxExportToJwInternetRadioButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportToJwInternetRadioButton.Click
        On Error GoTo ErrorHandler

        ' uxExportToJwInternetRadioButton stands for the order web service method,
        ' ExportMethods.ToEltaVexOrderWebService.
        m_presenter.OnSelectedExportMethodChanged(ExportMethods.ToEltaVexOrderWebService)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToJwInternetRadioButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxExportToJwCustomPricingRadioButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxExportToJwCustomPricingRadioButton.Click
        On Error GoTo ErrorHandler

        ' uxExportToJwCustomPricingRadioButton stands for
        ' ExportMethods.ToEltaVexCustomPricingWebService.
        m_presenter.OnSelectedExportMethodChanged(ExportMethods.ToEltaVexCustomPricingWebService)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToJwCustomPricingRadioButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxExportToCustomRadioButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxExportToCustomRadioButton.Click
        On Error GoTo ErrorHandler

        ' This button stands for ExportMethods.ToCustomExportProvider. Its caption can carry the
        ' provider name set by ShowCustomExportProviderExportMethod.
        m_presenter.OnSelectedExportMethodChanged(ExportMethods.ToCustomExportProvider)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToCustomRadioButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
#End Region


#Region "Form TextBox Enter Events"

    ''' <summary>
    ''' Selects the whole folder path when the box is entered, so that typing replaces it, unless
    ''' the tested key states block this.
    ''' </summary>
    Private Sub uxExportToFileTextBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportToFileTextBox.Enter
        On Error GoTo ErrorHandler

        ' The bit mask tested below; &H8000 is 32768.
        Const HIGH_ORDER_BIT_FOR_INT68 As Int32 = &H8000

        ' The three GetKeyState results are combined with Or, so the &H8000 bit is set in num if
        ' it is set in any of them.
        Dim num As Int32 = UIManager.SystemFunctions.GetKeyState(&H1) Or UIManager.SystemFunctions.GetKeyState(&H4) Or UIManager.SystemFunctions.GetKeyState(&H2)
        ' The whole text is selected only when the bit is clear in all three states; otherwise the
        ' selection is left as entry made it. For example, states 0, 1 and 0 give num = 1, and 1
        ' And &H8000 = 0, so the text is selected. A state of &H8001 gives a nonzero result, so
        ' the selection is left unchanged.
        If (num And HIGH_ORDER_BIT_FOR_INT68) = 0 Then
            Me.uxExportToFileTextBox.SelectionStart = 0
            ' Set the start point
            Me.uxExportToFileTextBox.SelectionLength = Len(Me.uxExportToFileTextBox.Text)
            ' Select everything after that point
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToFileTextBox_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Sends the typed folder each time validation runs as focus leaves the box. e.Cancel is never
    ''' set, so focus always moves on, and the presenter can report problems through
    ''' ShowQqeFileExportFolderValidationMessage.
    ''' </summary>
    Private Sub uxExportToFileTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles uxExportToFileTextBox.Validating
        On Error GoTo ErrorHandler

        m_presenter.OnQqeFileExportFolderChanged(uxExportToFileTextBox.Text)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToFileTextBox_Validating(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Follows the same select-all rule as the file folder box, applied to the device folder box.
    ''' </summary>
    Private Sub uxExportToDeviceTextBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles uxExportToDeviceTextBox.Enter
        On Error GoTo ErrorHandler

        Const HIGH_ORDER_BIT_FOR_INT68 As Int32 = &H8000

        Dim num As Int32 = UIManager.SystemFunctions.GetKeyState(&H1) Or UIManager.SystemFunctions.GetKeyState(&H4) Or UIManager.SystemFunctions.GetKeyState(&H2)
        If (num And HIGH_ORDER_BIT_FOR_INT68) = 0 Then
            Me.uxExportToDeviceTextBox.SelectionStart = 0
            ' Set the start point
            Me.uxExportToDeviceTextBox.SelectionLength = Len(Me.uxExportToDeviceTextBox.Text)
            ' Select everything after that point
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToDeviceTextBox_Enter(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Handles Validated, which fires after validation completes, whereas the file box handles
    ''' Validating. Since nothing here cancels validation, the presenter hears about the device
    ''' folder after each validated focus exit.
    ''' </summary>
    Private Sub uxExportToDeviceTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxExportToDeviceTextBox.Validated
        On Error GoTo ErrorHandler

        m_presenter.OnMeasurementDeviceFileExportFolderChanged(uxExportToDeviceTextBox.Text)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxExportToDeviceTextBox_Validated(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
#End Region


#Region "DataGridView Events"

    ''' <summary>
    ''' Splits the grid's client width between the six columns by fixed shares, so the columns
    ''' always fill the visible area after a resize.
    ''' </summary>
    Private Sub uxQuotesDataGridView_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles uxQuotesDataGridView.Resize
        On Error GoTo ErrorHandler
        Dim rect As Rectangle = Me.uxQuotesDataGridView.ClientRectangle
        Dim width As Integer = rect.Width

        ' CType from Double rounds to the nearest integer, and a value exactly halfway rounds to
        ' the even neighbour. For width 103, 0.15 × 103 = 15.45 gives 15 and 0.17 × 103 = 17.51
        ' gives 18.
        Dim number As Integer = CType(((0.15 * width)), Int32)
        Dim project As Integer = CType(((0.17 * width)), Int32)
        Dim reference As Integer = CType(((0.17 * width)), Int32)
        Dim estDate As Integer = CType(((0.15 * width)), Int32)
        Dim totals As Integer = CType(((0.15 * width)), Int32)
        ' Status takes what is left after the five 15%/17% shares, minus 3 pixels, so it also
        ' absorbs their rounding. With width 1000: 150 + 170 + 170 + 150 + 150 = 790, and status =
        ' 1000 − 790 − 3 = 207.
        Dim status As Integer = width - number - project - reference - estDate - totals - 3

        ' The five fixed shares add up to 79% of the width, which leaves roughly 21% less 3 pixels
        ' for the status column.
        Me.uxQuoteNumberColumn.Width = number
        Me.uxProjectColumn.Width = project
        Me.uxReferenceColumn.Width = reference
        Me.uxEstDateColumn.Width = estDate
        Me.uxTotalsColumn.Width = totals
        Me.uxStatusColumn.Width = status

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.uxQuotesDataGridView_Resize(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub
#End Region


#Region "ExportWizard Form Implements"

#Region "View Implements"

    ''' <summary>
    ''' Shows a message in a task dialog whose icon depends on the message type the presenter
    ''' passes.
    ''' </summary>
    Private Sub ShowMessageToUser(ByVal message As String, ByVal type As Interfaces.Views.MessageTypes) Implements Interfaces.Views.IExportScreenView.ShowMessageToUser
        On Error GoTo ErrorHandler

        ' A type not listed in the Select Case keeps OkOnly, which carries no icon flag, so the
        ' message appears without an icon.
        Dim taskDialogType As MsgBoxStyle = MsgBoxStyle.OkOnly

        Select Case type
            Case Interfaces.Views.MessageTypes.Errors
                taskDialogType = MsgBoxStyle.Critical
            Case Interfaces.Views.MessageTypes.Warning
                taskDialogType = MsgBoxStyle.Exclamation
            Case Interfaces.Views.MessageTypes.Message
                taskDialogType = MsgBoxStyle.Information
        End Select

        ' The dialog is shown with the message text and the chosen style flags; its result is not
        ' used.
        CustomControls.TaskDialog.TaskDialog.Show(message, taskDialogType)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowMessageToUser(message,type)", New Object() {message, type}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Removes every row together with its quoteId tag. UpdateQuoteData finds nothing until
    ''' AddQuoteData has added rows again.
    ''' </summary>
    Private Sub ClearQuoteData() Implements Interfaces.Views.IExportScreenView.ClearQuoteData
        On Error GoTo ErrorHandler

        Me.uxQuotesDataGridView.Rows.Clear()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ClearExportData", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shared by AddQuoteData and UpdateQuoteData and has no error handler of its own, so its
    ''' errors go to the caller's On Error block. Cells are found through each column's Index, so
    ''' reordering the columns in the designer does not misplace values. Only the status cell gets
    ''' foreColor; the other cells keep the grid's default style.
    ''' </summary>
    Private Sub UpdateRowWithData(ByVal row As DataGridViewRow, ByVal quoteNumber As String, ByVal project As String, ByVal reference As String, ByVal estimatedDate As String, ByVal netTotal As String, ByVal status As String, ByVal foreColor As System.Drawing.Color)
        row.Cells(Me.uxQuoteNumberColumn.Index).Value = quoteNumber
        row.Cells(Me.uxProjectColumn.Index).Value = project
        row.Cells(Me.uxReferenceColumn.Index).Value = reference
        row.Cells(Me.uxTotalsColumn.Index).Value = netTotal
        row.Cells(Me.uxEstDateColumn.Index).Value = estimatedDate
        With row.Cells(Me.uxStatusColumn.Index)
            .Style.ForeColor = foreColor
            .Value = status
        End With
    End Sub

    Private Sub AddQuoteData(ByVal quoteId As Integer, ByVal quoteNumber As String, ByVal project As String, ByVal reference As String, ByVal estimatedDate As String, ByVal netTotal As String, ByVal status As String, ByVal foreColor As System.Drawing.Color) Implements Interfaces.Views.IExportScreenView.AddQuoteData
        On Error GoTo ErrorHandler

        ' Rows.Add() with no arguments appends an empty row and returns its index, which is then
        ' used to fetch the row itself.
        Dim newRow As DataGridViewRow = Me.uxQuotesDataGridView.Rows(Me.uxQuotesDataGridView.Rows.Add())
        ' The quote id in Tag is the only key UpdateQuoteData uses to find this row again. The
        ' displayed quote number plays no part in the lookup.
        newRow.Tag = quoteId
        UpdateRowWithData(newRow, quoteNumber, project, reference, estimatedDate, netTotal, status, foreColor)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_AddQuoteData(quoteId,quoteNumber,project,reference,estimatedDate,netTotal,status,foreColor)", New Object() {quoteId, quoteNumber, project, reference, estimatedDate, netTotal, status, foreColor}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub UpdateQuoteData(ByVal quoteId As Integer, ByVal quoteNumber As String, ByVal project As String, ByVal reference As String, ByVal estimatedDate As String, ByVal netTotal As String, ByVal status As String, ByVal foreColor As System.Drawing.Color) Implements Interfaces.Views.IExportScreenView.UpdateQuoteData
        On Error GoTo ErrorHandler

        ' A linear scan over all rows. The first row whose Tag equals quoteId is updated and the
        ' loop stops. With duplicate ids only the earliest row changes, and an id with no row
        ' changes nothing and raises no error.
        For Each row As DataGridViewRow In Me.uxQuotesDataGridView.Rows
            ' Rows whose Tag is Nothing are skipped before the Integer conversion, so rows not
            ' created by AddQuoteData are ignored.
            If Not row.Tag Is Nothing Then
                If CType(row.Tag, Integer) = quoteId Then
                    UpdateRowWithData(row, quoteNumber, project, reference, estimatedDate, netTotal, status, foreColor)
                    Exit For
                End If
            End If
        Next

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_UpdateQuoteData(quoteId,quoteNumber,project,reference,estimatedDate,netTotal,status,foreColor)", New Object() {quoteId, quoteNumber, project, reference, estimatedDate, netTotal, status, foreColor}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True with the chosen folder in exportFolder only when the user confirms with OK. Any
    ''' other dialog result returns False.
    ''' </summary>
    Private Function TryGetExportFolderFromUser(ByVal defaultFolderPath As String, ByRef exportFolder As String) As Boolean Implements Interfaces.Views.IExportScreenView.TryGetExportFolderFromUser
        ' Cleared first, so after a cancel the caller receives an empty string rather than
        ' whatever value it passed in.
        exportFolder = String.Empty
        ' Using disposes the folder dialog on both return paths.
        Using browser As New FolderBrowserDialog
            browser.ShowNewFolderButton = True
            browser.Description = My.Resources.I18nFExportWizard.SelectExportLocation
            browser.SelectedPath = defaultFolderPath
            ' RootFolder limits browsing to the tree under the desktop; SelectedPath, set above,
            ' preselects defaultFolderPath within it.
            browser.RootFolder = Environment.SpecialFolder.Desktop

            If browser.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
                Return False
            End If

            exportFolder = browser.SelectedPath
            Return True
        End Using

        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_TryGetExportFolderFromUser(defaultFolderPath,exportFolder)", New Object() {defaultFolderPath, exportFolder}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Function

    ''' <summary>
    ''' Asks whether an existing export file may be replaced and returns True only for an explicit
    ''' Yes.
    ''' </summary>
    Private Function CanOverwriteFile(ByVal fileName As String) As Boolean Implements Interfaces.Views.IExportScreenView.CanOverwriteFile
        On Error GoTo ErrorHandler

        ' The localized text receives the line break as {0} and the file name as {1}, so the
        ' resource string decides where the name appears.
        Dim taskDialogString As String = String.Format(My.Resources.I18nFExportWizard.TheFile_1_AlreadyExists_0_DoYouWishToOverwriteThisFile, vbNewLine, fileName)

        ' The dialog style combines the YesNo buttons with the Exclamation and Question flags. No,
        ' or any other result, returns False.
        If CustomControls.TaskDialog.TaskDialog.Show(taskDialogString, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Return True
        Else
            Return False
        End If

        Exit Function
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_CanOverwriteFile(fileName)", fileName, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Function

    ''' <summary>
    ''' A new ExportReportBuilder is made for each call, so no report state carries over from one
    ''' error check to the next.
    ''' </summary>
    Private Sub ShowQuoteErrorReport(ByVal errors As IQuoteListErrors) Implements Interfaces.Views.IExportScreenView.ShowQuoteErrorReport
        On Error GoTo ErrorHandler

        Dim reportBuilder As New Reports.ExportReportBuilder

        reportBuilder.ShowReport(errors)
        reportBuilder = Nothing

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowQuoteErrorReport(errors)", errors, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the export results into an ImportReportBuilder and shows it on screen. It differs from
    ''' PrintExportResults only in the final call.
    ''' </summary>
    Private Sub PreviewExportResults(ByVal quoteData As String(,)) Implements Interfaces.Views.IExportScreenView.PreviewExportResults
        On Error GoTo ErrorHandler

        Dim reportBuilder As New Reports.ImportReportBuilder
        ' The same arguments as in PrintExportResults: the two-dimensional row data, False and
        ' Nothing.
        reportBuilder.InitializeDataSource(quoteData, False, Nothing)

        reportBuilder.PreviewReport()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_PreviewExportResults(quoteData)", quoteData, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Builds the same report as PreviewExportResults but sends it straight to printing instead of
    ''' showing it.
    ''' </summary>
    Private Sub PrintExportResults(ByVal quoteData As String(,)) Implements Interfaces.Views.IExportScreenView.PrintExportResults
        On Error GoTo ErrorHandler

        Dim reportBuilder As New Reports.ImportReportBuilder
        reportBuilder.InitializeDataSource(quoteData, False, Nothing)

        reportBuilder.PrintReport()

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_PrintExportResults(quoteData)", quoteData, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Checks the radio button that matches the method the presenter chooses. Checking one button
    ''' in a group unchecks the others. Because only Click is handled, this does not call back into
    ''' the presenter.
    ''' </summary>
    Private Sub SelectExportMethod(ByVal exportMethod As ExportMethods) Implements Interfaces.Views.IExportScreenView.SelectExportMethod
        On Error GoTo ErrorHandler

        Select Case exportMethod
            Case ExportMethods.ToQqeFile
                Me.uxExportToFileRadioButton.Checked = True
            Case ExportMethods.ToMeasurementDevice
                Me.uxExportToDeviceRadioButton.Checked = True
            Case ExportMethods.ToEltaVexOrderWebService
                Me.uxExportToJwInternetRadioButton.Checked = True
            Case ExportMethods.ToEltaVexCustomPricingWebService
                Me.uxExportToJwCustomPricingRadioButton.Checked = True
            Case ExportMethods.ToCustomExportProvider
                Me.uxExportToCustomRadioButton.Checked = True
            ' ToEmail and any value not listed above fall here, so the email button is what a new
            ' or unexpected ExportMethods value selects.
            Case Else
                Me.uxExportToEmailRadioButton.Checked = True
        End Select

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_SelectExportMethod(exportMethod)", exportMethod, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Enabling uxTableLayoutPanel re-enables the controls inside it, and ControlBox = True brings
    ''' back the title-bar buttons. It undoes DisableView.
    ''' </summary>
    Private Sub EnableView() Implements Interfaces.Views.IExportScreenView.EnableView
        On Error GoTo ErrorHandler

        Me.uxTableLayoutPanel.Enabled = True
        Me.ControlBox = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableView", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Disabling the panel disables every control inside it at once, and ControlBox = False removes
    ''' the title-bar buttons. While the view is disabled the user can neither use the form nor
    ''' close it from the title bar.
    ''' </summary>
    Private Sub DisableView() Implements Interfaces.Views.IExportScreenView.DisableView
        On Error GoTo ErrorHandler

        Me.uxTableLayoutPanel.Enabled = False
        Me.ControlBox = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableView", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The Print and Preview buttons change Enabled only in this member and the three that follow,
    ''' so their state is set entirely by the presenter.
    ''' </summary>
    Private Sub EnablePrint() Implements Interfaces.Views.IExportScreenView.EnablePrint
        On Error GoTo ErrorHandler

        Me.uxPrintButton.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnablePrint", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub EnablePreview() Implements Interfaces.Views.IExportScreenView.EnablePreview
        On Error GoTo ErrorHandler

        Me.uxPreviewButton.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnablePreview", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub DisablePrint() Implements Interfaces.Views.IExportScreenView.DisablePrint
        On Error GoTo ErrorHandler

        Me.uxPrintButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisablePrint", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub DisablePreview() Implements Interfaces.Views.IExportScreenView.DisablePreview
        On Error GoTo ErrorHandler

        Me.uxPreviewButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisablePreview", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The Export button is enabled and disabled only through DisableExport and EnableExport.
    ''' </summary>
    Private Sub DisableExport() Implements Interfaces.Views.IExportScreenView.DisableExport
        On Error GoTo ErrorHandler

        Me.uxExportButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableExport", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub EnableExport() Implements Interfaces.Views.IExportScreenView.EnableExport
        On Error GoTo ErrorHandler

        Me.uxExportButton.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableExport", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' uxExportAsButton is also changed by EnableQqeFileExportMethod, DisableQqeFileExportMethod
    ''' and the file-method Hide/Show members, so whichever of these ran last decides its state.
    ''' </summary>
    Private Sub DisableExportAs() Implements Interfaces.Views.IExportScreenView.DisableExportAs
        On Error GoTo ErrorHandler

        Me.uxExportAsButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableExportAs", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Enables the extra checkbox whose Checked value the Export button sends to the presenter. Its
    ''' visibility is set only in ShowCustomExportProviderExportMethod.
    ''' </summary>
    Private Sub EnableCustomExportControls() Implements Interfaces.Views.IExportScreenView.EnableCustomExportControls
        On Error GoTo ErrorHandler

        Me.uxExportToCustomCheckBox.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableCustomExportControls", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Greys out the extra checkbox but keeps it visible when it is already shown; its last Checked
    ''' value is still sent on export.
    ''' </summary>
    Private Sub DisableCustomExportControls() Implements Interfaces.Views.IExportScreenView.DisableCustomExportControls
        On Error GoTo ErrorHandler

        Me.uxExportToCustomCheckBox.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableCustomExportControls", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub EnableExportAs() Implements Interfaces.Views.IExportScreenView.EnableExportAs
        On Error GoTo ErrorHandler

        Me.uxExportAsButton.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableExportAs", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Enables the radio button and Export As but not the folder label, text box and browse button.
    ''' Those follow EnableQqeFileExportMethodControls, so the method can be offered while its
    ''' folder inputs stay greyed out.
    ''' </summary>
    Private Sub EnableQqeFileExportMethod() Implements Interfaces.Views.IExportScreenView.EnableQqeFileExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToFileRadioButton.Enabled = True
        Me.uxExportAsButton.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableQqeFileExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Setting Text in code does not raise Validating, so the presenter is not notified of the
    ''' folder it has just supplied.
    ''' </summary>
    Private Sub ShowQqeFileExportFolder(ByVal exportFolderPath As String) Implements Interfaces.Views.IExportScreenView.ShowQqeFileExportFolder
        On Error GoTo ErrorHandler

        Me.uxExportToFileTextBox.Text = exportFolderPath

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowQqeFileExportFolder(exportFolderPath)", exportFolderPath, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Disables all five file-method controls, including Export As, in one call. Enabling them
    ''' again takes EnableQqeFileExportMethod together with EnableQqeFileExportMethodControls.
    ''' </summary>
    Private Sub DisableQqeFileExportMethod() Implements Interfaces.Views.IExportScreenView.DisableQqeFileExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToFileRadioButton.Enabled = False
        Me.uxExportToFileLabel.Enabled = False
        Me.uxExportToFileTextBox.Enabled = False
        Me.uxExportToFileBrowseButton.Enabled = False
        Me.uxExportAsButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableQqeFileExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Hides the five file-method controls. Visible and Enabled are separate, so each control keeps
    ''' its Enabled state and ShowQqeFileExportMethod brings it back unchanged.
    ''' </summary>
    Private Sub HideQqeFileExportMethod() Implements Interfaces.Views.IExportScreenView.HideQqeFileExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToFileRadioButton.Visible = False
        Me.uxExportToFileLabel.Visible = False
        Me.uxExportToFileTextBox.Visible = False
        Me.uxExportToFileBrowseButton.Visible = False
        Me.uxExportAsButton.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_HideQqeFileExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the same five controls that HideQqeFileExportMethod hides, without changing whether
    ''' they are enabled.
    ''' </summary>
    Private Sub ShowQqeFileExportMethod() Implements Interfaces.Views.IExportScreenView.ShowQqeFileExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToFileRadioButton.Visible = True
        Me.uxExportToFileLabel.Visible = True
        Me.uxExportToFileTextBox.Visible = True
        Me.uxExportToFileBrowseButton.Visible = True
        Me.uxExportAsButton.Visible = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowQqeFileExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Affects only the folder label, text box and browse button; the radio button and Export As
    ''' follow EnableQqeFileExportMethod.
    ''' </summary>
    Private Sub EnableQqeFileExportMethodControls() Implements Interfaces.Views.IExportScreenView.EnableQqeFileExportMethodControls
        On Error GoTo ErrorHandler

        Me.uxExportToFileLabel.Enabled = True
        Me.uxExportToFileTextBox.Enabled = True
        Me.uxExportToFileBrowseButton.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableQqeFileExportMethodControls", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Disables the folder inputs but leaves the file radio button and Export As as they were.
    ''' </summary>
    Private Sub DisableQqeFileExportMethodControls() Implements Interfaces.Views.IExportScreenView.DisableQqeFileExportMethodControls
        On Error GoTo ErrorHandler

        Me.uxExportToFileLabel.Enabled = False
        Me.uxExportToFileTextBox.Enabled = False
        Me.uxExportToFileBrowseButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableQqeFileExportMethodControls", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the file-folder error icon with the message as its tooltip. A message of Nothing or ""
    ''' hides the icon and clears the tooltip.
    ''' </summary>
    Private Sub ShowQqeFileExportFolderValidationMessage(ByVal message As String) Implements Interfaces.Views.IExportScreenView.ShowQqeFileExportFolderValidationMessage
        On Error GoTo ErrorHandler

        If String.IsNullOrEmpty(message) Then
            Me.uxExportToFileErrorPictureBox.Visible = False
            Me.ToolTip1.SetToolTip(Me.uxExportToFileErrorPictureBox, String.Empty)
        Else
            Me.uxExportToFileErrorPictureBox.Visible = True
            Me.ToolTip1.SetToolTip(Me.uxExportToFileErrorPictureBox, message)
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowQqeFileExportFolderValidationMessage(message)", message, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Returns True with the chosen path in filePath only when the user confirms with OK. Otherwise
    ''' it returns False and filePath stays empty.
    ''' </summary>
    Private Function TryGetQqeFilePathFromUser(ByVal defaultFilePath As String, ByVal defaultFileName As String, ByRef filePath As String) As Boolean Implements Interfaces.Views.IExportScreenView.TryGetQqeFilePathFromUser
        On Error GoTo ErrorHandler

        filePath = String.Empty

        Using fileDialog As New SaveFileDialog
            ' With AddExtension set below, a name typed without an extension gets the default one,
            ' so "Quotes" comes back as "Quotes.qqe".
            fileDialog.DefaultExt = ".qqe"
            fileDialog.Title = My.Resources.I18nFExportWizard.SaveExportedFileAs
            fileDialog.InitialDirectory = defaultFilePath
            fileDialog.FileName = defaultFileName
            fileDialog.Filter = My.Resources.I18nFExportWizard.QuickQuoteExportFilesFilter
            fileDialog.FilterIndex = 0
            fileDialog.AddExtension = True
            ' The dialog itself does not ask about existing files. This view offers
            ' CanOverwriteFile for that question.
            fileDialog.OverwritePrompt = False

            If fileDialog.ShowDialog(Me) <> DialogResult.OK Then
                Return False
            End If

            ' On OK, FileName holds the full path, including any extension the dialog added.
            filePath = fileDialog.FileName()
            Return True
        End Using

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_TryGetQqeFilePathFromUser(defaultFilePath,filePath)", New Object() {defaultFilePath, filePath}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Function

    ''' <summary>
    ''' Enables only the device radio button and hides its error icon; the folder label, box and
    ''' browse button follow EnableMeasurementDeviceFileExportMethodControls.
    ''' </summary>
    Private Sub EnableMeasurementDeviceFileExportMethod() Implements Interfaces.Views.IExportScreenView.EnableMeasurementDeviceFileExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToDeviceRadioButton.Enabled = True
        uxExportToDeviceErrorPictureBox.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableMeasurementDeviceFileExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Setting Text in code raises neither Validating nor Validated, so
    ''' OnMeasurementDeviceFileExportFolderChanged is not called for this value.
    ''' </summary>
    Private Sub ShowMeasurementDeviceFileExportFolder(ByVal exportFolderPath As String) Implements Interfaces.Views.IExportScreenView.ShowMeasurementDeviceFileExportFolder
        On Error GoTo ErrorHandler

        Me.uxExportToDeviceTextBox.Text = exportFolderPath

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowMeasurementDeviceFileExportFolder(exportFolderPath)", exportFolderPath, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Disables the device radio button and its folder inputs. The device method has no Export As
    ''' counterpart to disable.
    ''' </summary>
    Private Sub DisableMeasurementDeviceFileExportMethod() Implements Interfaces.Views.IExportScreenView.DisableMeasurementDeviceFileExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToDeviceRadioButton.Enabled = False
        Me.uxExportToDeviceLabel.Enabled = False
        Me.uxExportToDeviceTextBox.Enabled = False
        Me.uxExportToDeviceBrowseButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableMeasurementDeviceFileExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Hides the four device-method controls and leaves their Enabled state as it was. The error
    ''' icon is not touched here.
    ''' </summary>
    Private Sub HideMeasurementDeviceFileExportMethod() Implements Interfaces.Views.IExportScreenView.HideMeasurementDeviceFileExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToDeviceRadioButton.Visible = False
        Me.uxExportToDeviceLabel.Visible = False
        Me.uxExportToDeviceTextBox.Visible = False
        Me.uxExportToDeviceBrowseButton.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_HideMeasurementDeviceFileExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Brings back the four controls HideMeasurementDeviceFileExportMethod hides, without changing
    ''' whether they are enabled.
    ''' </summary>
    Private Sub ShowMeasurementDeviceFileExportMethod() Implements Interfaces.Views.IExportScreenView.ShowMeasurementDeviceFileExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToDeviceRadioButton.Visible = True
        Me.uxExportToDeviceLabel.Visible = True
        Me.uxExportToDeviceTextBox.Visible = True
        Me.uxExportToDeviceBrowseButton.Visible = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowMeasurementDeviceFileExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the file-method version, enabling the device folder inputs also hides the device
    ''' error icon, so a message shown earlier disappears until the presenter reports it again.
    ''' </summary>
    Private Sub EnableMeasurementDeviceFileExportMethodControls() Implements Interfaces.Views.IExportScreenView.EnableMeasurementDeviceFileExportMethodControls
        On Error GoTo ErrorHandler

        Me.uxExportToDeviceLabel.Enabled = True
        Me.uxExportToDeviceTextBox.Enabled = True
        Me.uxExportToDeviceBrowseButton.Enabled = True
        uxExportToDeviceErrorPictureBox.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableQqeFileExportMethodControls", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Disabling the device folder inputs hides the device error icon as well, so a greyed-out
    ''' method shows no stale error.
    ''' </summary>
    Private Sub DisableMeasurementDeviceFileExportMethodControls() Implements Interfaces.Views.IExportScreenView.DisableMeasurementDeviceFileExportMethodControls
        On Error GoTo ErrorHandler

        Me.uxExportToDeviceLabel.Enabled = False
        Me.uxExportToDeviceTextBox.Enabled = False
        Me.uxExportToDeviceBrowseButton.Enabled = False
        uxExportToDeviceErrorPictureBox.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableMeasurementDeviceFileExportMethodControls", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The device counterpart of ShowQqeFileExportFolderValidationMessage: a message of Nothing or
    ''' "" hides the icon and clears its tooltip; anything else shows both.
    ''' </summary>
    Private Sub ShowMeasurementDeviceFileExportFolderValidationMessage(ByVal message As String) Implements Interfaces.Views.IExportScreenView.ShowMeasurementDeviceFileExportFolderValidationMessage
        On Error GoTo ErrorHandler

        If String.IsNullOrEmpty(message) Then
            Me.uxExportToDeviceErrorPictureBox.Visible = False
            Me.ToolTip1.SetToolTip(Me.uxExportToDeviceErrorPictureBox, String.Empty)
        Else
            Me.uxExportToDeviceErrorPictureBox.Visible = True
            Me.ToolTip1.SetToolTip(Me.uxExportToDeviceErrorPictureBox, message)
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowMeasurementDeviceFileExportFolderValidationMessage(message)", message, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The email method has only its radio button, so enabling, disabling, hiding and showing it
    ''' each change just that one control.
    ''' </summary>
    Private Sub EnableEmailExportMethod() Implements Interfaces.Views.IExportScreenView.EnableEmailExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToEmailRadioButton.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableEmailExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub DisableEmailExportMethod() Implements Interfaces.Views.IExportScreenView.DisableEmailExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToEmailRadioButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableEmailExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub HideEmailExportMethod() Implements Interfaces.Views.IExportScreenView.HideEmailExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToEmailRadioButton.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableEmailExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub ShowEmailExportMethod() Implements Interfaces.Views.IExportScreenView.ShowEmailExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToEmailRadioButton.Visible = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowEmailExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The view sends the email through EmailFunctions.SendEmail and reports the outcome back to
    ''' the presenter: True calls OnEmailSent and False calls OnEmailCancelled. The presenter learns
    ''' the result through these callbacks rather than a return value.
    ''' </summary>
    Private Sub ShowEmailToUser(destinations As String, subject As String, attachments As List(Of String)) Implements Views.IExportScreenView.ShowEmailToUser
        On Error GoTo ErrorHandler

        If EmailFunctions.SendEmail(destinations, subject, attachments, True) Then
            m_presenter.OnEmailSent()
        Else
            m_presenter.OnEmailCancelled()
        End If

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowEmailToUser(destinations,subject,attachments)", New Object() {destinations, subject, attachments}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' The order web service method has only a radio button and no error icon, so these four
    ''' members each change just that button.
    ''' </summary>
    Private Sub EnableEltaVexOrderWebServiceExportMethod() Implements Interfaces.Views.IExportScreenView.EnableEltaVexOrderWebServiceExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToJwInternetRadioButton.Enabled = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableEltaVexOrderWebServiceExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub DisableEltaVexOrderWebServiceExportMethod() Implements Interfaces.Views.IExportScreenView.DisableEltaVexOrderWebServiceExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToJwInternetRadioButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableEltaVexOrderWebServiceExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub HideEltaVexOrderWebServiceExportMethod() Implements Interfaces.Views.IExportScreenView.HideEltaVexOrderWebServiceExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToJwInternetRadioButton.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_HideEltaVexOrderWebServiceExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub ShowEltaVexOrderWebServiceExportMethod() Implements Interfaces.Views.IExportScreenView.ShowEltaVexOrderWebServiceExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToJwInternetRadioButton.Visible = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowEltaVexOrderWebServiceExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Enabling the custom pricing method also hides its error icon, so an earlier validation
    ''' message does not remain after it is re-enabled.
    ''' </summary>
    Private Sub EnableEltaVexCustomPricingWebServiceExportMethod() Implements Views.IExportScreenView.EnableEltaVexCustomPricingWebServiceExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToJwCustomPricingRadioButton.Enabled = True
        Me.uxExportToJwCustomPricingErrorPictureBox.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableEltaVexCustomPricingWebServiceExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Disabling leaves the error icon as it is, so a validation message shown before stays visible
    ''' on the greyed-out button.
    ''' </summary>
    Private Sub DisableEltaVexCustomPricingWebServiceExportMethod() Implements Views.IExportScreenView.DisableEltaVexCustomPricingWebServiceExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToJwCustomPricingRadioButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableEltaVexCustomPricingWebServiceExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Hides the radio button together with its error icon, so no stray icon remains where the
    ''' method used to be.
    ''' </summary>
    Private Sub HideEltaVexCustomPricingWebServiceExportMethod() Implements Views.IExportScreenView.HideEltaVexCustomPricingWebServiceExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToJwCustomPricingRadioButton.Visible = False
        Me.uxExportToJwCustomPricingErrorPictureBox.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_HideEltaVexCustomPricingWebServiceExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Showing the method also hides the error icon. The icon appears again only after
    ''' ShowEltaVexCustomPricingWebServiceValidationMessage receives a non-empty message.
    ''' </summary>
    Private Sub ShowEltaVexCustomPricingWebServiceExportMethod() Implements Views.IExportScreenView.ShowEltaVexCustomPricingWebServiceExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToJwCustomPricingRadioButton.Visible = True
        Me.uxExportToJwCustomPricingErrorPictureBox.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowEltaVexCustomPricingWebServiceExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub ShowEltaVexCustomPricingWebServiceValidationMessage(message As String) Implements Views.IExportScreenView.ShowEltaVexCustomPricingWebServiceValidationMessage
        On Error GoTo ErrorHandler

        ' The icon is visible exactly when the message is not Nothing or "", and the tooltip is
        ' set to the message as given.
        Me.uxExportToJwCustomPricingErrorPictureBox.Visible = Not String.IsNullOrEmpty(message)
        Me.ToolTip1.SetToolTip(Me.uxExportToJwCustomPricingErrorPictureBox, message)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowEltaVexCustomPricingWebServiceValidationMessage", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub


    ''' <summary>
    ''' Unlike the other Enable members, this one also makes the radio button visible, so a single
    ''' call both shows and enables the custom provider method and hides its error icon.
    ''' </summary>
    Private Sub EnableCustomExportProviderExportMethod() Implements Views.IExportScreenView.EnableCustomExportProviderExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToCustomRadioButton.Visible = True
        Me.uxExportToCustomRadioButton.Enabled = True
        Me.uxExportToCustomErrorPictureBox.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_EnableCustomExportProviderExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Greys out the custom provider button but leaves its caption, visibility and error icon
    ''' unchanged.
    ''' </summary>
    Private Sub DisableCustomExportProviderExportMethod() Implements Views.IExportScreenView.DisableCustomExportProviderExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToCustomRadioButton.Enabled = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_DisableCustomExportProviderExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Hides the radio button and its error icon. The extra checkbox is a separate control and
    ''' keeps its visibility.
    ''' </summary>
    Private Sub HideCustomExportProviderExportMethod() Implements Views.IExportScreenView.HideCustomExportProviderExportMethod
        On Error GoTo ErrorHandler

        Me.uxExportToCustomRadioButton.Visible = False
        Me.uxExportToCustomErrorPictureBox.Visible = False

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_HideCustomExportProviderExportMethod", Nothing, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the custom provider button, with the provider's name in its caption when one is given.
    ''' </summary>
    Private Sub ShowCustomExportProviderExportMethod(providerName As String) Implements Views.IExportScreenView.ShowCustomExportProviderExportMethod
        On Error GoTo ErrorHandler

        If Not String.IsNullOrEmpty(providerName) Then
            ' For example, a provider name "Abc" gives the caption "Custom (Abc)". A name of
            ' Nothing or "" keeps the current caption, which may be the one set by an earlier
            ' call.
            Me.uxExportToCustomRadioButton.Text = String.Format("Custom ({0})", providerName)
        End If
        Me.uxExportToCustomRadioButton.Visible = True

        ' Only an exact "Talmelio" name shows the extra checkbox. Nothing here hides it again, so
        ' it stays visible after a later call with a different name.
        If providerName = "Talmelio" Then uxExportToCustomCheckBox.Visible = True

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowCustomExportProviderExportMethod(providerName)", providerName, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Shows the custom provider error icon only for a message that is not Nothing or "", and uses
    ''' the message as the icon's tooltip.
    ''' </summary>
    Private Sub ShowCustomExportProviderValidationMessage(message As String) Implements Views.IExportScreenView.ShowCustomExportProviderValidationMessage
        On Error GoTo ErrorHandler

        Me.uxExportToCustomErrorPictureBox.Visible = Not String.IsNullOrEmpty(message)
        Me.ToolTip1.SetToolTip(Me.uxExportToCustomErrorPictureBox, message)

        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then
            Resume
        End If
        HuntERR31.HuntERR31.ErrorIn("FExportWizard.IExportScreenView_ShowCustomExportProviderValidationMessage(message)", message, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Asks whether quotes that failed to reach the web service should be sent by email. It returns
    ''' True only when the user answers Yes. It has no error handler, so errors go back to the
    ''' caller.
    ''' </summary>
    Private Function AskUserIfWebServiceTransferFailuresShouldBeTransferredViaEmail(failedQuoteNumbers As List(Of String)) As Boolean Implements Views.IExportScreenView.AskUserIfWebServiceTransferFailuresShouldBeTransferredViaEmail
        ' An empty list returns False without showing any dialog.
        If failedQuoteNumbers.Count = 0 Then Return False

        Dim quoteNumberDialogString As String = String.Empty
        Dim dialogInstructionsString As String = String.Empty

        ' With one failure the quote number goes into the main instruction and the content area
        ' stays empty.
        If failedQuoteNumbers.Count = 1 Then
            dialogInstructionsString = String.Format("The quote {0} could not be transferred to EltaVex.  Would you like to send it via email?", failedQuoteNumbers(0))
            quoteNumberDialogString = String.Empty
        Else
            ' With several failures the instruction is generic, and the numbers are listed in the
            ' content area below it.
            dialogInstructionsString = "The quotes listed below could not be transferred to EltaVex.  Would you like to send them via email?"

            Dim sb As New Text.StringBuilder
            For Each quoteNumber As String In failedQuoteNumbers
                ' A line break is added before every number except the first, so the list has no
                ' blank first line. For example, "Q1" and "Q2" become "Q1", a line break and "Q2".
                If sb.Length > 0 Then sb.AppendLine()
                sb.Append(quoteNumber)
            Next

            quoteNumberDialogString = sb.ToString
            sb = Nothing
        End If

        ' The dialog uses the application's product name as its title, an information icon and
        ' plain Yes/No buttons rather than command links.
        Dim dialog As CustomControls.TaskDialog.TaskDialog = New CustomControls.TaskDialog.TaskDialog()
        dialog.MainInstruction = dialogInstructionsString
        dialog.Content = quoteNumberDialogString
        dialog.WindowTitle = My.Application.Info.ProductName
        dialog.MainIcon = CustomControls.TaskDialog.TaskDialogIcon.Information
        dialog.UseCommandLinks = False
        dialog.CommonButtons = CustomControls.TaskDialog.TaskDialogCommonButtons.Yes Or CustomControls.TaskDialog.TaskDialogCommonButtons.No

        ' Only Yes returns True; No or closing the dialog returns False.
        If dialog.Show(Me) = DialogResult.Yes Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Shows errorMessage as the main instruction of a dialog with only an OK button and an empty
    ''' content area. It returns True when the dialog reports OK and False for any other result. It
    ''' has no error handler of its own.
    ''' </summary>
    Private Function ShowCustomMessageIfWebServiceTransferFailures(errorMessage As String) As Boolean Implements Views.IExportScreenView.ShowCustomMessageIfWebServiceTransferFailures

        Dim quotesTransferErrorsCustomMessageString As String = String.Empty
        Dim quotesTransferErrorsCustomMessageStringTitle As String = String.Empty


        quotesTransferErrorsCustomMessageString = String.Empty

        Dim dialog As CustomControls.TaskDialog.TaskDialog = New CustomControls.TaskDialog.TaskDialog()
        dialog.MainInstruction = errorMessage
        dialog.Content = quotesTransferErrorsCustomMessageString
        dialog.WindowTitle = My.Application.Info.ProductName
        dialog.MainIcon = CustomControls.TaskDialog.TaskDialogIcon.Information
        dialog.UseCommandLinks = False
        dialog.CommonButtons = CustomControls.TaskDialog.TaskDialogCommonButtons.OK

        If dialog.Show(Me) = DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function AskUserIfExportToEltaVexIsOk() As Boolean Implements Views.IExportScreenView.AskUserIfExportToEltaVexIsOk
        Dim message As MsgBoxResult = MiscFunctions.DontShowThisMessageTaskDialog(My.Resources.I18nFExportWizard.VerifyExportToJW, My.Resources.I18nFExportWizard.VerifyJWExport, False, My.Resources.I18nFExportWizard.Proceed)
        ' Yes, Ok and Retry all count as consent. Any other result from the dialog means the
        ' export to EltaVex does not go ahead.
        Return message = MsgBoxResult.Yes Or message = MsgBoxResult.Ok Or message = MsgBoxResult.Retry
    End Function

#End Region

#End Region

End Class
