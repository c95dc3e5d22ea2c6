<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdatePanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdatePanel))
        Me.uxInstallButton = New System.Windows.Forms.Button()
        Me.uxLabel = New System.Windows.Forms.Label()
        Me.uxPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxProgressBar = New System.Windows.Forms.ProgressBar()
        Me.uxStatusPictureBox = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxViewReleaseNotesLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.uxCriticalPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxStatusLabel = New System.Windows.Forms.Label()
        CType(Me.uxPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uxStatusPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uxCriticalPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uxInstallButton
        '
        resources.ApplyResources(Me.uxInstallButton, "uxInstallButton")
        Me.uxInstallButton.Name = "uxInstallButton"
        Me.ToolTip1.SetToolTip(Me.uxInstallButton, resources.GetString("uxInstallButton.ToolTip"))
        Me.uxInstallButton.UseVisualStyleBackColor = True
        '
        'uxLabel
        '
        resources.ApplyResources(Me.uxLabel, "uxLabel")
        Me.uxLabel.Name = "uxLabel"
        Me.ToolTip1.SetToolTip(Me.uxLabel, resources.GetString("uxLabel.ToolTip"))
        Me.uxLabel.UseMnemonic = False
        '
        'uxPictureBox
        '
        resources.ApplyResources(Me.uxPictureBox, "uxPictureBox")
        Me.uxPictureBox.Name = "uxPictureBox"
        Me.uxPictureBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.uxPictureBox, resources.GetString("uxPictureBox.ToolTip"))
        '
        'uxProgressBar
        '
        resources.ApplyResources(Me.uxProgressBar, "uxProgressBar")
        Me.uxProgressBar.Name = "uxProgressBar"
        Me.ToolTip1.SetToolTip(Me.uxProgressBar, resources.GetString("uxProgressBar.ToolTip"))
        '
        'uxStatusPictureBox
        '
        resources.ApplyResources(Me.uxStatusPictureBox, "uxStatusPictureBox")
        Me.uxStatusPictureBox.Name = "uxStatusPictureBox"
        Me.uxStatusPictureBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.uxStatusPictureBox, resources.GetString("uxStatusPictureBox.ToolTip"))
        '
        'uxViewReleaseNotesLinkLabel
        '
        resources.ApplyResources(Me.uxViewReleaseNotesLinkLabel, "uxViewReleaseNotesLinkLabel")
        Me.uxViewReleaseNotesLinkLabel.Name = "uxViewReleaseNotesLinkLabel"
        Me.uxViewReleaseNotesLinkLabel.TabStop = True
        Me.ToolTip1.SetToolTip(Me.uxViewReleaseNotesLinkLabel, resources.GetString("uxViewReleaseNotesLinkLabel.ToolTip"))
        '
        'uxCriticalPictureBox
        '
        resources.ApplyResources(Me.uxCriticalPictureBox, "uxCriticalPictureBox")
        Me.uxCriticalPictureBox.Name = "uxCriticalPictureBox"
        Me.uxCriticalPictureBox.TabStop = False
        Me.ToolTip1.SetToolTip(Me.uxCriticalPictureBox, resources.GetString("uxCriticalPictureBox.ToolTip"))
        '
        'uxStatusLabel
        '
        resources.ApplyResources(Me.uxStatusLabel, "uxStatusLabel")
        Me.uxStatusLabel.Name = "uxStatusLabel"
        Me.ToolTip1.SetToolTip(Me.uxStatusLabel, resources.GetString("uxStatusLabel.ToolTip"))
        '
        'UpdatePanel
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.uxStatusLabel)
        Me.Controls.Add(Me.uxCriticalPictureBox)
        Me.Controls.Add(Me.uxViewReleaseNotesLinkLabel)
        Me.Controls.Add(Me.uxStatusPictureBox)
        Me.Controls.Add(Me.uxProgressBar)
        Me.Controls.Add(Me.uxPictureBox)
        Me.Controls.Add(Me.uxLabel)
        Me.Controls.Add(Me.uxInstallButton)
        Me.Name = "UpdatePanel"
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(Me.uxPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uxStatusPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uxCriticalPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents uxInstallButton As Button
    Private WithEvents uxLabel As Label
    Private WithEvents uxPictureBox As PictureBox
    Private WithEvents uxProgressBar As ProgressBar
    Private WithEvents uxStatusPictureBox As PictureBox
    Private WithEvents uxViewReleaseNotesLinkLabel As LinkLabel
    Private WithEvents uxCriticalPictureBox As PictureBox
    Private WithEvents ToolTip1 As ToolTip
    Friend WithEvents uxStatusLabel As Label
End Class
