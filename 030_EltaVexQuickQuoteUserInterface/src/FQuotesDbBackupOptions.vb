' A dialog for choosing the quotes database's automatic backup schedule and backup folder. Load
' turns the stored day count into a radio button and a frequency choice, and fills the folder box.
' The change handlers and the folder picker call UpdateUI to keep the frequency list and the OK
' button in step with the choices. The OK handler turns the choices back into a day count and a
' folder, and writes them to the shared settings. Every handler routes errors to the HuntERR31
' handler.
Imports System.IO
Class FQuotesDbBackupOptions

    ''' <summary>
    ''' Stays True until Load has filled every control, so change events raised while loading do not
    ''' reach UpdateUI.
    ''' </summary>
    Private m_loading As Boolean = True

    ''' <summary>
    ''' Our local settings object.
    ''' </summary>
    Private m_settings As Interfaces.ISettings = QQContainer.Settings

    ''' <summary>
    ''' Updates the UI Enabled property of various controls.
    ''' </summary>
    Private Sub UpdateUI()

        On Error GoTo errHandler

        If Me.uxBackupPeriodicallyRadioButton.Checked Then
            Me.uxBackupFrequencyComboBox.Enabled = True
            Me.uxBackupFrequencyComboBox.BackColor = SystemColors.Window
        Else
            Me.uxBackupFrequencyComboBox.Enabled = False
            Me.uxBackupFrequencyComboBox.BackColor = SystemColors.Control
        End If

        ' OK is enabled only if the folder in the text box exists and no periodic backup is chosen
        ' without a frequency. For example, with Periodically checked and no list entry selected,
        ' OK stays disabled even when the folder exists.
        Me.uxOKButton.Enabled = Not ((Me.uxBackupFrequencyComboBox.SelectedIndex < 0 AndAlso
            Me.uxBackupPeriodicallyRadioButton.Checked) OrElse
            Not Directory.Exists(Me.uxBackupLocationTextbox.Text))
        Exit Sub

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuotesDbBackupOptions.UpdateUI", Nothing, EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Loads the FQuotesDbBackupOptions form
    ''' </summary>
    Private Sub FQuotesDbBackupOptions_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        On Error GoTo errHandler

        ' The stored day count picks the controls: 1, 2, 7 and 14 select list entries 0 to 3, and
        ' 0 means a backup on every exit. Any other value, such as -1 or 30, checks the
        ' no-automatic-backup option.
        Select Case QQContainer.Settings.DaysBetweenBackups
            Case 1
                Me.uxBackupPeriodicallyRadioButton.Checked = True
                Me.uxBackupFrequencyComboBox.SelectedIndex = 0
            Case 2
                Me.uxBackupPeriodicallyRadioButton.Checked = True
                Me.uxBackupFrequencyComboBox.SelectedIndex = 1
            Case 7
                Me.uxBackupPeriodicallyRadioButton.Checked = True
                Me.uxBackupFrequencyComboBox.SelectedIndex = 2
            Case 14
                Me.uxBackupPeriodicallyRadioButton.Checked = True
                Me.uxBackupFrequencyComboBox.SelectedIndex = 3
            Case 0
                Me.uxBackupEveryExitRadioButton.Checked = True
            Case Else
                Me.uxNoAutomaticBackupRadioButton.Checked = True
        End Select

        ' The folder is taken from the saved backup folder first, then from the folder of the
        ' MIDEVIOOrderEngineMDBBackup file, and last from the folder of the MIDEVIOOrderEngineMDB file.
        If Directory.Exists(Me.m_settings.QuoteDatabaseBackupFolder) Then
            Me.uxBackupLocationTextbox.Text = Me.m_settings.QuoteDatabaseBackupFolder
        ElseIf File.Exists(Me.m_settings.MIDEVIOOrderEngineMDBBackup) Then
            Me.uxBackupLocationTextbox.Text = Path.GetDirectoryName(Me.m_settings.MIDEVIOOrderEngineMDBBackup)
        Else
            Me.uxBackupLocationTextbox.Text = Path.GetDirectoryName(Me.m_settings.MIDEVIOOrderEngineMDB)
        End If

        ' Clears the flag and then runs UpdateUI once, now that the folder text is filled in. If
        ' the fallback folder does not exist, OK starts disabled.
        m_loading = False
        UpdateUI()
        Exit Sub

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuotesDbBackupOptions.Load(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)
    End Sub

    ''' <summary>
    ''' Also handles the frequency list's SelectedIndexChanged, so changing the frequency re-checks
    ''' the OK button too.
    ''' </summary>
    Private Sub OnRadioButton_CheckedChanged(sender As System.Object, e As System.EventArgs) _
        Handles uxBackupPeriodicallyRadioButton.CheckedChanged, uxBackupFrequencyComboBox.SelectedIndexChanged,
        uxBackupEveryExitRadioButton.CheckedChanged, uxNoAutomaticBackupRadioButton.CheckedChanged

        On Error GoTo errHandler

        If m_loading Then Exit Sub

        UpdateUI()
        Exit Sub

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuotesDbBackupOptions.OnRadioButton_CheckedChanged(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxQuoteDatabaseBackupFolderDialogButton_Click(sender As Object, e As System.EventArgs) Handles uxQuoteDatabaseBackupFolderDialogButton.Click

        On Error GoTo errHandler

        Using folderDialog As New System.Windows.Forms.FolderBrowserDialog()
            folderDialog.Description = My.Resources.I18nFQuotesDbBackupOptions.SelectTheFolderForCreatingQuotesDatabaseBackups
            ' The picker opens at the current folder if it exists, otherwise at the application's
            ' directory.
            If Directory.Exists(Me.uxBackupLocationTextbox.Text) Then
                folderDialog.SelectedPath = Me.uxBackupLocationTextbox.Text
            Else
                folderDialog.SelectedPath = My.Application.Info.DirectoryPath
            End If

            If folderDialog.ShowDialog(Me) = DialogResult.OK Then
                Me.uxBackupLocationTextbox.Text = folderDialog.SelectedPath
                ' Setting the text here fires no handler in this class, so UpdateUI is called
                ' directly to re-check the OK button against the new folder.
                UpdateUI()
            End If
        End Using
        Exit Sub

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuotesDbBackupOptions.uxQuoteDatabaseBackupFolderDialogButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

    Private Sub uxOKButton_Click(sender As System.Object, e As System.EventArgs) Handles uxOKButton.Click

        Dim backupFrequency As Integer

        On Error GoTo errHandler

        ' This is the reverse of the mapping in Load: -1 means no automatic backup, 0 means every
        ' exit, and list entries 0 to 3 give 1, 2, 7 or 14 days. UpdateUI keeps OK disabled while
        ' Periodically has no entry selected.
        If Me.uxNoAutomaticBackupRadioButton.Checked Then
            backupFrequency = -1
        ElseIf Me.uxBackupEveryExitRadioButton.Checked Then
            backupFrequency = 0
        ElseIf Me.uxBackupFrequencyComboBox.SelectedIndex = 0 Then
            backupFrequency = 1
        ElseIf Me.uxBackupFrequencyComboBox.SelectedIndex = 1 Then
            backupFrequency = 2
        ElseIf Me.uxBackupFrequencyComboBox.SelectedIndex = 2 Then
            backupFrequency = 7
        ElseIf Me.uxBackupFrequencyComboBox.SelectedIndex = 3 Then
            backupFrequency = 14
        End If

        QQContainer.Settings.DaysBetweenBackups = backupFrequency
        QQContainer.Settings.QuoteDatabaseBackupFolder = Me.uxBackupLocationTextbox.Text
        ' Keeps the existing backup file name and moves it into the chosen folder. For example, a
        ' backup path of Old\Quotes.bak with the folder Bk becomes Bk\Quotes.bak.
        QQContainer.Settings.MIDEVIOOrderEngineMDBBackup = Path.Combine(Me.uxBackupLocationTextbox.Text, Path.GetFileName(QQContainer.Settings.MIDEVIOOrderEngineMDBBackup))

        ' The settings are written only on this path, and the OK result tells the caller that they
        ' changed.
        Me.DialogResult = DialogResult.OK
        Me.Close()
        Exit Sub

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("FQuotesDbBackupOptions.uxOKButton_Click(sender,e)", New Object() {sender, e}, EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        UIManager.ErrorFunctions.HandleError(True, Nothing)

    End Sub

End Class
