<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSaveAs
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FSaveAs))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.prgProgress = New System.Windows.Forms.ProgressBar
        Me.cmdSave = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtProject = New System.Windows.Forms.TextBox
        Me.txtReference = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'prgProgress
        '
        Me.prgProgress.AccessibleDescription = Nothing
        Me.prgProgress.AccessibleName = Nothing
        resources.ApplyResources(Me.prgProgress, "prgProgress")
        Me.prgProgress.BackgroundImage = Nothing
        Me.prgProgress.Font = Nothing
        Me.prgProgress.Name = "prgProgress"
        Me.ToolTip1.SetToolTip(Me.prgProgress, resources.GetString("prgProgress.ToolTip"))
        '
        'cmdSave
        '
        Me.cmdSave.AccessibleDescription = Nothing
        Me.cmdSave.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.BackgroundImage = Nothing
        Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSave.Name = "cmdSave"
        Me.ToolTip1.SetToolTip(Me.cmdSave, resources.GetString("cmdSave.ToolTip"))
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.AccessibleDescription = Nothing
        Me.cmdCancel.AccessibleName = Nothing
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.BackgroundImage = Nothing
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Name = "cmdCancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, resources.GetString("cmdCancel.ToolTip"))
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtProject
        '
        Me.txtProject.AcceptsReturn = True
        Me.txtProject.AccessibleDescription = Nothing
        Me.txtProject.AccessibleName = Nothing
        resources.ApplyResources(Me.txtProject, "txtProject")
        Me.txtProject.BackColor = System.Drawing.SystemColors.Window
        Me.txtProject.BackgroundImage = Nothing
        Me.txtProject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProject.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProject.Name = "txtProject"
        Me.ToolTip1.SetToolTip(Me.txtProject, resources.GetString("txtProject.ToolTip"))
        '
        'txtReference
        '
        Me.txtReference.AcceptsReturn = True
        Me.txtReference.AccessibleDescription = Nothing
        Me.txtReference.AccessibleName = Nothing
        resources.ApplyResources(Me.txtReference, "txtReference")
        Me.txtReference.BackColor = System.Drawing.SystemColors.Window
        Me.txtReference.BackgroundImage = Nothing
        Me.txtReference.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReference.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReference.Name = "txtReference"
        Me.ToolTip1.SetToolTip(Me.txtReference, resources.GetString("txtReference.ToolTip"))
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Name = "Label4"
        Me.ToolTip1.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Name = "Label5"
        Me.ToolTip1.SetToolTip(Me.Label5, resources.GetString("Label5.ToolTip"))
        '
        'lblHeader
        '
        Me.lblHeader.AccessibleDescription = Nothing
        Me.lblHeader.AccessibleName = Nothing
        resources.ApplyResources(Me.lblHeader, "lblHeader")
        Me.lblHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHeader.Name = "lblHeader"
        Me.ToolTip1.SetToolTip(Me.lblHeader, resources.GetString("lblHeader.ToolTip"))
        '
        'FSaveAs
        '
        Me.AcceptButton = Me.cmdSave
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.prgProgress)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtProject)
        Me.Controls.Add(Me.txtReference)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblHeader)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FSaveAs"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents prgProgress As System.Windows.Forms.ProgressBar
    Private WithEvents cmdSave As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents txtProject As System.Windows.Forms.TextBox
    Private WithEvents txtReference As System.Windows.Forms.TextBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents lblHeader As System.Windows.Forms.Label
End Class
