<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FItemTemplates
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FItemTemplates))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxRevertButton = New System.Windows.Forms.Button
        Me.uxDeleteButton = New System.Windows.Forms.Button
        Me.uxCopyButton = New System.Windows.Forms.Button
        Me.uxRenameButton = New System.Windows.Forms.Button
        Me.uxNewButton = New System.Windows.Forms.Button
        Me.uxCatalogsComboBox = New System.Windows.Forms.ComboBox
        Me.uxTemplatesListView = New System.Windows.Forms.ListView
        Me.uxTemplatesListViewColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ilsProfiles = New System.Windows.Forms.ImageList(Me.components)
        Me.uxOkButton = New System.Windows.Forms.Button
        Me.uxCancelButton = New System.Windows.Forms.Button
        Me.uxApplyButton = New System.Windows.Forms.Button
        Me.uxDebugButton = New System.Windows.Forms.Button
        Me.uxTemplatesLabel = New System.Windows.Forms.Label
        Me.uxAttributesPanelRight = New AttributesPanel
        Me.uxAttributesPanelLeft = New AttributesPanel
        Me.SuspendLayout()
        '
        'uxRevertButton
        '
        Me.uxRevertButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxRevertButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxRevertButton, "uxRevertButton")
        Me.uxRevertButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxRevertButton.Name = "uxRevertButton"
        Me.ToolTip1.SetToolTip(Me.uxRevertButton, resources.GetString("uxRevertButton.ToolTip"))
        Me.uxRevertButton.UseVisualStyleBackColor = True
        '
        'uxDeleteButton
        '
        Me.uxDeleteButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxDeleteButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxDeleteButton, "uxDeleteButton")
        Me.uxDeleteButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDeleteButton.Name = "uxDeleteButton"
        Me.ToolTip1.SetToolTip(Me.uxDeleteButton, resources.GetString("uxDeleteButton.ToolTip"))
        Me.uxDeleteButton.UseVisualStyleBackColor = True
        '
        'uxCopyButton
        '
        Me.uxCopyButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCopyButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCopyButton, "uxCopyButton")
        Me.uxCopyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCopyButton.Name = "uxCopyButton"
        Me.ToolTip1.SetToolTip(Me.uxCopyButton, resources.GetString("uxCopyButton.ToolTip"))
        Me.uxCopyButton.UseVisualStyleBackColor = True
        '
        'uxRenameButton
        '
        Me.uxRenameButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxRenameButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxRenameButton, "uxRenameButton")
        Me.uxRenameButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxRenameButton.Name = "uxRenameButton"
        Me.ToolTip1.SetToolTip(Me.uxRenameButton, resources.GetString("uxRenameButton.ToolTip"))
        Me.uxRenameButton.UseVisualStyleBackColor = True
        '
        'uxNewButton
        '
        Me.uxNewButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxNewButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxNewButton, "uxNewButton")
        Me.uxNewButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNewButton.Name = "uxNewButton"
        Me.ToolTip1.SetToolTip(Me.uxNewButton, resources.GetString("uxNewButton.ToolTip"))
        Me.uxNewButton.UseVisualStyleBackColor = True
        '
        'uxCatalogsComboBox
        '
        Me.uxCatalogsComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCatalogsComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCatalogsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.uxCatalogsComboBox, "uxCatalogsComboBox")
        Me.uxCatalogsComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCatalogsComboBox.Name = "uxCatalogsComboBox"
        '
        'uxTemplatesListView
        '
        Me.uxTemplatesListView.BackColor = System.Drawing.SystemColors.Window
        Me.uxTemplatesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.uxTemplatesListViewColumnHeader1})
        resources.ApplyResources(Me.uxTemplatesListView, "uxTemplatesListView")
        Me.uxTemplatesListView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxTemplatesListView.HideSelection = False
        Me.uxTemplatesListView.LabelEdit = True
        Me.uxTemplatesListView.MultiSelect = False
        Me.uxTemplatesListView.Name = "uxTemplatesListView"
        Me.uxTemplatesListView.SmallImageList = Me.ilsProfiles
        Me.uxTemplatesListView.UseCompatibleStateImageBehavior = False
        Me.uxTemplatesListView.View = System.Windows.Forms.View.Details
        '
        'uxTemplatesListViewColumnHeader1
        '
        resources.ApplyResources(Me.uxTemplatesListViewColumnHeader1, "uxTemplatesListViewColumnHeader1")
        '
        'ilsProfiles
        '
        Me.ilsProfiles.ImageStream = CType(resources.GetObject("ilsProfiles.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsProfiles.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ilsProfiles.Images.SetKeyName(0, "")
        Me.ilsProfiles.Images.SetKeyName(1, "")
        Me.ilsProfiles.Images.SetKeyName(2, "")
        Me.ilsProfiles.Images.SetKeyName(3, "")
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCancelButton.CausesValidation = False
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxApplyButton
        '
        resources.ApplyResources(Me.uxApplyButton, "uxApplyButton")
        Me.uxApplyButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxApplyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxApplyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxApplyButton.Name = "uxApplyButton"
        Me.uxApplyButton.UseVisualStyleBackColor = True
        '
        'uxDebugButton
        '
        Me.uxDebugButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxDebugButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxDebugButton, "uxDebugButton")
        Me.uxDebugButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDebugButton.Name = "uxDebugButton"
        Me.uxDebugButton.UseVisualStyleBackColor = True
        '
        'uxTemplatesLabel
        '
        resources.ApplyResources(Me.uxTemplatesLabel, "uxTemplatesLabel")
        Me.uxTemplatesLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxTemplatesLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxTemplatesLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxTemplatesLabel.Name = "uxTemplatesLabel"
        Me.uxTemplatesLabel.Tag = "Stored item &templates:"
        '
        'uxAttributesPanelRight
        '
        resources.ApplyResources(Me.uxAttributesPanelRight, "uxAttributesPanelRight")
        Me.uxAttributesPanelRight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxAttributesPanelRight.HeaderText = "Header"
        Me.uxAttributesPanelRight.Name = "uxAttributesPanelRight"
        Me.uxAttributesPanelRight.ShowHeader = False
        '
        'uxAttributesPanelLeft
        '
        resources.ApplyResources(Me.uxAttributesPanelLeft, "uxAttributesPanelLeft")
        Me.uxAttributesPanelLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxAttributesPanelLeft.HeaderText = "Header"
        Me.uxAttributesPanelLeft.Name = "uxAttributesPanelLeft"
        Me.uxAttributesPanelLeft.ShowHeader = False
        '
        'FItemTemplates
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxCatalogsComboBox)
        Me.Controls.Add(Me.uxTemplatesListView)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxApplyButton)
        Me.Controls.Add(Me.uxAttributesPanelRight)
        Me.Controls.Add(Me.uxAttributesPanelLeft)
        Me.Controls.Add(Me.uxDebugButton)
        Me.Controls.Add(Me.uxRevertButton)
        Me.Controls.Add(Me.uxDeleteButton)
        Me.Controls.Add(Me.uxCopyButton)
        Me.Controls.Add(Me.uxRenameButton)
        Me.Controls.Add(Me.uxNewButton)
        Me.Controls.Add(Me.uxTemplatesLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "FItemTemplates"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxCatalogsComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxTemplatesListViewColumnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents uxTemplatesListView As System.Windows.Forms.ListView
    Private WithEvents ilsProfiles As System.Windows.Forms.ImageList
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxApplyButton As System.Windows.Forms.Button
    Private WithEvents uxAttributesPanelRight As AttributesPanel
    Private WithEvents uxAttributesPanelLeft As AttributesPanel
    Private WithEvents uxDebugButton As System.Windows.Forms.Button
    Private WithEvents uxRevertButton As System.Windows.Forms.Button
    Private WithEvents uxDeleteButton As System.Windows.Forms.Button
    Private WithEvents uxCopyButton As System.Windows.Forms.Button
    Private WithEvents uxRenameButton As System.Windows.Forms.Button
    Private WithEvents uxNewButton As System.Windows.Forms.Button
    Private WithEvents uxTemplatesLabel As System.Windows.Forms.Label
End Class
