#Region "Imports"

Imports System.Windows.Forms
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FProgress
    Inherits Form

#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FProgress))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.prgProgress = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'prgProgress
        '
        resources.ApplyResources(Me.prgProgress, "prgProgress")
        Me.prgProgress.Name = "prgProgress"
        '
        'FProgress
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.prgProgress)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FProgress"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As ToolTip
    Private WithEvents prgProgress As ProgressBar

#End Region

End Class
