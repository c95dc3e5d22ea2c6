<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FQuotesDbBackupOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FQuotesDbBackupOptions))
        Me.uxOKButton = New System.Windows.Forms.Button()
        Me.uxQuoteDatabaseBackupFolderDialogButton = New System.Windows.Forms.Button()
        Me.uxBackupLocationTextbox = New System.Windows.Forms.TextBox()
        Me.uxBackupFrequencyComboBox = New System.Windows.Forms.ComboBox()
        Me.uxBackupLocationLabel = New System.Windows.Forms.Label()
        Me.uxNoAutomaticBackupRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxBackupPeriodicallyRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxBackupEveryExitRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxBackupFrequencyLabel = New System.Windows.Forms.Label()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'uxOKButton
        '
        Me.uxOKButton.AccessibleDescription = Nothing
        Me.uxOKButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxOKButton, "uxOKButton")
        Me.uxOKButton.BackgroundImage = Nothing
        Me.uxOKButton.Font = Nothing
        Me.uxOKButton.Name = "uxOKButton"
        Me.uxOKButton.UseVisualStyleBackColor = True
        '
        'uxQuoteDatabaseBackupFolderDialogButton
        '
        Me.uxQuoteDatabaseBackupFolderDialogButton.AccessibleDescription = Nothing
        Me.uxQuoteDatabaseBackupFolderDialogButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxQuoteDatabaseBackupFolderDialogButton, "uxQuoteDatabaseBackupFolderDialogButton")
        Me.uxQuoteDatabaseBackupFolderDialogButton.AutoEllipsis = True
        Me.uxQuoteDatabaseBackupFolderDialogButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxQuoteDatabaseBackupFolderDialogButton.BackgroundImage = Nothing
        Me.uxQuoteDatabaseBackupFolderDialogButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuoteDatabaseBackupFolderDialogButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxQuoteDatabaseBackupFolderDialogButton.Name = "uxQuoteDatabaseBackupFolderDialogButton"
        Me.uxQuoteDatabaseBackupFolderDialogButton.UseVisualStyleBackColor = True
        '
        'uxBackupLocationTextbox
        '
        Me.uxBackupLocationTextbox.AccessibleDescription = Nothing
        Me.uxBackupLocationTextbox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxBackupLocationTextbox, "uxBackupLocationTextbox")
        Me.uxBackupLocationTextbox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxBackupLocationTextbox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.uxBackupLocationTextbox.BackgroundImage = Nothing
        Me.uxBackupLocationTextbox.Font = Nothing
        Me.uxBackupLocationTextbox.Name = "uxBackupLocationTextbox"
        '
        'uxBackupFrequencyComboBox
        '
        Me.uxBackupFrequencyComboBox.AccessibleDescription = Nothing
        Me.uxBackupFrequencyComboBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxBackupFrequencyComboBox, "uxBackupFrequencyComboBox")
        Me.uxBackupFrequencyComboBox.BackgroundImage = Nothing
        Me.uxBackupFrequencyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxBackupFrequencyComboBox.Font = Nothing
        Me.uxBackupFrequencyComboBox.FormattingEnabled = True
        Me.uxBackupFrequencyComboBox.Items.AddRange(New Object() {resources.GetString("uxBackupFrequencyComboBox.Items"), resources.GetString("uxBackupFrequencyComboBox.Items1"), resources.GetString("uxBackupFrequencyComboBox.Items2"), resources.GetString("uxBackupFrequencyComboBox.Items3")})
        Me.uxBackupFrequencyComboBox.Name = "uxBackupFrequencyComboBox"
        '
        'uxBackupLocationLabel
        '
        Me.uxBackupLocationLabel.AccessibleDescription = Nothing
        Me.uxBackupLocationLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxBackupLocationLabel, "uxBackupLocationLabel")
        Me.uxBackupLocationLabel.Font = Nothing
        Me.uxBackupLocationLabel.Name = "uxBackupLocationLabel"
        '
        'uxNoAutomaticBackupRadioButton
        '
        Me.uxNoAutomaticBackupRadioButton.AccessibleDescription = Nothing
        Me.uxNoAutomaticBackupRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxNoAutomaticBackupRadioButton, "uxNoAutomaticBackupRadioButton")
        Me.uxNoAutomaticBackupRadioButton.BackgroundImage = Nothing
        Me.uxNoAutomaticBackupRadioButton.Font = Nothing
        Me.uxNoAutomaticBackupRadioButton.Name = "uxNoAutomaticBackupRadioButton"
        Me.uxNoAutomaticBackupRadioButton.TabStop = True
        Me.uxNoAutomaticBackupRadioButton.UseVisualStyleBackColor = True
        '
        'uxBackupPeriodicallyRadioButton
        '
        Me.uxBackupPeriodicallyRadioButton.AccessibleDescription = Nothing
        Me.uxBackupPeriodicallyRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxBackupPeriodicallyRadioButton, "uxBackupPeriodicallyRadioButton")
        Me.uxBackupPeriodicallyRadioButton.BackgroundImage = Nothing
        Me.uxBackupPeriodicallyRadioButton.Font = Nothing
        Me.uxBackupPeriodicallyRadioButton.Name = "uxBackupPeriodicallyRadioButton"
        Me.uxBackupPeriodicallyRadioButton.TabStop = True
        Me.uxBackupPeriodicallyRadioButton.UseVisualStyleBackColor = True
        '
        'uxBackupEveryExitRadioButton
        '
        Me.uxBackupEveryExitRadioButton.AccessibleDescription = Nothing
        Me.uxBackupEveryExitRadioButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxBackupEveryExitRadioButton, "uxBackupEveryExitRadioButton")
        Me.uxBackupEveryExitRadioButton.BackgroundImage = Nothing
        Me.uxBackupEveryExitRadioButton.Font = Nothing
        Me.uxBackupEveryExitRadioButton.Name = "uxBackupEveryExitRadioButton"
        Me.uxBackupEveryExitRadioButton.TabStop = True
        Me.uxBackupEveryExitRadioButton.UseVisualStyleBackColor = True
        '
        'uxBackupFrequencyLabel
        '
        Me.uxBackupFrequencyLabel.AccessibleDescription = Nothing
        Me.uxBackupFrequencyLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxBackupFrequencyLabel, "uxBackupFrequencyLabel")
        Me.uxBackupFrequencyLabel.Font = Nothing
        Me.uxBackupFrequencyLabel.Name = "uxBackupFrequencyLabel"
        '
        'uxCancelButton
        '
        Me.uxCancelButton.AccessibleDescription = Nothing
        Me.uxCancelButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.BackgroundImage = Nothing
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.Font = Nothing
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'FQuotesDbBackupOptions
        '
        Me.AcceptButton = Me.uxOKButton
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxQuoteDatabaseBackupFolderDialogButton)
        Me.Controls.Add(Me.uxBackupFrequencyLabel)
        Me.Controls.Add(Me.uxBackupLocationTextbox)
        Me.Controls.Add(Me.uxBackupLocationLabel)
        Me.Controls.Add(Me.uxBackupFrequencyComboBox)
        Me.Controls.Add(Me.uxOKButton)
        Me.Controls.Add(Me.uxBackupEveryExitRadioButton)
        Me.Controls.Add(Me.uxBackupPeriodicallyRadioButton)
        Me.Controls.Add(Me.uxNoAutomaticBackupRadioButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FQuotesDbBackupOptions"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxOKButton As System.Windows.Forms.Button
    Private WithEvents uxBackupFrequencyComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxQuoteDatabaseBackupFolderDialogButton As System.Windows.Forms.Button
    Private WithEvents uxBackupFrequencyLabel As System.Windows.Forms.Label
    Private WithEvents uxBackupEveryExitRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxNoAutomaticBackupRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxBackupPeriodicallyRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxBackupLocationLabel As System.Windows.Forms.Label
    Private WithEvents uxBackupLocationTextbox As System.Windows.Forms.TextBox
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
End Class
