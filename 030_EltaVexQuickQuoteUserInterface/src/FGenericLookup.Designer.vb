<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FGenericLookup
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponent()
    End Sub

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FGenericLookup))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.picScroller = New System.Windows.Forms.Panel()
        Me.tbrToolBar = New System.Windows.Forms.ToolStrip()
        Me.ilsImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.picScroller.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'picScroller
        '
        resources.ApplyResources(Me.picScroller, "picScroller")
        Me.picScroller.BackColor = System.Drawing.SystemColors.Control
        Me.picScroller.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picScroller.Controls.Add(Me.tbrToolBar)
        Me.picScroller.Cursor = System.Windows.Forms.Cursors.Default
        Me.picScroller.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picScroller.Name = "picScroller"
        '
        'tbrToolBar
        '
        Me.tbrToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tbrToolBar.ImageScalingSize = New System.Drawing.Size(120, 120)
        Me.tbrToolBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        resources.ApplyResources(Me.tbrToolBar, "tbrToolBar")
        Me.tbrToolBar.Name = "tbrToolBar"
        '
        'ilsImageList
        '
        Me.ilsImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.ilsImageList, "ilsImageList")
        Me.ilsImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'lblInstructions
        '
        resources.ApplyResources(Me.lblInstructions, "lblInstructions")
        Me.lblInstructions.Name = "lblInstructions"
        '
        'FGenericLookup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.lblInstructions)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.picScroller)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FGenericLookup"
        Me.ShowInTaskbar = False
        Me.picScroller.ResumeLayout(False)
        Me.picScroller.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents picScroller As System.Windows.Forms.Panel
    Private WithEvents ilsImageList As System.Windows.Forms.ImageList
    Private WithEvents tbrToolBar As System.Windows.Forms.ToolStrip
    Private WithEvents lblInstructions As System.Windows.Forms.Label
End Class
