<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxStatusBar = New System.Windows.Forms.StatusStrip()
        Me.uxStatusBarDescriptionStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarQuotesStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarOrdersStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarQuantityStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarProgressStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.uxToolStrip = New System.Windows.Forms.ToolStrip()
        Me.uxFilterPanelToolStrip = New System.Windows.Forms.ToolStrip()
        Me.uxStatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxStatusBar
        '
        resources.ApplyResources(Me.uxStatusBar, "uxStatusBar")
        Me.uxStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxStatusBarDescriptionStatusLabel, Me.uxStatusBarQuotesStatusLabel, Me.uxStatusBarOrdersStatusLabel, Me.uxStatusBarQuantityStatusLabel, Me.uxStatusBarProgressStatusLabel})
        Me.uxStatusBar.Name = "uxStatusBar"
        Me.uxStatusBar.ShowItemToolTips = True
        '
        'uxStatusBarDescriptionStatusLabel
        '
        Me.uxStatusBarDescriptionStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.uxStatusBarDescriptionStatusLabel.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.uxStatusBarDescriptionStatusLabel.Name = "uxStatusBarDescriptionStatusLabel"
        resources.ApplyResources(Me.uxStatusBarDescriptionStatusLabel, "uxStatusBarDescriptionStatusLabel")
        '
        'uxStatusBarQuotesStatusLabel
        '
        Me.uxStatusBarQuotesStatusLabel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.uxStatusBarQuotesStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.uxStatusBarQuotesStatusLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.uxStatusBarQuotesStatusLabel.Margin = New System.Windows.Forms.Padding(2, 3, 0, 0)
        Me.uxStatusBarQuotesStatusLabel.Name = "uxStatusBarQuotesStatusLabel"
        resources.ApplyResources(Me.uxStatusBarQuotesStatusLabel, "uxStatusBarQuotesStatusLabel")
        '
        'uxStatusBarOrdersStatusLabel
        '
        Me.uxStatusBarOrdersStatusLabel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.uxStatusBarOrdersStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.uxStatusBarOrdersStatusLabel.Margin = New System.Windows.Forms.Padding(2, 3, 0, 0)
        Me.uxStatusBarOrdersStatusLabel.Name = "uxStatusBarOrdersStatusLabel"
        resources.ApplyResources(Me.uxStatusBarOrdersStatusLabel, "uxStatusBarOrdersStatusLabel")
        '
        'uxStatusBarQuantityStatusLabel
        '
        Me.uxStatusBarQuantityStatusLabel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.uxStatusBarQuantityStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.uxStatusBarQuantityStatusLabel.Margin = New System.Windows.Forms.Padding(2, 3, 0, 0)
        Me.uxStatusBarQuantityStatusLabel.Name = "uxStatusBarQuantityStatusLabel"
        resources.ApplyResources(Me.uxStatusBarQuantityStatusLabel, "uxStatusBarQuantityStatusLabel")
        '
        'uxStatusBarProgressStatusLabel
        '
        resources.ApplyResources(Me.uxStatusBarProgressStatusLabel, "uxStatusBarProgressStatusLabel")
        Me.uxStatusBarProgressStatusLabel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.uxStatusBarProgressStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.uxStatusBarProgressStatusLabel.Margin = New System.Windows.Forms.Padding(2, 3, 0, 0)
        Me.uxStatusBarProgressStatusLabel.Name = "uxStatusBarProgressStatusLabel"
        Me.uxStatusBarProgressStatusLabel.Spring = True
        '
        'uxMenuStrip
        '
        resources.ApplyResources(Me.uxMenuStrip, "uxMenuStrip")
        Me.uxMenuStrip.Name = "uxMenuStrip"
        '
        'uxToolStrip
        '
        resources.ApplyResources(Me.uxToolStrip, "uxToolStrip")
        Me.uxToolStrip.Name = "uxToolStrip"
        '
        'uxFilterPanelToolStrip
        '
        resources.ApplyResources(Me.uxFilterPanelToolStrip, "uxFilterPanelToolStrip")
        Me.uxFilterPanelToolStrip.Name = "uxFilterPanelToolStrip"
        '
        'FMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.uxFilterPanelToolStrip)
        Me.Controls.Add(Me.uxToolStrip)
        Me.Controls.Add(Me.uxStatusBar)
        Me.Controls.Add(Me.uxMenuStrip)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.uxMenuStrip
        Me.Name = "FMain"
        Me.uxStatusBar.ResumeLayout(False)
        Me.uxStatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents ToolTip1 As ToolTip
    Private WithEvents uxStatusBarDescriptionStatusLabel As ToolStripStatusLabel
    Private WithEvents uxStatusBarQuotesStatusLabel As ToolStripStatusLabel
    Private WithEvents uxStatusBarOrdersStatusLabel As ToolStripStatusLabel
    Private WithEvents uxStatusBarQuantityStatusLabel As ToolStripStatusLabel
    Private WithEvents uxStatusBarProgressStatusLabel As ToolStripStatusLabel
    Private WithEvents uxStatusBar As StatusStrip
    Private WithEvents uxMenuStrip As MenuStrip
    Private WithEvents uxFilterPanelToolStrip As ToolStrip
    Private WithEvents uxToolStrip As ToolStrip
End Class
