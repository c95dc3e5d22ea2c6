<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FQuoteCostSummary
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FQuoteCostSummary))
        Me.uxListTotalLabel = New System.Windows.Forms.Label()
        Me.uxListTotalTextBox = New System.Windows.Forms.TextBox()
        Me.uxLessDiscountsTextBox = New System.Windows.Forms.TextBox()
        Me.uxLessDiscountsLabel = New System.Windows.Forms.Label()
        Me.uxCustomChargeTextBox = New System.Windows.Forms.TextBox()
        Me.uxCustomChargeLabel = New System.Windows.Forms.Label()
        Me.uxAdditionalChargesTextBox = New System.Windows.Forms.TextBox()
        Me.uxAdditionalChargesLabel = New System.Windows.Forms.Label()
        Me.uxSubTotalTextBox = New System.Windows.Forms.TextBox()
        Me.uxSubTotalLabel = New System.Windows.Forms.Label()
        Me.uxTax1TextBox = New System.Windows.Forms.TextBox()
        Me.uxTax1Label = New System.Windows.Forms.Label()
        Me.uxTax2TextBox = New System.Windows.Forms.TextBox()
        Me.uxTax2Label = New System.Windows.Forms.Label()
        Me.uxNetTotalTextBox = New System.Windows.Forms.TextBox()
        Me.uxNetTotalLabel = New System.Windows.Forms.Label()
        Me.uxDepositTextBox = New System.Windows.Forms.TextBox()
        Me.uxDepositLabel = New System.Windows.Forms.Label()
        Me.uxNetBalanceTextBox = New System.Windows.Forms.TextBox()
        Me.uxNetBalanceLabel = New System.Windows.Forms.Label()
        Me.uxTotalTaxesTextBox = New System.Windows.Forms.TextBox()
        Me.uxTotalTaxesLabel = New System.Windows.Forms.Label()
        Me.uxAccrueTaxesCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxLineItemCostsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxTaxesGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxDepositsGroupBox = New System.Windows.Forms.GroupBox()
        Me.uxLineItemCostsGroupBox.SuspendLayout()
        Me.uxTaxesGroupBox.SuspendLayout()
        Me.uxDepositsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxListTotalLabel
        '
        resources.ApplyResources(Me.uxListTotalLabel, "uxListTotalLabel")
        Me.uxListTotalLabel.Name = "uxListTotalLabel"
        '
        'uxListTotalTextBox
        '
        Me.uxListTotalTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxListTotalTextBox, "uxListTotalTextBox")
        Me.uxListTotalTextBox.Name = "uxListTotalTextBox"
        Me.uxListTotalTextBox.ReadOnly = True
        Me.uxListTotalTextBox.TabStop = False
        '
        'uxLessDiscountsTextBox
        '
        Me.uxLessDiscountsTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxLessDiscountsTextBox, "uxLessDiscountsTextBox")
        Me.uxLessDiscountsTextBox.Name = "uxLessDiscountsTextBox"
        Me.uxLessDiscountsTextBox.ReadOnly = True
        Me.uxLessDiscountsTextBox.TabStop = False
        '
        'uxLessDiscountsLabel
        '
        resources.ApplyResources(Me.uxLessDiscountsLabel, "uxLessDiscountsLabel")
        Me.uxLessDiscountsLabel.Name = "uxLessDiscountsLabel"
        '
        'uxCustomChargeTextBox
        '
        Me.uxCustomChargeTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxCustomChargeTextBox, "uxCustomChargeTextBox")
        Me.uxCustomChargeTextBox.Name = "uxCustomChargeTextBox"
        Me.uxCustomChargeTextBox.ReadOnly = True
        Me.uxCustomChargeTextBox.TabStop = False
        '
        'uxCustomChargeLabel
        '
        resources.ApplyResources(Me.uxCustomChargeLabel, "uxCustomChargeLabel")
        Me.uxCustomChargeLabel.Name = "uxCustomChargeLabel"
        '
        'uxAdditionalChargesTextBox
        '
        Me.uxAdditionalChargesTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxAdditionalChargesTextBox, "uxAdditionalChargesTextBox")
        Me.uxAdditionalChargesTextBox.Name = "uxAdditionalChargesTextBox"
        Me.uxAdditionalChargesTextBox.ReadOnly = True
        Me.uxAdditionalChargesTextBox.TabStop = False
        '
        'uxAdditionalChargesLabel
        '
        resources.ApplyResources(Me.uxAdditionalChargesLabel, "uxAdditionalChargesLabel")
        Me.uxAdditionalChargesLabel.Name = "uxAdditionalChargesLabel"
        '
        'uxSubTotalTextBox
        '
        Me.uxSubTotalTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxSubTotalTextBox, "uxSubTotalTextBox")
        Me.uxSubTotalTextBox.Name = "uxSubTotalTextBox"
        Me.uxSubTotalTextBox.ReadOnly = True
        Me.uxSubTotalTextBox.TabStop = False
        '
        'uxSubTotalLabel
        '
        resources.ApplyResources(Me.uxSubTotalLabel, "uxSubTotalLabel")
        Me.uxSubTotalLabel.Name = "uxSubTotalLabel"
        '
        'uxTax1TextBox
        '
        Me.uxTax1TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTax1TextBox, "uxTax1TextBox")
        Me.uxTax1TextBox.Name = "uxTax1TextBox"
        Me.uxTax1TextBox.ReadOnly = True
        Me.uxTax1TextBox.TabStop = False
        '
        'uxTax1Label
        '
        resources.ApplyResources(Me.uxTax1Label, "uxTax1Label")
        Me.uxTax1Label.MaximumSize = New System.Drawing.Size(100, 0)
        Me.uxTax1Label.MinimumSize = New System.Drawing.Size(100, 21)
        Me.uxTax1Label.Name = "uxTax1Label"
        '
        'uxTax2TextBox
        '
        Me.uxTax2TextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTax2TextBox, "uxTax2TextBox")
        Me.uxTax2TextBox.Name = "uxTax2TextBox"
        Me.uxTax2TextBox.ReadOnly = True
        Me.uxTax2TextBox.TabStop = False
        '
        'uxTax2Label
        '
        resources.ApplyResources(Me.uxTax2Label, "uxTax2Label")
        Me.uxTax2Label.MaximumSize = New System.Drawing.Size(100, 0)
        Me.uxTax2Label.MinimumSize = New System.Drawing.Size(100, 21)
        Me.uxTax2Label.Name = "uxTax2Label"
        '
        'uxNetTotalTextBox
        '
        Me.uxNetTotalTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxNetTotalTextBox, "uxNetTotalTextBox")
        Me.uxNetTotalTextBox.Name = "uxNetTotalTextBox"
        Me.uxNetTotalTextBox.ReadOnly = True
        Me.uxNetTotalTextBox.TabStop = False
        '
        'uxNetTotalLabel
        '
        resources.ApplyResources(Me.uxNetTotalLabel, "uxNetTotalLabel")
        Me.uxNetTotalLabel.Name = "uxNetTotalLabel"
        '
        'uxDepositTextBox
        '
        Me.uxDepositTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxDepositTextBox, "uxDepositTextBox")
        Me.uxDepositTextBox.Name = "uxDepositTextBox"
        Me.uxDepositTextBox.ReadOnly = True
        Me.uxDepositTextBox.TabStop = False
        '
        'uxDepositLabel
        '
        resources.ApplyResources(Me.uxDepositLabel, "uxDepositLabel")
        Me.uxDepositLabel.Name = "uxDepositLabel"
        '
        'uxNetBalanceTextBox
        '
        Me.uxNetBalanceTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxNetBalanceTextBox, "uxNetBalanceTextBox")
        Me.uxNetBalanceTextBox.Name = "uxNetBalanceTextBox"
        Me.uxNetBalanceTextBox.ReadOnly = True
        Me.uxNetBalanceTextBox.TabStop = False
        '
        'uxNetBalanceLabel
        '
        resources.ApplyResources(Me.uxNetBalanceLabel, "uxNetBalanceLabel")
        Me.uxNetBalanceLabel.Name = "uxNetBalanceLabel"
        '
        'uxTotalTaxesTextBox
        '
        Me.uxTotalTaxesTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.uxTotalTaxesTextBox, "uxTotalTaxesTextBox")
        Me.uxTotalTaxesTextBox.Name = "uxTotalTaxesTextBox"
        Me.uxTotalTaxesTextBox.ReadOnly = True
        Me.uxTotalTaxesTextBox.TabStop = False
        '
        'uxTotalTaxesLabel
        '
        resources.ApplyResources(Me.uxTotalTaxesLabel, "uxTotalTaxesLabel")
        Me.uxTotalTaxesLabel.Name = "uxTotalTaxesLabel"
        '
        'uxAccrueTaxesCheckBox
        '
        resources.ApplyResources(Me.uxAccrueTaxesCheckBox, "uxAccrueTaxesCheckBox")
        Me.uxAccrueTaxesCheckBox.CausesValidation = False
        Me.uxAccrueTaxesCheckBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.uxAccrueTaxesCheckBox.Name = "uxAccrueTaxesCheckBox"
        Me.uxAccrueTaxesCheckBox.TabStop = False
        Me.uxAccrueTaxesCheckBox.UseVisualStyleBackColor = True
        '
        'uxLineItemCostsGroupBox
        '
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxListTotalLabel)
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxLessDiscountsTextBox)
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxAdditionalChargesTextBox)
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxLessDiscountsLabel)
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxListTotalTextBox)
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxAdditionalChargesLabel)
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxSubTotalLabel)
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxCustomChargeTextBox)
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxSubTotalTextBox)
        Me.uxLineItemCostsGroupBox.Controls.Add(Me.uxCustomChargeLabel)
        resources.ApplyResources(Me.uxLineItemCostsGroupBox, "uxLineItemCostsGroupBox")
        Me.uxLineItemCostsGroupBox.Name = "uxLineItemCostsGroupBox"
        Me.uxLineItemCostsGroupBox.TabStop = False
        '
        'uxTaxesGroupBox
        '
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTotalTaxesTextBox)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxAccrueTaxesCheckBox)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTotalTaxesLabel)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTax1TextBox)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTax1Label)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTax2TextBox)
        Me.uxTaxesGroupBox.Controls.Add(Me.uxTax2Label)
        resources.ApplyResources(Me.uxTaxesGroupBox, "uxTaxesGroupBox")
        Me.uxTaxesGroupBox.Name = "uxTaxesGroupBox"
        Me.uxTaxesGroupBox.TabStop = False
        '
        'uxDepositsGroupBox
        '
        Me.uxDepositsGroupBox.Controls.Add(Me.uxNetBalanceTextBox)
        Me.uxDepositsGroupBox.Controls.Add(Me.uxNetBalanceLabel)
        Me.uxDepositsGroupBox.Controls.Add(Me.uxDepositTextBox)
        Me.uxDepositsGroupBox.Controls.Add(Me.uxDepositLabel)
        resources.ApplyResources(Me.uxDepositsGroupBox, "uxDepositsGroupBox")
        Me.uxDepositsGroupBox.Name = "uxDepositsGroupBox"
        Me.uxDepositsGroupBox.TabStop = False
        '
        'FQuoteCostSummary
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.uxLineItemCostsGroupBox)
        Me.Controls.Add(Me.uxNetTotalTextBox)
        Me.Controls.Add(Me.uxNetTotalLabel)
        Me.Controls.Add(Me.uxTaxesGroupBox)
        Me.Controls.Add(Me.uxDepositsGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FQuoteCostSummary"
        Me.uxLineItemCostsGroupBox.ResumeLayout(False)
        Me.uxLineItemCostsGroupBox.PerformLayout()
        Me.uxTaxesGroupBox.ResumeLayout(False)
        Me.uxTaxesGroupBox.PerformLayout()
        Me.uxDepositsGroupBox.ResumeLayout(False)
        Me.uxDepositsGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxListTotalLabel As System.Windows.Forms.Label
    Private WithEvents uxListTotalTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLessDiscountsTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLessDiscountsLabel As System.Windows.Forms.Label
    Private WithEvents uxCustomChargeTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxCustomChargeLabel As System.Windows.Forms.Label
    Private WithEvents uxAdditionalChargesTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxAdditionalChargesLabel As System.Windows.Forms.Label
    Private WithEvents uxSubTotalTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxSubTotalLabel As System.Windows.Forms.Label
    Private WithEvents uxTax1TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTax1Label As System.Windows.Forms.Label
    Private WithEvents uxTax2TextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTax2Label As System.Windows.Forms.Label
    Private WithEvents uxNetTotalTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxNetTotalLabel As System.Windows.Forms.Label
    Private WithEvents uxDepositTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxDepositLabel As System.Windows.Forms.Label
    Private WithEvents uxNetBalanceTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxNetBalanceLabel As System.Windows.Forms.Label
    Private WithEvents uxTotalTaxesTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxTotalTaxesLabel As System.Windows.Forms.Label
    Private WithEvents uxAccrueTaxesCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxLineItemCostsGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxTaxesGroupBox As System.Windows.Forms.GroupBox
    Private WithEvents uxDepositsGroupBox As System.Windows.Forms.GroupBox
End Class
