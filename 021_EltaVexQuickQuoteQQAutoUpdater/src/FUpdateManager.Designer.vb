<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FUpdateManager
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FUpdateManager))
        Me.uxUpdatesPanel = New System.Windows.Forms.Panel()
        Me.uxCloseButton = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.uxQuickQuoteWarningPanel = New System.Windows.Forms.Panel()
        Me.uxQuickQuoteWarningLabel = New System.Windows.Forms.Label()
        Me.uxQuickQuoteWarningIcon = New System.Windows.Forms.PictureBox()
        Me.uxRunAsAdminButton = New System.Windows.Forms.Button()
        Me.uxQuickQuoteWarningPanel.SuspendLayout()
        CType(Me.uxQuickQuoteWarningIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxUpdatesPanel
        '
        resources.ApplyResources(Me.uxUpdatesPanel, "uxUpdatesPanel")
        Me.uxUpdatesPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxUpdatesPanel.Name = "uxUpdatesPanel"
        '
        'uxCloseButton
        '
        resources.ApplyResources(Me.uxCloseButton, "uxCloseButton")
        Me.uxCloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCloseButton.Name = "uxCloseButton"
        Me.uxCloseButton.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'uxQuickQuoteWarningPanel
        '
        resources.ApplyResources(Me.uxQuickQuoteWarningPanel, "uxQuickQuoteWarningPanel")
        Me.uxQuickQuoteWarningPanel.Controls.Add(Me.uxQuickQuoteWarningLabel)
        Me.uxQuickQuoteWarningPanel.Controls.Add(Me.uxQuickQuoteWarningIcon)
        Me.uxQuickQuoteWarningPanel.Name = "uxQuickQuoteWarningPanel"
        '
        'uxQuickQuoteWarningLabel
        '
        resources.ApplyResources(Me.uxQuickQuoteWarningLabel, "uxQuickQuoteWarningLabel")
        Me.uxQuickQuoteWarningLabel.Name = "uxQuickQuoteWarningLabel"
        '
        'uxQuickQuoteWarningIcon
        '
        resources.ApplyResources(Me.uxQuickQuoteWarningIcon, "uxQuickQuoteWarningIcon")
        Me.uxQuickQuoteWarningIcon.Name = "uxQuickQuoteWarningIcon"
        Me.uxQuickQuoteWarningIcon.TabStop = False
        '
        'uxRunAsAdminButton
        '
        resources.ApplyResources(Me.uxRunAsAdminButton, "uxRunAsAdminButton")
        Me.uxRunAsAdminButton.Name = "uxRunAsAdminButton"
        Me.uxRunAsAdminButton.UseVisualStyleBackColor = True
        '
        'FUpdateManager
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.uxCloseButton
        Me.Controls.Add(Me.uxRunAsAdminButton)
        Me.Controls.Add(Me.uxQuickQuoteWarningPanel)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.uxCloseButton)
        Me.Controls.Add(Me.uxUpdatesPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FUpdateManager"
        Me.uxQuickQuoteWarningPanel.ResumeLayout(False)
        CType(Me.uxQuickQuoteWarningIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxUpdatesPanel As System.Windows.Forms.Panel
    Private WithEvents uxCloseButton As System.Windows.Forms.Button
    Private WithEvents btnRefresh As System.Windows.Forms.Button
    Private WithEvents uxQuickQuoteWarningPanel As System.Windows.Forms.Panel
    Private WithEvents uxQuickQuoteWarningLabel As Label
    Private WithEvents uxQuickQuoteWarningIcon As System.Windows.Forms.PictureBox
    Private WithEvents uxRunAsAdminButton As System.Windows.Forms.Button
End Class
