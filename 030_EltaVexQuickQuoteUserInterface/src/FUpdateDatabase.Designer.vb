<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FUpdateDatabase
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
        Me.uxDescriptionLabel = New System.Windows.Forms.Label()
        Me.uxStatusTextBox = New System.Windows.Forms.TextBox()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxCurrentActionLabel = New System.Windows.Forms.Label()
        Me.uxCurrentActionTextBox = New System.Windows.Forms.TextBox()
        Me.uxProgressBar = New System.Windows.Forms.ProgressBar()
        Me.uxUpdateButton = New System.Windows.Forms.Button()
        Me.uxCloseButton = New System.Windows.Forms.Button()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxDescriptionLabel
        '
        Me.uxDescriptionLabel.AutoSize = True
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxDescriptionLabel, 2)
        Me.uxDescriptionLabel.Location = New System.Drawing.Point(3, 3)
        Me.uxDescriptionLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.uxDescriptionLabel.Name = "uxDescriptionLabel"
        Me.uxDescriptionLabel.Size = New System.Drawing.Size(322, 13)
        Me.uxDescriptionLabel.TabIndex = 0
        Me.uxDescriptionLabel.Text = "Your Quotes database needs to be updated to the latest version."
        '
        'uxStatusTextBox
        '
        Me.uxStatusTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxStatusTextBox.Location = New System.Drawing.Point(12, 258)
        Me.uxStatusTextBox.Multiline = True
        Me.uxStatusTextBox.Name = "uxStatusTextBox"
        Me.uxStatusTextBox.ReadOnly = True
        Me.uxStatusTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.uxStatusTextBox.Size = New System.Drawing.Size(470, 102)
        Me.uxStatusTextBox.TabIndex = 2
        '
        'uxTableLayoutPanel
        '
        Me.uxTableLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxTableLayoutPanel.ColumnCount = 2
        Me.uxTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.uxTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCurrentActionLabel, 0, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxDescriptionLabel, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxCurrentActionTextBox, 1, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxProgressBar, 0, 2)
        Me.uxTableLayoutPanel.Location = New System.Drawing.Point(12, 12)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        Me.uxTableLayoutPanel.RowCount = 4
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.uxTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.uxTableLayoutPanel.Size = New System.Drawing.Size(470, 211)
        Me.uxTableLayoutPanel.TabIndex = 3
        '
        'uxCurrentActionLabel
        '
        Me.uxCurrentActionLabel.AutoSize = True
        Me.uxCurrentActionLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.uxCurrentActionLabel.Location = New System.Drawing.Point(3, 22)
        Me.uxCurrentActionLabel.Margin = New System.Windows.Forms.Padding(3)
        Me.uxCurrentActionLabel.Name = "uxCurrentActionLabel"
        Me.uxCurrentActionLabel.Size = New System.Drawing.Size(81, 21)
        Me.uxCurrentActionLabel.TabIndex = 6
        Me.uxCurrentActionLabel.Text = "Current Action:"
        Me.uxCurrentActionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'uxCurrentActionTextBox
        '
        Me.uxCurrentActionTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxCurrentActionTextBox.Location = New System.Drawing.Point(90, 22)
        Me.uxCurrentActionTextBox.Name = "uxCurrentActionTextBox"
        Me.uxCurrentActionTextBox.ReadOnly = True
        Me.uxCurrentActionTextBox.Size = New System.Drawing.Size(377, 21)
        Me.uxCurrentActionTextBox.TabIndex = 4
        '
        'uxProgressBar
        '
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxProgressBar, 2)
        Me.uxProgressBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxProgressBar.Location = New System.Drawing.Point(3, 49)
        Me.uxProgressBar.Name = "uxProgressBar"
        Me.uxProgressBar.Size = New System.Drawing.Size(464, 20)
        Me.uxProgressBar.TabIndex = 3
        '
        'uxUpdateButton
        '
        Me.uxUpdateButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxUpdateButton.Location = New System.Drawing.Point(326, 229)
        Me.uxUpdateButton.Name = "uxUpdateButton"
        Me.uxUpdateButton.Size = New System.Drawing.Size(75, 23)
        Me.uxUpdateButton.TabIndex = 4
        Me.uxUpdateButton.Text = "Update"
        Me.uxUpdateButton.UseVisualStyleBackColor = True
        '
        'uxCloseButton
        '
        Me.uxCloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxCloseButton.Location = New System.Drawing.Point(407, 229)
        Me.uxCloseButton.Name = "uxCloseButton"
        Me.uxCloseButton.Size = New System.Drawing.Size(75, 23)
        Me.uxCloseButton.TabIndex = 5
        Me.uxCloseButton.Text = "Close"
        Me.uxCloseButton.UseVisualStyleBackColor = True
        '
        'FUpdateDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 372)
        Me.Controls.Add(Me.uxCloseButton)
        Me.Controls.Add(Me.uxUpdateButton)
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.Controls.Add(Me.uxStatusTextBox)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 225)
        Me.Name = "FUpdateDatabase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update Database"
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxStatusTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDescriptionLabel As System.Windows.Forms.Label
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Private WithEvents uxUpdateButton As System.Windows.Forms.Button
    Private WithEvents uxCloseButton As System.Windows.Forms.Button
    Private WithEvents uxProgressBar As System.Windows.Forms.ProgressBar
    Private WithEvents uxCurrentActionLabel As System.Windows.Forms.Label
    Private WithEvents uxCurrentActionTextBox As System.Windows.Forms.TextBox
End Class
