<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FPartTypeSelector
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Private ToolTip1 As System.Windows.Forms.ToolTip
	Private WithEvents ctlHotspotImage As EltaVex.QuickQuote.UserInterface.ctlHotspotImage
  Private WithEvents lstServicePartGroups As System.Windows.Forms.ListBox
  Private WithEvents lstServicePartTypes As System.Windows.Forms.ListBox
  Private WithEvents cmdCancel As System.Windows.Forms.Button
  Private WithEvents cmdOK As System.Windows.Forms.Button
  Private WithEvents lblPartTypeGroup As System.Windows.Forms.Label
  Private WithEvents lblSelectHotspot As System.Windows.Forms.Label
  Private WithEvents lblPartType As System.Windows.Forms.Label
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FPartTypeSelector))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.ctlHotspotImage = New EltaVex.QuickQuote.UserInterface.ctlHotspotImage()
    Me.lstServicePartGroups = New System.Windows.Forms.ListBox()
    Me.lstServicePartTypes = New System.Windows.Forms.ListBox()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.cmdOK = New System.Windows.Forms.Button()
    Me.lblPartTypeGroup = New System.Windows.Forms.Label()
    Me.lblSelectHotspot = New System.Windows.Forms.Label()
    Me.lblPartType = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'ctlHotspotImage
    '
    resources.ApplyResources(Me.ctlHotspotImage, "ctlHotspotImage")
    Me.ctlHotspotImage.ImageMapXml = Nothing
    Me.ctlHotspotImage.Name = "ctlHotspotImage"
    Me.ctlHotspotImage.Picture = Nothing
    '
    'lstServicePartGroups
    '
    Me.lstServicePartGroups.BackColor = System.Drawing.SystemColors.Window
    Me.lstServicePartGroups.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.lstServicePartGroups, "lstServicePartGroups")
    Me.lstServicePartGroups.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lstServicePartGroups.Name = "lstServicePartGroups"
    Me.lstServicePartGroups.Sorted = True
    '
    'lstServicePartTypes
    '
    Me.lstServicePartTypes.BackColor = System.Drawing.SystemColors.Window
    Me.lstServicePartTypes.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.lstServicePartTypes, "lstServicePartTypes")
    Me.lstServicePartTypes.ForeColor = System.Drawing.SystemColors.WindowText
    Me.lstServicePartTypes.Name = "lstServicePartTypes"
    Me.lstServicePartTypes.Sorted = True
    '
    'cmdCancel
    '
    Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    resources.ApplyResources(Me.cmdCancel, "cmdCancel")
    Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'cmdOK
    '
    Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
    resources.ApplyResources(Me.cmdOK, "cmdOK")
    Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.UseVisualStyleBackColor = True
    '
    'lblPartTypeGroup
    '
    resources.ApplyResources(Me.lblPartTypeGroup, "lblPartTypeGroup")
    Me.lblPartTypeGroup.BackColor = System.Drawing.SystemColors.Control
    Me.lblPartTypeGroup.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblPartTypeGroup.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblPartTypeGroup.Name = "lblPartTypeGroup"
    '
    'lblSelectHotspot
    '
    resources.ApplyResources(Me.lblSelectHotspot, "lblSelectHotspot")
    Me.lblSelectHotspot.BackColor = System.Drawing.SystemColors.Control
    Me.lblSelectHotspot.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblSelectHotspot.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblSelectHotspot.Name = "lblSelectHotspot"
    '
    'lblPartType
    '
    resources.ApplyResources(Me.lblPartType, "lblPartType")
    Me.lblPartType.BackColor = System.Drawing.SystemColors.Control
    Me.lblPartType.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblPartType.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblPartType.Name = "lblPartType"
    '
    'FPartTypeSelector
    '
    Me.AcceptButton = Me.cmdOK
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.CancelButton = Me.cmdCancel
    Me.Controls.Add(Me.ctlHotspotImage)
    Me.Controls.Add(Me.lstServicePartGroups)
    Me.Controls.Add(Me.lstServicePartTypes)
    Me.Controls.Add(Me.cmdCancel)
    Me.Controls.Add(Me.cmdOK)
    Me.Controls.Add(Me.lblPartTypeGroup)
    Me.Controls.Add(Me.lblSelectHotspot)
    Me.Controls.Add(Me.lblPartType)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FPartTypeSelector"
    Me.ShowInTaskbar = False
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
#End Region

End Class
