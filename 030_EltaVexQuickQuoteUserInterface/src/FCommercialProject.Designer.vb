<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCommercialProject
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FCommercialProject))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.Body = New System.Windows.Forms.Label()
        Me.uxProjectIdlabel = New System.Windows.Forms.Label()
        Me.uxProjectNameLabel = New System.Windows.Forms.Label()
        Me.uxProjectNameTextBox = New System.Windows.Forms.TextBox()
        Me.uxNumberOfFloorsLabel = New System.Windows.Forms.Label()
        Me.uxNumberOfFloorsTextBox = New System.Windows.Forms.TextBox()
        Me.uxProjectListButton = New System.Windows.Forms.Button()
        Me.uxProjectIdTextBox = New System.Windows.Forms.TextBox()
        Me.uxCustomerNumberLabel = New System.Windows.Forms.Label()
        Me.uxCustomerNumberTextBox = New System.Windows.Forms.TextBox()
        Me.CommercialGroup = New System.Windows.Forms.GroupBox()
        Me.uxGenerateTempCustomerNumberCheckBox = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.uxFloorsInstruction = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.uxProjectIDInstruction = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.uxProjectNameInstruction = New System.Windows.Forms.TextBox()
        Me.CommercialGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'Body
        '
        resources.ApplyResources(Me.Body, "Body")
        Me.Body.Name = "Body"
        '
        'uxProjectIdlabel
        '
        resources.ApplyResources(Me.uxProjectIdlabel, "uxProjectIdlabel")
        Me.uxProjectIdlabel.Name = "uxProjectIdlabel"
        '
        'uxProjectNameLabel
        '
        resources.ApplyResources(Me.uxProjectNameLabel, "uxProjectNameLabel")
        Me.uxProjectNameLabel.Name = "uxProjectNameLabel"
        '
        'uxProjectNameTextBox
        '
        resources.ApplyResources(Me.uxProjectNameTextBox, "uxProjectNameTextBox")
        Me.uxProjectNameTextBox.Name = "uxProjectNameTextBox"
        '
        'uxNumberOfFloorsLabel
        '
        resources.ApplyResources(Me.uxNumberOfFloorsLabel, "uxNumberOfFloorsLabel")
        Me.uxNumberOfFloorsLabel.Name = "uxNumberOfFloorsLabel"
        '
        'uxNumberOfFloorsTextBox
        '
        resources.ApplyResources(Me.uxNumberOfFloorsTextBox, "uxNumberOfFloorsTextBox")
        Me.uxNumberOfFloorsTextBox.Name = "uxNumberOfFloorsTextBox"
        '
        'uxProjectListButton
        '
        resources.ApplyResources(Me.uxProjectListButton, "uxProjectListButton")
        Me.uxProjectListButton.Name = "uxProjectListButton"
        Me.uxProjectListButton.UseVisualStyleBackColor = True
        '
        'uxProjectIdTextBox
        '
        resources.ApplyResources(Me.uxProjectIdTextBox, "uxProjectIdTextBox")
        Me.uxProjectIdTextBox.Name = "uxProjectIdTextBox"
        '
        'uxCustomerNumberLabel
        '
        resources.ApplyResources(Me.uxCustomerNumberLabel, "uxCustomerNumberLabel")
        Me.uxCustomerNumberLabel.Name = "uxCustomerNumberLabel"
        '
        'uxCustomerNumberTextBox
        '
        resources.ApplyResources(Me.uxCustomerNumberTextBox, "uxCustomerNumberTextBox")
        Me.uxCustomerNumberTextBox.Name = "uxCustomerNumberTextBox"
        Me.uxCustomerNumberTextBox.ReadOnly = True
        '
        'CommercialGroup
        '
        Me.CommercialGroup.Controls.Add(Me.uxGenerateTempCustomerNumberCheckBox)
        Me.CommercialGroup.Controls.Add(Me.TextBox1)
        Me.CommercialGroup.Controls.Add(Me.uxFloorsInstruction)
        Me.CommercialGroup.Controls.Add(Me.TextBox5)
        Me.CommercialGroup.Controls.Add(Me.TextBox3)
        Me.CommercialGroup.Controls.Add(Me.uxProjectIDInstruction)
        Me.CommercialGroup.Controls.Add(Me.TextBox2)
        Me.CommercialGroup.Controls.Add(Me.uxProjectNameInstruction)
        Me.CommercialGroup.Controls.Add(Me.uxCustomerNumberTextBox)
        Me.CommercialGroup.Controls.Add(Me.uxCustomerNumberLabel)
        Me.CommercialGroup.Controls.Add(Me.uxProjectIdTextBox)
        Me.CommercialGroup.Controls.Add(Me.uxProjectListButton)
        Me.CommercialGroup.Controls.Add(Me.uxNumberOfFloorsTextBox)
        Me.CommercialGroup.Controls.Add(Me.uxNumberOfFloorsLabel)
        Me.CommercialGroup.Controls.Add(Me.uxProjectNameTextBox)
        Me.CommercialGroup.Controls.Add(Me.uxProjectNameLabel)
        Me.CommercialGroup.Controls.Add(Me.uxProjectIdlabel)
        Me.CommercialGroup.Controls.Add(Me.Body)
        resources.ApplyResources(Me.CommercialGroup, "CommercialGroup")
        Me.CommercialGroup.Name = "CommercialGroup"
        Me.CommercialGroup.TabStop = False
        '
        'uxGenerateTempCustomerNumberCheckBox
        '
        resources.ApplyResources(Me.uxGenerateTempCustomerNumberCheckBox, "uxGenerateTempCustomerNumberCheckBox")
        Me.uxGenerateTempCustomerNumberCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxGenerateTempCustomerNumberCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxGenerateTempCustomerNumberCheckBox.Name = "uxGenerateTempCustomerNumberCheckBox"
        Me.uxGenerateTempCustomerNumberCheckBox.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'uxFloorsInstruction
        '
        Me.uxFloorsInstruction.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.uxFloorsInstruction, "uxFloorsInstruction")
        Me.uxFloorsInstruction.Name = "uxFloorsInstruction"
        Me.uxFloorsInstruction.ReadOnly = True
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        '
        'uxProjectIDInstruction
        '
        Me.uxProjectIDInstruction.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.uxProjectIDInstruction, "uxProjectIDInstruction")
        Me.uxProjectIDInstruction.Name = "uxProjectIDInstruction"
        Me.uxProjectIDInstruction.ReadOnly = True
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        '
        'uxProjectNameInstruction
        '
        Me.uxProjectNameInstruction.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.uxProjectNameInstruction, "uxProjectNameInstruction")
        Me.uxProjectNameInstruction.Name = "uxProjectNameInstruction"
        Me.uxProjectNameInstruction.ReadOnly = True
        '
        'FCommercialProject
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.CommercialGroup)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FCommercialProject"
        Me.ShowInTaskbar = False
        Me.CommercialGroup.ResumeLayout(False)
        Me.CommercialGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As ToolTip
    Friend WithEvents ToolTip2 As ToolTip
    Friend WithEvents uxOkButton As Button
    Friend WithEvents uxCancelButton As Button
    Friend WithEvents Body As Label
    Friend WithEvents uxProjectIdlabel As Label
    Friend WithEvents uxProjectNameLabel As Label
    Friend WithEvents uxProjectNameTextBox As TextBox
    Friend WithEvents uxNumberOfFloorsLabel As Label
    Friend WithEvents uxNumberOfFloorsTextBox As TextBox
    Friend WithEvents uxProjectListButton As Button
    Friend WithEvents uxProjectIdTextBox As TextBox
    Friend WithEvents uxCustomerNumberLabel As Label
    Friend WithEvents uxCustomerNumberTextBox As TextBox
    Friend WithEvents CommercialGroup As GroupBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents uxProjectIDInstruction As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents uxProjectNameInstruction As TextBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents uxFloorsInstruction As TextBox
    Friend WithEvents TextBox5 As TextBox
    Private WithEvents uxGenerateTempCustomerNumberCheckBox As CheckBox
End Class
