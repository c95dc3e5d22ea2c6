<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FLineItemProperties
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
    Private ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxOkButton As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FLineItemProperties))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxTabControl = New System.Windows.Forms.TabControl()
        Me.uxGeneralTabPage = New System.Windows.Forms.TabPage()
        Me.uxQuantityTextBox = New System.Windows.Forms.TextBox()
        Me.uxDrawingNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxLocationTextBox = New System.Windows.Forms.TextBox()
        Me.uxQuantityLabel = New System.Windows.Forms.Label()
        Me.uxDrawingNumberLabel = New System.Windows.Forms.Label()
        Me.uxLocationLabel = New System.Windows.Forms.Label()
        Me.uxDiscountsTabPage = New System.Windows.Forms.TabPage()
        Me.uxMarkupControl = New EltaVex.QuickQuote.UserInterface.MarkupControl()
        Me.uxNetUnitPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxListUnitPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxListUnitPriceLabel = New System.Windows.Forms.Label()
        Me.uxDiscountsLabel = New System.Windows.Forms.Label()
        Me.uxNetUnitPriceLabel = New System.Windows.Forms.Label()
        Me.uxCustomPricingTabPage = New System.Windows.Forms.TabPage()
        Me.uxCustomListPriceTextBox = New System.Windows.Forms.TextBox()
        Me.uxCustomListPriceLabel = New System.Windows.Forms.Label()
        Me.uxSerialNumberTextBox = New System.Windows.Forms.TextBox()
        Me.uxSerialNumberLabel = New System.Windows.Forms.Label()
        Me.uxCommentsTabPage = New System.Windows.Forms.TabPage()
        Me.uxCommentsTextBox = New System.Windows.Forms.TextBox()
        Me.uxCommentsNoteLabel = New System.Windows.Forms.Label()
        Me.uxPerformanceDataTabPage = New System.Windows.Forms.TabPage()
        Me.uxTabControl.SuspendLayout()
        Me.uxGeneralTabPage.SuspendLayout()
        Me.uxDiscountsTabPage.SuspendLayout()
        Me.uxCustomPricingTabPage.SuspendLayout()
        Me.uxCommentsTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxCancelButton
        '
        resources.ApplyResources(Me.uxCancelButton, "uxCancelButton")
        Me.uxCancelButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxCancelButton.CausesValidation = False
        Me.uxCancelButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.BackColor = System.Drawing.SystemColors.Control
        Me.uxOkButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxOkButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxTabControl
        '
        resources.ApplyResources(Me.uxTabControl, "uxTabControl")
        Me.uxTabControl.Controls.Add(Me.uxGeneralTabPage)
        Me.uxTabControl.Controls.Add(Me.uxDiscountsTabPage)
        Me.uxTabControl.Controls.Add(Me.uxCustomPricingTabPage)
        Me.uxTabControl.Controls.Add(Me.uxCommentsTabPage)
        Me.uxTabControl.Controls.Add(Me.uxPerformanceDataTabPage)
        Me.uxTabControl.Name = "uxTabControl"
        Me.uxTabControl.SelectedIndex = 0
        '
        'uxGeneralTabPage
        '
        Me.uxGeneralTabPage.Controls.Add(Me.uxQuantityTextBox)
        Me.uxGeneralTabPage.Controls.Add(Me.uxDrawingNumberTextBox)
        Me.uxGeneralTabPage.Controls.Add(Me.uxLocationTextBox)
        Me.uxGeneralTabPage.Controls.Add(Me.uxQuantityLabel)
        Me.uxGeneralTabPage.Controls.Add(Me.uxDrawingNumberLabel)
        Me.uxGeneralTabPage.Controls.Add(Me.uxLocationLabel)
        resources.ApplyResources(Me.uxGeneralTabPage, "uxGeneralTabPage")
        Me.uxGeneralTabPage.Name = "uxGeneralTabPage"
        Me.uxGeneralTabPage.UseVisualStyleBackColor = True
        '
        'uxQuantityTextBox
        '
        Me.uxQuantityTextBox.AcceptsReturn = True
        Me.uxQuantityTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxQuantityTextBox, "uxQuantityTextBox")
        Me.uxQuantityTextBox.Name = "uxQuantityTextBox"
        '
        'uxDrawingNumberTextBox
        '
        Me.uxDrawingNumberTextBox.AcceptsReturn = True
        Me.uxDrawingNumberTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxDrawingNumberTextBox, "uxDrawingNumberTextBox")
        Me.uxDrawingNumberTextBox.Name = "uxDrawingNumberTextBox"
        '
        'uxLocationTextBox
        '
        Me.uxLocationTextBox.AcceptsReturn = True
        Me.uxLocationTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxLocationTextBox, "uxLocationTextBox")
        Me.uxLocationTextBox.Name = "uxLocationTextBox"
        '
        'uxQuantityLabel
        '
        resources.ApplyResources(Me.uxQuantityLabel, "uxQuantityLabel")
        Me.uxQuantityLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxQuantityLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxQuantityLabel.Name = "uxQuantityLabel"
        '
        'uxDrawingNumberLabel
        '
        resources.ApplyResources(Me.uxDrawingNumberLabel, "uxDrawingNumberLabel")
        Me.uxDrawingNumberLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxDrawingNumberLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDrawingNumberLabel.Name = "uxDrawingNumberLabel"
        '
        'uxLocationLabel
        '
        resources.ApplyResources(Me.uxLocationLabel, "uxLocationLabel")
        Me.uxLocationLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxLocationLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxLocationLabel.Name = "uxLocationLabel"
        '
        'uxDiscountsTabPage
        '
        Me.uxDiscountsTabPage.Controls.Add(Me.uxMarkupControl)
        Me.uxDiscountsTabPage.Controls.Add(Me.uxNetUnitPriceTextBox)
        Me.uxDiscountsTabPage.Controls.Add(Me.uxListUnitPriceTextBox)
        Me.uxDiscountsTabPage.Controls.Add(Me.uxListUnitPriceLabel)
        Me.uxDiscountsTabPage.Controls.Add(Me.uxDiscountsLabel)
        Me.uxDiscountsTabPage.Controls.Add(Me.uxNetUnitPriceLabel)
        resources.ApplyResources(Me.uxDiscountsTabPage, "uxDiscountsTabPage")
        Me.uxDiscountsTabPage.Name = "uxDiscountsTabPage"
        Me.uxDiscountsTabPage.UseVisualStyleBackColor = True
        '
        'uxMarkupControl
        '
        resources.ApplyResources(Me.uxMarkupControl, "uxMarkupControl")
        Me.uxMarkupControl.ManufacturerDiscountStyle = EltaVex.QuickQuote.UserInterface.ManufacturerDiscountStyle.None
        Me.uxMarkupControl.Name = "uxMarkupControl"
        Me.uxMarkupControl.StandardDiscountVisible = False
        Me.uxMarkupControl.UpdateDiscounts = False
        '
        'uxNetUnitPriceTextBox
        '
        Me.uxNetUnitPriceTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxNetUnitPriceTextBox, "uxNetUnitPriceTextBox")
        Me.uxNetUnitPriceTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxNetUnitPriceTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxNetUnitPriceTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxNetUnitPriceTextBox.Name = "uxNetUnitPriceTextBox"
        '
        'uxListUnitPriceTextBox
        '
        Me.uxListUnitPriceTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxListUnitPriceTextBox, "uxListUnitPriceTextBox")
        Me.uxListUnitPriceTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.uxListUnitPriceTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxListUnitPriceTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxListUnitPriceTextBox.Name = "uxListUnitPriceTextBox"
        Me.uxListUnitPriceTextBox.ReadOnly = True
        '
        'uxListUnitPriceLabel
        '
        resources.ApplyResources(Me.uxListUnitPriceLabel, "uxListUnitPriceLabel")
        Me.uxListUnitPriceLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxListUnitPriceLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxListUnitPriceLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxListUnitPriceLabel.Name = "uxListUnitPriceLabel"
        '
        'uxDiscountsLabel
        '
        resources.ApplyResources(Me.uxDiscountsLabel, "uxDiscountsLabel")
        Me.uxDiscountsLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxDiscountsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDiscountsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxDiscountsLabel.Name = "uxDiscountsLabel"
        '
        'uxNetUnitPriceLabel
        '
        resources.ApplyResources(Me.uxNetUnitPriceLabel, "uxNetUnitPriceLabel")
        Me.uxNetUnitPriceLabel.BackColor = System.Drawing.Color.Transparent
        Me.uxNetUnitPriceLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxNetUnitPriceLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxNetUnitPriceLabel.Name = "uxNetUnitPriceLabel"
        '
        'uxCustomPricingTabPage
        '
        Me.uxCustomPricingTabPage.Controls.Add(Me.uxCustomListPriceTextBox)
        Me.uxCustomPricingTabPage.Controls.Add(Me.uxCustomListPriceLabel)
        Me.uxCustomPricingTabPage.Controls.Add(Me.uxSerialNumberTextBox)
        Me.uxCustomPricingTabPage.Controls.Add(Me.uxSerialNumberLabel)
        resources.ApplyResources(Me.uxCustomPricingTabPage, "uxCustomPricingTabPage")
        Me.uxCustomPricingTabPage.Name = "uxCustomPricingTabPage"
        Me.uxCustomPricingTabPage.UseVisualStyleBackColor = True
        '
        'uxCustomListPriceTextBox
        '
        resources.ApplyResources(Me.uxCustomListPriceTextBox, "uxCustomListPriceTextBox")
        Me.uxCustomListPriceTextBox.Name = "uxCustomListPriceTextBox"
        '
        'uxCustomListPriceLabel
        '
        resources.ApplyResources(Me.uxCustomListPriceLabel, "uxCustomListPriceLabel")
        Me.uxCustomListPriceLabel.Name = "uxCustomListPriceLabel"
        '
        'uxSerialNumberTextBox
        '
        resources.ApplyResources(Me.uxSerialNumberTextBox, "uxSerialNumberTextBox")
        Me.uxSerialNumberTextBox.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.uxSerialNumberTextBox.Name = "uxSerialNumberTextBox"
        '
        'uxSerialNumberLabel
        '
        resources.ApplyResources(Me.uxSerialNumberLabel, "uxSerialNumberLabel")
        Me.uxSerialNumberLabel.Name = "uxSerialNumberLabel"
        '
        'uxCommentsTabPage
        '
        Me.uxCommentsTabPage.Controls.Add(Me.uxCommentsTextBox)
        Me.uxCommentsTabPage.Controls.Add(Me.uxCommentsNoteLabel)
        resources.ApplyResources(Me.uxCommentsTabPage, "uxCommentsTabPage")
        Me.uxCommentsTabPage.Name = "uxCommentsTabPage"
        Me.uxCommentsTabPage.UseVisualStyleBackColor = True
        '
        'uxCommentsTextBox
        '
        Me.uxCommentsTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.uxCommentsTextBox, "uxCommentsTextBox")
        Me.uxCommentsTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxCommentsTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxCommentsTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxCommentsTextBox.Name = "uxCommentsTextBox"
        '
        'uxCommentsNoteLabel
        '
        resources.ApplyResources(Me.uxCommentsNoteLabel, "uxCommentsNoteLabel")
        Me.uxCommentsNoteLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxCommentsNoteLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.uxCommentsNoteLabel.Name = "uxCommentsNoteLabel"
        '
        'uxPerformanceDataTabPage
        '
        resources.ApplyResources(Me.uxPerformanceDataTabPage, "uxPerformanceDataTabPage")
        Me.uxPerformanceDataTabPage.Name = "uxPerformanceDataTabPage"
        Me.uxPerformanceDataTabPage.UseVisualStyleBackColor = True
        '
        'FLineItemProperties
        '
        Me.AcceptButton = Me.uxOkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.uxCancelButton
        Me.Controls.Add(Me.uxTabControl)
        Me.Controls.Add(Me.uxCancelButton)
        Me.Controls.Add(Me.uxOkButton)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FLineItemProperties"
        Me.ShowInTaskbar = False
        Me.uxTabControl.ResumeLayout(False)
        Me.uxGeneralTabPage.ResumeLayout(False)
        Me.uxGeneralTabPage.PerformLayout()
        Me.uxDiscountsTabPage.ResumeLayout(False)
        Me.uxDiscountsTabPage.PerformLayout()
        Me.uxCustomPricingTabPage.ResumeLayout(False)
        Me.uxCustomPricingTabPage.PerformLayout()
        Me.uxCommentsTabPage.ResumeLayout(False)
        Me.uxCommentsTabPage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents uxQuantityTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDrawingNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLocationTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxQuantityLabel As System.Windows.Forms.Label
    Private WithEvents uxDrawingNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxLocationLabel As System.Windows.Forms.Label
    Private WithEvents uxNetUnitPriceTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxListUnitPriceTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxListUnitPriceLabel As System.Windows.Forms.Label
    Private WithEvents uxDiscountsLabel As System.Windows.Forms.Label
    Private WithEvents uxNetUnitPriceLabel As System.Windows.Forms.Label
    Private WithEvents uxCommentsTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCommentsNoteLabel As System.Windows.Forms.Label
    Private WithEvents uxTabControl As System.Windows.Forms.TabControl
    Private WithEvents uxGeneralTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxDiscountsTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxCommentsTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxCustomPricingTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxSerialNumberLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomListPriceTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCustomListPriceLabel As System.Windows.Forms.Label
    Private WithEvents uxSerialNumberTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxPerformanceDataTabPage As System.Windows.Forms.TabPage
    Private WithEvents uxMarkupControl As EltaVex.QuickQuote.UserInterface.MarkupControl
End Class
