<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FPartNumberLookup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FPartNumberLookup))
        Me.uxPartNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxDescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.uxSearchButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxPartNumberListView = New System.Windows.Forms.ListView()
        Me._uxPartNumberListView_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._uxPartNumberListView_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._uxPartNumberListView_ColumnHeader_3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._uxPartNumberListView_ColumnHeader_4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._uxPartNumberListView_ColumnHeader_5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._uxPartNumberListView_ColumnHeader_6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxBookCodeFilterFrame = New System.Windows.Forms.GroupBox()
        Me.uxPartNumberLabel = New System.Windows.Forms.Label()
        Me.uxDescriptionLabel = New System.Windows.Forms.Label()
        Me.uxBookCodeFilterFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxPartNumberTextBox
        '
        Me.uxPartNumberTextBox.AcceptsReturn = True
        Me.uxPartNumberTextBox.AccessibleDescription = Nothing
        Me.uxPartNumberTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxPartNumberTextBox, "uxPartNumberTextBox")
        Me.uxPartNumberTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxPartNumberTextBox.BackgroundImage = Nothing
        Me.uxPartNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxPartNumberTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPartNumberTextBox.Name = "uxPartNumberTextBox"
        '
        'uxDescriptionTextBox
        '
        Me.uxDescriptionTextBox.AcceptsReturn = True
        Me.uxDescriptionTextBox.AccessibleDescription = Nothing
        Me.uxDescriptionTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxDescriptionTextBox, "uxDescriptionTextBox")
        Me.uxDescriptionTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxDescriptionTextBox.BackgroundImage = Nothing
        Me.uxDescriptionTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxDescriptionTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDescriptionTextBox.Name = "uxDescriptionTextBox"
        '
        'uxSearchButton
        '
        Me.uxSearchButton.AccessibleDescription = Nothing
        Me.uxSearchButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxSearchButton, "uxSearchButton")
        Me.uxSearchButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxSearchButton.BackgroundImage = Nothing
        Me.uxSearchButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxSearchButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxSearchButton.Name = "uxSearchButton"
        Me.uxSearchButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        Me.uxCancelButton.AccessibleDescription = Nothing
        Me.uxCancelButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCancelButton.BackgroundImage = Nothing
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        Me.uxOkButton.AccessibleDescription = Nothing
        Me.uxOkButton.AccessibleName = Nothing
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOkButton.BackgroundImage = Nothing
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxPartNumberListView
        '
        Me.uxPartNumberListView.AccessibleDescription = Nothing
        Me.uxPartNumberListView.AccessibleName = Nothing
        resources.ApplyResources(Me.uxPartNumberListView, "uxPartNumberListView")
        Me.uxPartNumberListView.BackColor = System.Drawing.SystemColors.Window
        Me.uxPartNumberListView.BackgroundImage = Nothing
        Me.uxPartNumberListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._uxPartNumberListView_ColumnHeader_1, Me._uxPartNumberListView_ColumnHeader_2, Me._uxPartNumberListView_ColumnHeader_3, Me._uxPartNumberListView_ColumnHeader_4, Me._uxPartNumberListView_ColumnHeader_5, Me._uxPartNumberListView_ColumnHeader_6})
        Me.uxPartNumberListView.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxPartNumberListView.FullRowSelect = True
        Me.uxPartNumberListView.HideSelection = False
        Me.uxPartNumberListView.MultiSelect = False
        Me.uxPartNumberListView.Name = "uxPartNumberListView"
        Me.uxPartNumberListView.UseCompatibleStateImageBehavior = False
        Me.uxPartNumberListView.View = System.Windows.Forms.View.Details
        '
        '_uxPartNumberListView_ColumnHeader_1
        '
        resources.ApplyResources(Me._uxPartNumberListView_ColumnHeader_1, "_uxPartNumberListView_ColumnHeader_1")
        '
        '_uxPartNumberListView_ColumnHeader_2
        '
        resources.ApplyResources(Me._uxPartNumberListView_ColumnHeader_2, "_uxPartNumberListView_ColumnHeader_2")
        '
        '_uxPartNumberListView_ColumnHeader_3
        '
        resources.ApplyResources(Me._uxPartNumberListView_ColumnHeader_3, "_uxPartNumberListView_ColumnHeader_3")
        '
        '_uxPartNumberListView_ColumnHeader_4
        '
        resources.ApplyResources(Me._uxPartNumberListView_ColumnHeader_4, "_uxPartNumberListView_ColumnHeader_4")
        '
        '_uxPartNumberListView_ColumnHeader_5
        '
        resources.ApplyResources(Me._uxPartNumberListView_ColumnHeader_5, "_uxPartNumberListView_ColumnHeader_5")
        '
        '_uxPartNumberListView_ColumnHeader_6
        '
        resources.ApplyResources(Me._uxPartNumberListView_ColumnHeader_6, "_uxPartNumberListView_ColumnHeader_6")
        '
        'uxBookCodeFilterFrame
        '
        Me.uxBookCodeFilterFrame.AccessibleDescription = Nothing
        Me.uxBookCodeFilterFrame.AccessibleName = Nothing
        resources.ApplyResources(Me.uxBookCodeFilterFrame, "uxBookCodeFilterFrame")
        Me.uxBookCodeFilterFrame.BackColor = System.Drawing.SystemColors.Control
        Me.uxBookCodeFilterFrame.BackgroundImage = Nothing
        Me.uxBookCodeFilterFrame.Controls.Add(Me.uxPartNumberTextBox)
        Me.uxBookCodeFilterFrame.Controls.Add(Me.uxDescriptionTextBox)
        Me.uxBookCodeFilterFrame.Controls.Add(Me.uxSearchButton)
        Me.uxBookCodeFilterFrame.Controls.Add(Me.uxPartNumberLabel)
        Me.uxBookCodeFilterFrame.Controls.Add(Me.uxDescriptionLabel)
        Me.uxBookCodeFilterFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxBookCodeFilterFrame.Name = "uxBookCodeFilterFrame"
        Me.uxBookCodeFilterFrame.TabStop = False
        '
        'uxPartNumberLabel
        '
        Me.uxPartNumberLabel.AccessibleDescription = Nothing
        Me.uxPartNumberLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxPartNumberLabel, "uxPartNumberLabel")
        Me.uxPartNumberLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxPartNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPartNumberLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPartNumberLabel.Name = "uxPartNumberLabel"
        '
        'uxDescriptionLabel
        '
        Me.uxDescriptionLabel.AccessibleDescription = Nothing
        Me.uxDescriptionLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxDescriptionLabel, "uxDescriptionLabel")
        Me.uxDescriptionLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxDescriptionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDescriptionLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDescriptionLabel.Name = "uxDescriptionLabel"
        '
        'FPartNumberLookup
        '
        Me.AcceptButton = Me.uxOkButton
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxPartNumberListView)
        Me.Controls.Add(Me.uxBookCodeFilterFrame)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = Nothing
        Me.Name = "FPartNumberLookup"
        Me.ShowInTaskbar = False
        Me.uxBookCodeFilterFrame.ResumeLayout(False)
        Me.uxBookCodeFilterFrame.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents _uxPartNumberListView_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Private WithEvents _uxPartNumberListView_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
    Private WithEvents _uxPartNumberListView_ColumnHeader_3 As System.Windows.Forms.ColumnHeader
    Private WithEvents _uxPartNumberListView_ColumnHeader_4 As System.Windows.Forms.ColumnHeader
    Private WithEvents _uxPartNumberListView_ColumnHeader_5 As System.Windows.Forms.ColumnHeader
    Private WithEvents _uxPartNumberListView_ColumnHeader_6 As System.Windows.Forms.ColumnHeader
    Private WithEvents uxPartNumberListView As System.Windows.Forms.ListView
    Private WithEvents uxPartNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDescriptionTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSearchButton As System.Windows.Forms.Button
    Private WithEvents uxPartNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxDescriptionLabel As System.Windows.Forms.Label
    Private WithEvents uxBookCodeFilterFrame As System.Windows.Forms.GroupBox
End Class
