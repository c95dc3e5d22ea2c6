<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSplash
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FSplash))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxLoadingProgressPanel = New System.Windows.Forms.Panel()
        Me.uxCatalogsProgressBar = New System.Windows.Forms.ProgressBar()
        Me.uxCatalogsLabel = New System.Windows.Forms.Label()
        Me.uxLoadingProgressPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxLoadingProgressPanel
        '
        Me.uxLoadingProgressPanel.BackColor = System.Drawing.Color.Transparent
        Me.uxLoadingProgressPanel.Controls.Add(Me.uxCatalogsProgressBar)
        Me.uxLoadingProgressPanel.Controls.Add(Me.uxCatalogsLabel)
        resources.ApplyResources(Me.uxLoadingProgressPanel, "uxLoadingProgressPanel")
        Me.uxLoadingProgressPanel.Name = "uxLoadingProgressPanel"
        '
        'uxCatalogsProgressBar
        '
        resources.ApplyResources(Me.uxCatalogsProgressBar, "uxCatalogsProgressBar")
        Me.uxCatalogsProgressBar.Name = "uxCatalogsProgressBar"
        Me.uxCatalogsProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'uxCatalogsLabel
        '
        Me.uxCatalogsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxCatalogsLabel.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.uxCatalogsLabel, "uxCatalogsLabel")
        Me.uxCatalogsLabel.ForeColor = System.Drawing.Color.White
        Me.uxCatalogsLabel.Name = "uxCatalogsLabel"
        Me.uxCatalogsLabel.UseMnemonic = False
        '
        'FSplash
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.uxLoadingProgressPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FSplash"
        Me.uxLoadingProgressPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxLoadingProgressPanel As System.Windows.Forms.Panel
    Private WithEvents uxCatalogsProgressBar As System.Windows.Forms.ProgressBar
    Private WithEvents uxCatalogsLabel As System.Windows.Forms.Label
#End Region

End Class
