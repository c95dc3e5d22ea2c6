<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCalculator
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FCalculator))
        Me.uxMillimetersTextBox = New System.Windows.Forms.TextBox()
        Me.uxInchesTextBox = New System.Windows.Forms.TextBox()
        Me.uxMillimetersLabel = New System.Windows.Forms.Label()
        Me.uxInchesLabel = New System.Windows.Forms.Label()
        Me.uxHeaderLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxMillimetersTextBox
        '
        Me.uxMillimetersTextBox.AcceptsReturn = True
        Me.uxMillimetersTextBox.AccessibleDescription = Nothing
        Me.uxMillimetersTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxMillimetersTextBox, "uxMillimetersTextBox")
        Me.uxMillimetersTextBox.BackgroundImage = Nothing
        Me.uxMillimetersTextBox.Cursor = Global.System.Windows.Forms.Cursors.IBeam
        Me.uxMillimetersTextBox.Font = Nothing
        Me.uxMillimetersTextBox.Name = "uxMillimetersTextBox"
        '
        'uxInchesTextBox
        '
        Me.uxInchesTextBox.AcceptsReturn = True
        Me.uxInchesTextBox.AccessibleDescription = Nothing
        Me.uxInchesTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.uxInchesTextBox, "uxInchesTextBox")
        Me.uxInchesTextBox.BackgroundImage = Nothing
        Me.uxInchesTextBox.Cursor = Global.System.Windows.Forms.Cursors.IBeam
        Me.uxInchesTextBox.Font = Nothing
        Me.uxInchesTextBox.Name = "uxInchesTextBox"
        '
        'uxMillimetersLabel
        '
        Me.uxMillimetersLabel.AccessibleDescription = Nothing
        Me.uxMillimetersLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxMillimetersLabel, "uxMillimetersLabel")
        Me.uxMillimetersLabel.Cursor = Global.System.Windows.Forms.Cursors.Default
        Me.uxMillimetersLabel.Font = Nothing
        Me.uxMillimetersLabel.Name = "uxMillimetersLabel"
        '
        'uxInchesLabel
        '
        Me.uxInchesLabel.AccessibleDescription = Nothing
        Me.uxInchesLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxInchesLabel, "uxInchesLabel")
        Me.uxInchesLabel.Cursor = Global.System.Windows.Forms.Cursors.Default
        Me.uxInchesLabel.Font = Nothing
        Me.uxInchesLabel.Name = "uxInchesLabel"
        '
        'uxHeaderLabel
        '
        Me.uxHeaderLabel.AccessibleDescription = Nothing
        Me.uxHeaderLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxHeaderLabel, "uxHeaderLabel")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxHeaderLabel, 2)
        Me.uxHeaderLabel.Font = Nothing
        Me.uxHeaderLabel.Name = "uxHeaderLabel"
        '
        'uxTableLayoutPanel
        '
        Me.uxTableLayoutPanel.AccessibleDescription = Nothing
        Me.uxTableLayoutPanel.AccessibleName = Nothing
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.BackgroundImage = Nothing
        Me.uxTableLayoutPanel.Controls.Add(Me.uxInchesTextBox, 0, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxHeaderLabel, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxInchesLabel, 1, 1)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxMillimetersLabel, 1, 2)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxMillimetersTextBox, 0, 2)
        Me.uxTableLayoutPanel.Font = Nothing
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'FCalculator
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FCalculator"
        Me.ShowInTaskbar = False
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxMillimetersTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxInchesTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxMillimetersLabel As System.Windows.Forms.Label
    Private WithEvents uxInchesLabel As System.Windows.Forms.Label
    Private WithEvents uxHeaderLabel As System.Windows.Forms.Label
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
End Class
