' A modal dialog that checks the quote database and then the customer database for needed updates,
' and runs each update through an updater obtained from the order engine. RunUpdate shows the form
' once per database that needs updating, and reuses the same instance for the second run. The
' Update button attaches the updater's events and starts UpdateAsync. Those events come back on
' another thread and are re-invoked on the form's thread. The completion and error handlers set
' m_dialogResult and clear m_isRunning, and the Close button and FormClosing both consult these
' two fields to decide whether the dialog may close and with which result.
Imports EltaVex.QuickQuote.CustomControls.TaskDialog
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public Class FUpdateDatabase

#Region " Private Declarations "

    Private m_config As Interfaces.IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
    Private m_orderEngine As IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private m_updater As IDatabaseUpdater
    ''' <summary>
    ''' Result recorded by the updater's completion or error handler; None means no update has
    ''' finished yet, which the Close button and FormClosing use to decide whether closing is
    ''' allowed.
    ''' </summary>
    Private m_dialogResult As DialogResult = DialogResult.None
    Private m_canClose As Boolean = True 'Allow the user to close (and not update the DB).
    ''' <summary>
    ''' True from the start of UpdateAsync until the completed or error event arrives; while set,
    ''' every close attempt is refused.
    ''' </summary>
    Private m_isRunning As Boolean = False

    ''' <summary>
    ''' Delegate types matching the updater handlers, so each handler can re-invoke itself on the
    ''' form's thread with the same arguments.
    ''' </summary>
    Private Delegate Sub DatabaseUpdateProgressIncrementDelegate(ByVal sender As Object, ByVal e As EventArgs)
    Private Delegate Sub DatabaseUpdateStatusChangedDelegate(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs)

#End Region 'Private Declarations

#Region " Constructors "

    Public Sub New(ByVal canClose As Boolean)
        Me.New()
        ' Me.New() runs first and resets m_canClose to True, so this assignment must come after it
        ' to take effect.
        m_canClose = canClose
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        UIManager.FormFunctions.CenterForm(Me)
        UIManager.FormFunctions.LoadStandardIcon(Me)
        Me.Text = String.Format(My.Resources.I18nFUpdateDatabase._0_DatabaseUpdateManager, m_config.ProductName)


        'Hide the status text box; the current action text box shows the latest step.
        uxStatusTextBox.Visible = False
        ' Shrinks the form by the box height plus the gap between the Close button's bottom and
        ' the box's top, e.g. box height 150, top 200 and button bottom 190 give 160;
        ' ShowStatusTextBox uses the same formula, so expanding and shrinking stay symmetric.
        Me.Height -= (uxStatusTextBox.Height + (uxStatusTextBox.Top - uxCloseButton.Bottom))
        m_canClose = True
    End Sub

#End Region 'Constructors

#Region " Public Methods "

    Public Function RunUpdate() As Boolean
        Return RunUpdate(Nothing)
    End Function

    ''' <summary>
    ''' Returns True when neither database needed an update, or when every dialog shown ended with
    ''' DialogResult.OK; otherwise returns False.
    ''' </summary>
    Public Function RunUpdate(ByVal owner As IWin32Window) As Boolean
        Dim updateNeeded As Boolean = False
        Dim message As String = String.Empty
        Dim showWarning As Boolean = True
        Dim steps As Integer = 0
        Dim result As Boolean = False

        ' The four locals are read after this call, so the check's results come back through them.
        m_orderEngine.CheckForQuoteDbUpdates(updateNeeded, message, showWarning, steps)
        ' An update that is needed but has showWarning False cannot be run from here: a critical
        ' message is shown, the dialog is never opened, and the result is False.
        If updateNeeded = True AndAlso showWarning = False Then
            TaskDialog.Show(String.Format("{0}{1}{1}{2}{3}", message, Environment.NewLine, MyQuickQuoteContainerProperty.QQContainer.Configuration.ProductName, My.Resources.I18nFUpdateDatabase.WillNowShutDown), MsgBoxStyle.Critical, My.Resources.I18nFUpdateDatabase.QuoteDatabaseCannotBeUpdated)
            result = False
        ElseIf updateNeeded = True Then
            If m_canClose = True Then
                uxDescriptionLabel.Text = String.Format(My.Resources.I18nFUpdateDatabase.ClickUpdateToContinueOrClickCloseToExit_2_, Environment.NewLine, Trim(message), MyQuickQuoteContainerProperty.QQContainer.Configuration.ProductName)
            Else
                uxDescriptionLabel.Text = String.Format(My.Resources.I18nFUpdateDatabase.ClickUpdateToContinue, Environment.NewLine, Trim(message))
            End If
            uxCurrentActionTextBox.Visible = False
            uxCurrentActionLabel.Visible = False
            uxStatusTextBox.Visible = False
            uxProgressBar.Visible = False
            ' The step count reported by the check becomes the bar's upper bound;
            ' OnProgressIncrement never goes past it.
            uxProgressBar.Maximum = steps
            uxProgressBar.Value = 0
            m_updater = m_orderEngine.GetQuoteDbUpdater
            ' ShowDialog blocks until the form closes; OK only comes back after a successful
            ' completion event and a click on the Close button.
            result = (ShowDialog(owner) = DialogResult.OK)
        Else
            result = True
        End If
        ' The customer database is checked only after the quote step succeeded or was not needed.
        If result = True Then
            m_orderEngine.CheckForCustomerDbUpdates(updateNeeded, message, showWarning, steps)
            If updateNeeded = True AndAlso showWarning = False Then
                TaskDialog.Show(String.Format("{0}{1}{1}{2}{3}", message, Environment.NewLine, MyQuickQuoteContainerProperty.QQContainer.Configuration.ProductName, My.Resources.I18nFUpdateDatabase.WillNowShutDown), MsgBoxStyle.Critical, My.Resources.I18nFUpdateDatabase.CustomerDatabaseCannotBeUpdated)
                result = False
            ElseIf updateNeeded = True Then
                uxDescriptionLabel.Text = message
                uxStatusTextBox.Text = String.Empty
                ' Clears the OK left from the quote run; without this, the Close button could
                ' return OK before the customer update has run.
                m_dialogResult = DialogResult.None
                ' The completion handler hid this button after the quote run, so it is restored
                ' here for the second run.
                uxUpdateButton.Visible = True
                uxUpdateButton.Text = "Update"
                uxCloseButton.Text = My.Resources.I18nFUpdateDatabase.Close
                uxProgressBar.Maximum = steps
                uxProgressBar.Value = 0
                m_updater = m_orderEngine.GetCustomerDbUpdater
                result = (ShowDialog(owner) = DialogResult.OK)
            Else
                result = True
            End If
        End If
        Return result
    End Function

#End Region 'Public Methods

#Region " Private Methods "

    Private Sub uxUpdateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxUpdateButton.Click
        ' Any error jumps to the handler below, which reports it and does not rethrow.
        On Error GoTo ErrorHandler

        ' The first click starts the update; clicks while it runs only toggle the details box.
        If Not m_isRunning Then
            If m_updater Is Nothing Then
                TaskDialog.Show(My.Resources.I18nFUpdateDatabase.ADatabaseUpdaterWasNotFoundTheDatabaseUpdateCannotBePerformed, MsgBoxStyle.Exclamation, m_config.ProductName)
                Exit Sub
            End If

            AddHandler m_updater.ProgressIncrement, AddressOf OnProgressIncrement
            AddHandler m_updater.StatusCompleted, AddressOf OnUpdateStatusCompleted
            AddHandler m_updater.StatusError, AddressOf OnUpdateStatusError
            AddHandler m_updater.StatusUpdate, AddressOf OnUpdateStatusUpdate

            'Turn off the close button while the update is running.
            uxCloseButton.Enabled = False
            uxDescriptionLabel.Text = String.Format(My.Resources.I18nFUpdateDatabase.ThisProcessCanTakeAConsiderableAmountOfTimeDependingOnTheSizeOfTheDatabaseAndTheSpeedOfYourComputer_0__0_WARNINGTerminatingQuickQuoteDuringTheUpdateProcessMayDamageYourQuotesDatabase, Environment.NewLine)
            uxCurrentActionLabel.Visible = True
            uxCurrentActionTextBox.Visible = True
            uxStatusTextBox.Visible = False
            uxProgressBar.Visible = True
            uxUpdateButton.Text = My.Resources.I18nFUpdateDatabase.DetailsExpand
            ' Set before UpdateAsync, so events that arrive early and any close attempt already
            ' see the running state.
            m_isRunning = True
            m_updater.UpdateAsync()
        Else
            'Update is already running, so this button shows and hides the status text box.
            If Not uxStatusTextBox.Visible Then
                uxUpdateButton.Text = My.Resources.I18nFUpdateDatabase.DetailsShrink
                ShowStatusTextBox(True)
            Else
                uxUpdateButton.Text = My.Resources.I18nFUpdateDatabase.DetailsExpand
                ShowStatusTextBox(False)
            End If
        End If

        Exit Sub
ErrorHandler:
        ' When ErrMustStop returns True, Resume re-executes the statement that failed.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FUpdateDatabase.uxUpdateButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub uxCloseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxCloseButton.Click
        On Error GoTo ErrorHandler
        ' Clicks are ignored while an update runs.
        If Not m_isRunning Then
            ' When m_canClose is False, closing is only allowed once the updater has produced a
            ' result.
            If m_canClose OrElse m_dialogResult <> DialogResult.None Then
                If m_dialogResult = DialogResult.None Then
                    ' Closing without an update gives Cancel, which makes RunUpdate return False.
                    Me.DialogResult = DialogResult.Cancel
                Else
                    Me.DialogResult = m_dialogResult
                End If
                Me.Close()
            End If
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FUpdateDatabase.uxCloseButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ' The updater raises these on its own thread. The form's handle decides: under Mono a hidden
    ' control that has no handle yet answers that no invoke is required.
    Private Sub OnProgressIncrement(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrorHandler
        ' If the call came from another thread, it is re-run on the form's thread with Invoke, and
        ' this call stops.
        If InvokeRequired Then
            Invoke(New DatabaseUpdateProgressIncrementDelegate(AddressOf OnProgressIncrement), sender, e)
            Exit Sub
        End If
        ' Increments beyond the step count are dropped, because ProgressBar rejects a Value above
        ' Maximum.
        If uxProgressBar.Value < uxProgressBar.Maximum Then
            uxProgressBar.Value += 1
            uxProgressBar.Refresh()
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FUpdateDatabase.OnProgressIncrement(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnUpdateStatusCompleted(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs)
        On Error GoTo ErrorHandler
        If InvokeRequired Then
            Invoke(New DatabaseUpdateStatusChangedDelegate(AddressOf OnUpdateStatusCompleted), sender, e)
            Exit Sub
        End If
        AddToStatusText(String.Format("{0}{1}", Environment.NewLine, e.StatusMessage))
        ' The bar is filled on completion, even if fewer increments arrived than steps.
        uxProgressBar.Value = uxProgressBar.Maximum
        If e.UpdateCompletedSuccessfully Then
            m_dialogResult = DialogResult.OK
        Else
            m_dialogResult = DialogResult.Cancel
        End If
        ' Cleared before the buttons change, so the Close button and FormClosing now allow closing
        ' with m_dialogResult.
        m_isRunning = False
        uxDescriptionLabel.Text = String.Format(If(e.UpdateCompletedSuccessfully, My.Resources.I18nFUpdateDatabase.TheDatabaseWasSuccessfullyUpdatedClickContinueToOpen_0_, My.Resources.I18nFUpdateDatabase.TheDatabaseCouldNotBeUpdatedClickExitToClose_0_), MyQuickQuoteContainerProperty.QQContainer.Configuration.ProductName)
        ' The Close button becomes the only way forward, and it returns m_dialogResult through
        ' uxCloseButton_Click.
        uxCloseButton.Text = If(e.UpdateCompletedSuccessfully, My.Resources.I18nFUpdateDatabase._Continue, My.Resources.I18nFUpdateDatabase._Exit)
        uxCloseButton.Enabled = True
        uxCurrentActionTextBox.Visible = False
        uxCurrentActionLabel.Visible = False
        uxProgressBar.Visible = False
        ' Hidden so the update cannot be started again; RunUpdate shows it again before the
        ' customer run.
        uxUpdateButton.Visible = False
        ShowStatusTextBox(False)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FUpdateDatabase.OnUpdateStatusCompleted(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnUpdateStatusError(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs)
        On Error GoTo ErrorHandler
        If InvokeRequired Then
            Invoke(New DatabaseUpdateStatusChangedDelegate(AddressOf OnUpdateStatusError), sender, e)
            Exit Sub
        End If
        AddToStatusText(String.Format("{0}{1}", Environment.NewLine, e.StatusMessage))
        ' Any error ends the run with Cancel, so RunUpdate returns False and the customer step is
        ' skipped.
        m_dialogResult = DialogResult.Cancel
        m_isRunning = False
        uxDescriptionLabel.Text = String.Format(My.Resources.I18nFUpdateDatabase.TheDatabaseCouldNotBeUpdatedClickExitToClose_0_, MyQuickQuoteContainerProperty.QQContainer.Configuration.ProductName)
        uxCloseButton.Text = My.Resources.I18nFUpdateDatabase._Exit
        uxCloseButton.Enabled = True
        ' The button is disabled here instead of hidden, which also stops the details toggle.
        uxUpdateButton.Enabled = False
        ShowStatusTextBox(False)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FUpdateDatabase.OnUpdateStatusError(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub OnUpdateStatusUpdate(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs)
        On Error GoTo ErrorHandler
        If InvokeRequired Then
            Invoke(New DatabaseUpdateStatusChangedDelegate(AddressOf OnUpdateStatusUpdate), sender, e)
            Exit Sub
        End If
        ' Intermediate messages only add text; they change no state.
        AddToStatusText(e.StatusMessage)
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FUpdateDatabase.OnUpdateStatusUpdate(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Appends a line to the details box, scrolls it to the end, and mirrors the same text into the
    ''' current-action box, which is the one visible while the details are collapsed.
    ''' </summary>
    Private Sub AddToStatusText(ByVal text As String)
        uxStatusTextBox.Text &= text & Environment.NewLine
        ' Placing the caret at the end before ScrollToCaret keeps the newest line in view.
        uxStatusTextBox.SelectionStart = Len(uxStatusTextBox.Text)
        uxStatusTextBox.SelectionLength = 0
        uxStatusTextBox.ScrollToCaret()
        uxStatusTextBox.Refresh()

        uxCurrentActionTextBox.Text = text

    End Sub

    ''' <summary>
    ''' Also covers closing from the title bar and the close that follows setting DialogResult in
    ''' uxCloseButton_Click.
    ''' </summary>
    Private Sub FUpdateDatabase_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        On Error GoTo ErrorHandler
        If m_isRunning Then
            e.Cancel = True
        Else
            If m_canClose = False Then
                ' This is a comparison: the close is cancelled only while no result has been
                ' recorded.
                e.Cancel = m_dialogResult = DialogResult.None
            End If
        End If
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FUpdateDatabase.FormClosing(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub FUpdateDatabase_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler
        ' Makes sure both buttons start enabled when the form loads.
        uxCloseButton.Enabled = True
        uxUpdateButton.Enabled = True
        Exit Sub
ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FUpdateDatabase.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    Private Sub ShowStatusTextBox(ByVal show As Boolean)
        ' The height changes only when the visibility actually flips, so repeated calls do not
        ' grow or shrink the form twice.
        If show AndAlso Not uxStatusTextBox.Visible Then
            uxStatusTextBox.Visible = True
            Me.Height += (uxStatusTextBox.Height + (uxStatusTextBox.Top - uxCloseButton.Bottom))
        ElseIf Not show AndAlso uxStatusTextBox.Visible Then
            uxStatusTextBox.Visible = False
            Me.Height -= (uxStatusTextBox.Height + (uxStatusTextBox.Top - uxCloseButton.Bottom))
        End If
    End Sub

#End Region 'Private Methods

End Class
