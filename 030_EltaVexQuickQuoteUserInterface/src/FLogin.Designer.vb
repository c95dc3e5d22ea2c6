<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FLogin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FLogin))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxUserNameComboBox = New System.Windows.Forms.ComboBox()
        Me.uxUserNameLabel = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.uxOkButton)
        Me.Panel1.Controls.Add(Me.uxUserNameComboBox)
        Me.Panel1.Controls.Add(Me.uxUserNameLabel)
        Me.Panel1.Name = "Panel1"
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOkButton.Name = "uxOkButton"
        Me.ToolTip1.SetToolTip(Me.uxOkButton, resources.GetString("uxOkButton.ToolTip"))
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxUserNameComboBox
        '
        resources.ApplyResources(Me.uxUserNameComboBox, "uxUserNameComboBox")
        Me.uxUserNameComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.uxUserNameComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.uxUserNameComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxUserNameComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxUserNameComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxUserNameComboBox.Name = "uxUserNameComboBox"
        Me.ToolTip1.SetToolTip(Me.uxUserNameComboBox, resources.GetString("uxUserNameComboBox.ToolTip"))
        '
        'uxUserNameLabel
        '
        resources.ApplyResources(Me.uxUserNameLabel, "uxUserNameLabel")
        Me.uxUserNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxUserNameLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxUserNameLabel.ForeColor = System.Drawing.Color.White
        Me.uxUserNameLabel.Name = "uxUserNameLabel"
        Me.ToolTip1.SetToolTip(Me.uxUserNameLabel, resources.GetString("uxUserNameLabel.ToolTip"))
        '
        'FLogin
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.Panel1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FLogin"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxUserNameComboBox As System.Windows.Forms.ComboBox
    Private WithEvents uxUserNameLabel As System.Windows.Forms.Label
End Class
