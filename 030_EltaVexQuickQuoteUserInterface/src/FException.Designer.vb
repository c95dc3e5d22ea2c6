<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FException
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FException))
        Me.uxContinueButton = New System.Windows.Forms.Button()
        Me.uxShowDetailsButton = New System.Windows.Forms.Button()
        Me.uxIconPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxErrorTextBox = New System.Windows.Forms.TextBox()
        Me.uxQuitButton = New System.Windows.Forms.Button()
        Me.uxErrorDescriptionLabel = New System.Windows.Forms.Label()
        Me.uxHeaderLabel = New System.Windows.Forms.Label()
        Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.uxIconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxContinueButton
        '
        Me.uxContinueButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxContinueButton, "uxContinueButton")
        Me.uxContinueButton.Name = "uxContinueButton"
        Me.uxContinueButton.UseVisualStyleBackColor = True
        '
        'uxShowDetailsButton
        '
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxShowDetailsButton, 2)
        resources.ApplyResources(Me.uxShowDetailsButton, "uxShowDetailsButton")
        Me.uxShowDetailsButton.Name = "uxShowDetailsButton"
        '
        'uxIconPictureBox
        '
        Me.uxIconPictureBox.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxIconPictureBox, "uxIconPictureBox")
        Me.uxIconPictureBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxIconPictureBox.Name = "uxIconPictureBox"
        Me.uxIconPictureBox.TabStop = False
        '
        'uxErrorTextBox
        '
        Me.uxErrorTextBox.AcceptsReturn = True
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxErrorTextBox, 5)
        Me.uxErrorTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxErrorTextBox, "uxErrorTextBox")
        Me.uxErrorTextBox.Name = "uxErrorTextBox"
        Me.uxErrorTextBox.ReadOnly = True
        '
        'uxQuitButton
        '
        Me.uxQuitButton.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxQuitButton, "uxQuitButton")
        Me.uxQuitButton.Name = "uxQuitButton"
        Me.uxQuitButton.UseVisualStyleBackColor = True
        '
        'uxErrorDescriptionLabel
        '
        resources.ApplyResources(Me.uxErrorDescriptionLabel, "uxErrorDescriptionLabel")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxErrorDescriptionLabel, 4)
        Me.uxErrorDescriptionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxErrorDescriptionLabel.Name = "uxErrorDescriptionLabel"
        '
        'uxHeaderLabel
        '
        resources.ApplyResources(Me.uxHeaderLabel, "uxHeaderLabel")
        Me.uxTableLayoutPanel.SetColumnSpan(Me.uxHeaderLabel, 4)
        Me.uxHeaderLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxHeaderLabel.Name = "uxHeaderLabel"
        Me.uxTableLayoutPanel.SetRowSpan(Me.uxHeaderLabel, 2)
        '
        'uxTableLayoutPanel
        '
        resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
        Me.uxTableLayoutPanel.Controls.Add(Me.uxIconPictureBox, 0, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxErrorTextBox, 0, 4)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxHeaderLabel, 1, 0)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxShowDetailsButton, 0, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxContinueButton, 3, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxQuitButton, 4, 3)
        Me.uxTableLayoutPanel.Controls.Add(Me.uxErrorDescriptionLabel, 1, 2)
        Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
        '
        'FException
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.uxTableLayoutPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FException"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.uxIconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxTableLayoutPanel.ResumeLayout(False)
        Me.uxTableLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxContinueButton As System.Windows.Forms.Button
    Private WithEvents uxShowDetailsButton As System.Windows.Forms.Button
    Private WithEvents uxIconPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxErrorTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxQuitButton As System.Windows.Forms.Button
    Private WithEvents uxErrorDescriptionLabel As System.Windows.Forms.Label
    Private WithEvents uxHeaderLabel As System.Windows.Forms.Label
    Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
End Class
