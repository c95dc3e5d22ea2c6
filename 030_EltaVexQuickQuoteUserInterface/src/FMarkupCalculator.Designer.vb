<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMarkupCalculator
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container() 
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMarkupCalculator))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxMarkupByMarginRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxMarkupByMarginTextBox = New System.Windows.Forms.TextBox()
        Me.uxCloseButton = New System.Windows.Forms.Button()
        Me.uxRetailDiscountTextBox = New System.Windows.Forms.TextBox()
        Me.uxMarkupByAmountTextBox = New System.Windows.Forms.TextBox()
        Me.uxMarkupByPercentTextBox = New System.Windows.Forms.TextBox()
        Me.uxCompanyDiscountTextBox = New System.Windows.Forms.TextBox()
        Me.uxMarkupByAmountRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxMarkupByPercentRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxMarkupByMarginPercentLabel = New System.Windows.Forms.Label()
        Me.uxMarkupByPercentPercentLabel = New System.Windows.Forms.Label()
        Me.uxCompanyDiscountPercentLabel = New System.Windows.Forms.Label()
        Me.uxRetailDiscountLabel = New System.Windows.Forms.Label()
        Me.uxCompanyDiscountLabel = New System.Windows.Forms.Label()
        Me.uxAcceptButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'uxMarkupByMarginRadioButton
        '
        resources.ApplyResources(Me.uxMarkupByMarginRadioButton, "uxMarkupByMarginRadioButton")
        Me.uxMarkupByMarginRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxMarkupByMarginRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxMarkupByMarginRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxMarkupByMarginRadioButton.Name = "uxMarkupByMarginRadioButton"
        Me.uxMarkupByMarginRadioButton.TabStop = True
        Me.uxMarkupByMarginRadioButton.UseVisualStyleBackColor = False
        '
        'uxMarkupByMarginTextBox
        '
        Me.uxMarkupByMarginTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxMarkupByMarginTextBox, "uxMarkupByMarginTextBox")
        Me.uxMarkupByMarginTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxMarkupByMarginTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxMarkupByMarginTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxMarkupByMarginTextBox.Name = "uxMarkupByMarginTextBox"
        '
        'uxCloseButton
        '
        resources.ApplyResources(Me.uxCloseButton, "uxCloseButton")
        Me.uxCloseButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCloseButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCloseButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCloseButton.Name = "uxCloseButton"
        Me.uxCloseButton.UseVisualStyleBackColor = True
        '
        'uxRetailDiscountTextBox
        '
        Me.uxRetailDiscountTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxRetailDiscountTextBox, "uxRetailDiscountTextBox")
        Me.uxRetailDiscountTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxRetailDiscountTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxRetailDiscountTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxRetailDiscountTextBox.Name = "uxRetailDiscountTextBox"
        Me.uxRetailDiscountTextBox.ReadOnly = True
        '
        'uxMarkupByAmountTextBox
        '
        Me.uxMarkupByAmountTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxMarkupByAmountTextBox, "uxMarkupByAmountTextBox")
        Me.uxMarkupByAmountTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxMarkupByAmountTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxMarkupByAmountTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxMarkupByAmountTextBox.Name = "uxMarkupByAmountTextBox"
        Me.uxMarkupByAmountTextBox.TabStop = False
        '
        'uxMarkupByPercentTextBox
        '
        Me.uxMarkupByPercentTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxMarkupByPercentTextBox, "uxMarkupByPercentTextBox")
        Me.uxMarkupByPercentTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxMarkupByPercentTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxMarkupByPercentTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxMarkupByPercentTextBox.Name = "uxMarkupByPercentTextBox"
        '
        'uxCompanyDiscountTextBox
        '
        Me.uxCompanyDiscountTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxCompanyDiscountTextBox, "uxCompanyDiscountTextBox")
        Me.uxCompanyDiscountTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCompanyDiscountTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCompanyDiscountTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCompanyDiscountTextBox.Name = "uxCompanyDiscountTextBox"
        '
        'uxMarkupByAmountRadioButton
        '
        resources.ApplyResources(Me.uxMarkupByAmountRadioButton, "uxMarkupByAmountRadioButton")
        Me.uxMarkupByAmountRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxMarkupByAmountRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxMarkupByAmountRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxMarkupByAmountRadioButton.Name = "uxMarkupByAmountRadioButton"
        Me.uxMarkupByAmountRadioButton.TabStop = True
        Me.uxMarkupByAmountRadioButton.UseVisualStyleBackColor = False
        '
        'uxMarkupByPercentRadioButton
        '
        resources.ApplyResources(Me.uxMarkupByPercentRadioButton, "uxMarkupByPercentRadioButton")
        Me.uxMarkupByPercentRadioButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxMarkupByPercentRadioButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxMarkupByPercentRadioButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxMarkupByPercentRadioButton.Name = "uxMarkupByPercentRadioButton"
        Me.uxMarkupByPercentRadioButton.TabStop = True
        Me.uxMarkupByPercentRadioButton.UseVisualStyleBackColor = False
        '
        'uxMarkupByMarginPercentLabel
        '
        resources.ApplyResources(Me.uxMarkupByMarginPercentLabel, "uxMarkupByMarginPercentLabel")
        Me.uxMarkupByMarginPercentLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxMarkupByMarginPercentLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxMarkupByMarginPercentLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxMarkupByMarginPercentLabel.Name = "uxMarkupByMarginPercentLabel"
        '
        'uxMarkupByPercentPercentLabel
        '
        resources.ApplyResources(Me.uxMarkupByPercentPercentLabel, "uxMarkupByPercentPercentLabel")
        Me.uxMarkupByPercentPercentLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxMarkupByPercentPercentLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxMarkupByPercentPercentLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxMarkupByPercentPercentLabel.Name = "uxMarkupByPercentPercentLabel"
        '
        'uxCompanyDiscountPercentLabel
        '
        resources.ApplyResources(Me.uxCompanyDiscountPercentLabel, "uxCompanyDiscountPercentLabel")
        Me.uxCompanyDiscountPercentLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxCompanyDiscountPercentLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCompanyDiscountPercentLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCompanyDiscountPercentLabel.Name = "uxCompanyDiscountPercentLabel"
        '
        'uxRetailDiscountLabel
        '
        resources.ApplyResources(Me.uxRetailDiscountLabel, "uxRetailDiscountLabel")
        Me.uxRetailDiscountLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxRetailDiscountLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxRetailDiscountLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxRetailDiscountLabel.Name = "uxRetailDiscountLabel"
        '
        'uxCompanyDiscountLabel
        '
        resources.ApplyResources(Me.uxCompanyDiscountLabel, "uxCompanyDiscountLabel")
        Me.uxCompanyDiscountLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxCompanyDiscountLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCompanyDiscountLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCompanyDiscountLabel.Name = "uxCompanyDiscountLabel"
        '
        'uxAcceptButton
        '
        resources.ApplyResources(Me.uxAcceptButton, "uxAcceptButton")
        Me.uxAcceptButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxAcceptButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxAcceptButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxAcceptButton.Name = "uxAcceptButton"
        Me.uxAcceptButton.UseVisualStyleBackColor = True
        '
        'FMarkupCalculator
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.uxCloseButton
        Me.Controls.Add(Me.uxAcceptButton)
        Me.Controls.Add(Me.uxMarkupByMarginRadioButton)
        Me.Controls.Add(Me.uxMarkupByMarginTextBox)
        Me.Controls.Add(Me.uxCloseButton)
        Me.Controls.Add(Me.uxRetailDiscountTextBox)
        Me.Controls.Add(Me.uxMarkupByAmountTextBox)
        Me.Controls.Add(Me.uxMarkupByPercentTextBox)
        Me.Controls.Add(Me.uxCompanyDiscountTextBox)
        Me.Controls.Add(Me.uxMarkupByAmountRadioButton)
        Me.Controls.Add(Me.uxMarkupByPercentRadioButton)
        Me.Controls.Add(Me.uxMarkupByMarginPercentLabel)
        Me.Controls.Add(Me.uxMarkupByPercentPercentLabel)
        Me.Controls.Add(Me.uxCompanyDiscountPercentLabel)
        Me.Controls.Add(Me.uxRetailDiscountLabel)
        Me.Controls.Add(Me.uxCompanyDiscountLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FMarkupCalculator"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxMarkupByMarginRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxMarkupByMarginTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCloseButton As System.Windows.Forms.Button
    Private WithEvents uxRetailDiscountTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxMarkupByAmountTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxMarkupByPercentTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCompanyDiscountTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxMarkupByAmountRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxMarkupByPercentRadioButton As System.Windows.Forms.RadioButton
    Private WithEvents uxMarkupByMarginPercentLabel As System.Windows.Forms.Label
    Private WithEvents uxMarkupByPercentPercentLabel As System.Windows.Forms.Label
    Private WithEvents uxCompanyDiscountPercentLabel As System.Windows.Forms.Label
    Private WithEvents uxRetailDiscountLabel As System.Windows.Forms.Label
    Private WithEvents uxCompanyDiscountLabel As System.Windows.Forms.Label
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxAcceptButton As System.Windows.Forms.Button
End Class
