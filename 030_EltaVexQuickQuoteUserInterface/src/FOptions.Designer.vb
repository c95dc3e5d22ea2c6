<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

#Region " Windows Form Designer generated code "

    Private WithEvents uxOptionsLabel As System.Windows.Forms.Label
    Private WithEvents uxOptionsTreeView As System.Windows.Forms.TreeView
    Private WithEvents ilsOptions As System.Windows.Forms.ImageList
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxUserControlsAnchorPanel As System.Windows.Forms.Panel
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FOptions))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxOptionsLabel = New System.Windows.Forms.Label()
        Me.uxOptionsTreeView = New System.Windows.Forms.TreeView()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxUserControlsAnchorPanel = New System.Windows.Forms.Panel()
        Me.ilsOptions = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'uxOptionsLabel
        '
        resources.ApplyResources(Me.uxOptionsLabel, "uxOptionsLabel")
        Me.uxOptionsLabel.BackColor = System.Drawing.SystemColors.GrayText
        Me.uxOptionsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOptionsLabel.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.uxOptionsLabel.Name = "uxOptionsLabel"
        Me.ToolTip1.SetToolTip(Me.uxOptionsLabel, resources.GetString("uxOptionsLabel.ToolTip"))
        '
        'uxOptionsTreeView
        '
        resources.ApplyResources(Me.uxOptionsTreeView, "uxOptionsTreeView")
        Me.uxOptionsTreeView.FullRowSelect = True
        Me.uxOptionsTreeView.HideSelection = False
        Me.uxOptionsTreeView.Name = "uxOptionsTreeView"
        Me.uxOptionsTreeView.ShowLines = False
        Me.uxOptionsTreeView.ShowPlusMinus = False
        Me.uxOptionsTreeView.ShowRootLines = False
        Me.ToolTip1.SetToolTip(Me.uxOptionsTreeView, resources.GetString("uxOptionsTreeView.ToolTip"))
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.ToolTip1.SetToolTip(Me.uxOkButton, resources.GetString("uxOkButton.ToolTip"))
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.ToolTip1.SetToolTip(Me.uxCancelButton, resources.GetString("uxCancelButton.ToolTip"))
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxUserControlsAnchorPanel
        '
        resources.ApplyResources(Me.uxUserControlsAnchorPanel, "uxUserControlsAnchorPanel")
        Me.uxUserControlsAnchorPanel.Name = "uxUserControlsAnchorPanel"
        Me.ToolTip1.SetToolTip(Me.uxUserControlsAnchorPanel, resources.GetString("uxUserControlsAnchorPanel.ToolTip"))
        '
        'ilsOptions
        '
        Me.ilsOptions.ImageStream = CType(resources.GetObject("ilsOptions.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsOptions.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ilsOptions.Images.SetKeyName(0, "ofolder")
        Me.ilsOptions.Images.SetKeyName(1, "document")
        Me.ilsOptions.Images.SetKeyName(2, "printer")
        Me.ilsOptions.Images.SetKeyName(3, "globe")
        Me.ilsOptions.Images.SetKeyName(4, "icoExclamation")
        Me.ilsOptions.Images.SetKeyName(5, "icoInformation")
        Me.ilsOptions.Images.SetKeyName(6, "catalog")
        Me.ilsOptions.Images.SetKeyName(7, "license")
        Me.ilsOptions.Images.SetKeyName(8, "delete")
        '
        'FOptions
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.uxUserControlsAnchorPanel)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Controls.Add(Me.uxOptionsTreeView)
        Me.Controls.Add(Me.uxOptionsLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FOptions"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
