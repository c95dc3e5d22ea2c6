<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FImportContacts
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FImportContacts))
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxShowImportInformation = New System.Windows.Forms.RadioButton()
        Me.uxPreImportedRecordsDataGridView = New System.Windows.Forms.DataGridView()
        Me.uxShowAllRecordsRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxErrorsOnlyRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxImportContactsButton = New System.Windows.Forms.Button()
        Me.uxDisplayLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel.SuspendLayout()
        CType(Me.uxPreImportedRecordsDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxShowImportInformation, 2, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxPreImportedRecordsDataGridView, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxShowAllRecordsRadioButton, 1, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxErrorsOnlyRadioButton, 0, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCancelButton, 4, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxImportContactsButton, 3, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxDisplayLabel, 0, 2)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'uxShowImportInformation
        '
        resources.ApplyResources(Me.uxShowImportInformation, "uxShowImportInformation")
        Me.uxShowImportInformation.Name = "uxShowImportInformation"
        Me.uxShowImportInformation.TabStop = True
        Me.uxShowImportInformation.UseVisualStyleBackColor = True
        '
        'uxPreImportedRecordsDataGridView
        '
        Me.uxPreImportedRecordsDataGridView.AllowUserToAddRows = False
        Me.uxPreImportedRecordsDataGridView.AllowUserToDeleteRows = False
        Me.uxPreImportedRecordsDataGridView.AllowUserToResizeRows = False
        resources.ApplyResources(Me.uxPreImportedRecordsDataGridView, "uxPreImportedRecordsDataGridView")
        Me.uxPreImportedRecordsDataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.uxPreImportedRecordsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxPreImportedRecordsDataGridView, 5)
        Me.uxPreImportedRecordsDataGridView.Name = "uxPreImportedRecordsDataGridView"
        Me.uxPreImportedRecordsDataGridView.RowHeadersVisible = False
        '
        'uxShowAllRecordsRadioButton
        '
        resources.ApplyResources(Me.uxShowAllRecordsRadioButton, "uxShowAllRecordsRadioButton")
        Me.uxShowAllRecordsRadioButton.Name = "uxShowAllRecordsRadioButton"
        Me.uxShowAllRecordsRadioButton.TabStop = True
        Me.uxShowAllRecordsRadioButton.UseVisualStyleBackColor = True
        '
        'uxErrorsOnlyRadioButton
        '
        resources.ApplyResources(Me.uxErrorsOnlyRadioButton, "uxErrorsOnlyRadioButton")
        Me.uxErrorsOnlyRadioButton.Name = "uxErrorsOnlyRadioButton"
        Me.uxErrorsOnlyRadioButton.TabStop = True
        Me.uxErrorsOnlyRadioButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxImportContactsButton
        '
        resources.ApplyResources(Me.uxImportContactsButton, "uxImportContactsButton")
        Me.uxImportContactsButton.Name = "uxImportContactsButton"
        Me.uxImportContactsButton.UseVisualStyleBackColor = True
        '
        'uxDisplayLabel
        '
        resources.ApplyResources(Me.uxDisplayLabel, "uxDisplayLabel")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxDisplayLabel, 2)
        Me.uxDisplayLabel.Name = "uxDisplayLabel"
        '
        'FImportContacts
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FImportContacts"
        Me.ShowInTaskbar = False
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        CType(Me.uxPreImportedRecordsDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents uxTableLayoutPanel As TableLayoutPanel
    Friend WithEvents uxPreImportedRecordsDataGridView As DataGridView
    Friend WithEvents uxShowAllRecordsRadioButton As RadioButton
    Friend WithEvents uxErrorsOnlyRadioButton As RadioButton
    Friend WithEvents uxCancelButton As Button
    Friend WithEvents uxImportContactsButton As Button
    Friend WithEvents uxDisplayLabel As Label
    Friend WithEvents uxShowImportInformation As RadioButton
End Class
