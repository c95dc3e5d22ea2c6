<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FPickOptionLookup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FPickOptionLookup))
        Me.uxPanel = New System.Windows.Forms.Panel()
        Me.uxToolStrip = New System.Windows.Forms.ToolStrip()
        Me.uxPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxPanel
        '
        resources.ApplyResources(Me.uxPanel, "uxPanel")
        Me.uxPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxPanel.Controls.Add(Me.uxToolStrip)
        Me.uxPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxPanel.Name = "uxPanel"
        Me.uxPanel.TabStop = True
        '
        'uxToolStrip
        '
        Me.uxToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxToolStrip.ImageScalingSize = New System.Drawing.Size(120, 120)
        Me.uxToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        resources.ApplyResources(Me.uxToolStrip, "uxToolStrip")
        Me.uxToolStrip.Name = "uxToolStrip"
        '
        'FPickOptionLookup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.uxPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FPickOptionLookup"
        Me.ShowInTaskbar = False
        Me.uxPanel.ResumeLayout(False)
        Me.uxPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents uxToolStrip As System.Windows.Forms.ToolStrip
    Private WithEvents uxPanel As System.Windows.Forms.Panel

End Class
