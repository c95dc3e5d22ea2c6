<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlMullBuilder
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlMullBuilder))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxPicturesPanel = New System.Windows.Forms.Panel
        Me.uxToolStrip = New System.Windows.Forms.ToolStrip
        Me.uxMullRulesToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.uxVerifyMullToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.uxSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.uxMullWidthToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.uxMullHeightToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.uxSizeDescriptionToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.uxRefreshToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.tmrRefreshAfterNudge = New System.Windows.Forms.Timer(Me.components)
        Me.uxToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxPicturesPanel
        '
        Me.uxPicturesPanel.AllowDrop = True
        resources.ApplyResources(Me.uxPicturesPanel, "uxPicturesPanel")
        Me.uxPicturesPanel.BackColor = System.Drawing.SystemColors.Window
        Me.uxPicturesPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxPicturesPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPicturesPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPicturesPanel.Name = "uxPicturesPanel"
        Me.uxPicturesPanel.TabStop = True
        '
        'uxToolStrip
        '
        Me.uxToolStrip.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.uxToolStrip, "uxToolStrip")
        Me.uxToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxMullRulesToolStripButton, Me.uxVerifyMullToolStripButton, Me.uxSeparator1, Me.uxMullWidthToolStripLabel, Me.uxMullHeightToolStripLabel, Me.uxSizeDescriptionToolStripLabel, Me.uxRefreshToolStripButton})
        Me.uxToolStrip.Name = "uxToolStrip"
        Me.uxToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'uxMullRulesToolStripButton
        '
        resources.ApplyResources(Me.uxMullRulesToolStripButton, "uxMullRulesToolStripButton")
        Me.uxMullRulesToolStripButton.Name = "uxMullRulesToolStripButton"
        '
        'uxVerifyMullToolStripButton
        '
        resources.ApplyResources(Me.uxVerifyMullToolStripButton, "uxVerifyMullToolStripButton")
        Me.uxVerifyMullToolStripButton.Name = "uxVerifyMullToolStripButton"
        '
        'uxSeparator1
        '
        Me.uxSeparator1.Name = "uxSeparator1"
        resources.ApplyResources(Me.uxSeparator1, "uxSeparator1")
        '
        'uxMullWidthToolStripLabel
        '
        resources.ApplyResources(Me.uxMullWidthToolStripLabel, "uxMullWidthToolStripLabel")
        Me.uxMullWidthToolStripLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxMullWidthToolStripLabel.Name = "uxMullWidthToolStripLabel"
        '
        'uxMullHeightToolStripLabel
        '
        resources.ApplyResources(Me.uxMullHeightToolStripLabel, "uxMullHeightToolStripLabel")
        Me.uxMullHeightToolStripLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxMullHeightToolStripLabel.Name = "uxMullHeightToolStripLabel"
        '
        'uxSizeDescriptionToolStripLabel
        '
        Me.uxSizeDescriptionToolStripLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxSizeDescriptionToolStripLabel.Image = My.Resources.Resources.Help_16x16_24Bit
        resources.ApplyResources(Me.uxSizeDescriptionToolStripLabel, "uxSizeDescriptionToolStripLabel")
        Me.uxSizeDescriptionToolStripLabel.Name = "uxSizeDescriptionToolStripLabel"
        '
        'uxRefreshToolStripButton
        '
        resources.ApplyResources(Me.uxRefreshToolStripButton, "uxRefreshToolStripButton")
        Me.uxRefreshToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxRefreshToolStripButton.Name = "uxRefreshToolStripButton"
        '
        'tmrRefreshAfterNudge
        '
        Me.tmrRefreshAfterNudge.Interval = 250
        '
        'ctlMullBuilder
        '
        Me.Controls.Add(Me.uxToolStrip)
        Me.Controls.Add(Me.uxPicturesPanel)
        resources.ApplyResources(Me, "$this")
        Me.Name = "ctlMullBuilder"
        Me.uxToolStrip.ResumeLayout(False)
        Me.uxToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents tmrRefreshAfterNudge As System.Windows.Forms.Timer
    Private WithEvents uxPicturesPanel As System.Windows.Forms.Panel
    Private WithEvents uxMullRulesToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxVerifyMullToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxRefreshToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxMullWidthToolStripLabel As System.Windows.Forms.ToolStripLabel
    Private WithEvents uxMullHeightToolStripLabel As System.Windows.Forms.ToolStripLabel
    Private WithEvents uxSizeDescriptionToolStripLabel As System.Windows.Forms.ToolStripLabel
    Private WithEvents uxToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents uxSeparator1 As System.Windows.Forms.ToolStripSeparator
End Class
