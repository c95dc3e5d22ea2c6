<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class AttributesPanel
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(Disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Private ToolTip1 As System.Windows.Forms.ToolTip
  Private WithEvents uxHeaderLabel As System.Windows.Forms.Label
  Private WithEvents uxTableLayoutPanel As System.Windows.Forms.TableLayoutPanel

  'NOTE: The following procedure is required by the Windows Form Designer
  'it can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttributesPanel))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.uxHeaderLabel = New System.Windows.Forms.Label()
    Me.uxTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
    Me.uxTableLayoutPanel.SuspendLayout()
    Me.SuspendLayout()
    '
    'uxHeaderLabel
    '
    resources.ApplyResources(Me.uxHeaderLabel, "uxHeaderLabel")
    Me.uxHeaderLabel.Name = "uxHeaderLabel"
    '
    'uxTableLayoutPanel
    '
    resources.ApplyResources(Me.uxTableLayoutPanel, "uxTableLayoutPanel")
    Me.uxTableLayoutPanel.BackColor = System.Drawing.Color.Transparent
    Me.uxTableLayoutPanel.Controls.Add(Me.uxHeaderLabel, 0, 0)
    Me.uxTableLayoutPanel.Name = "uxTableLayoutPanel"
    '
    'AttributesPanel
    '
    Me.Controls.Add(Me.uxTableLayoutPanel)
    resources.ApplyResources(Me, "$this")
    Me.Name = "AttributesPanel"
    Me.uxTableLayoutPanel.ResumeLayout(False)
    Me.uxTableLayoutPanel.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

End Class
