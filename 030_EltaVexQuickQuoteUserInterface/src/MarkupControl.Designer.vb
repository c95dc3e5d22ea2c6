<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MarkupControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MarkupControl))
        Me.uxEnterDiscountsRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxCalculateDiscountsRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxMarkupsPanel = New System.Windows.Forms.Panel()
        Me.uxMarkupAmountLabel = New System.Windows.Forms.Label()
        Me.uxRetailDiscountLabel = New System.Windows.Forms.Label()
        Me.uxRetailDiscountPercentLabel = New System.Windows.Forms.Label()
        Me.uxRetailDiscountTextBox = New System.Windows.Forms.TextBox()
        Me.uxEltavexDiscountPercentLabel = New System.Windows.Forms.Label()
        Me.uxMarginPercentagePercentLabel = New System.Windows.Forms.Label()
        Me.uxMarkupPercentLabel = New System.Windows.Forms.Label()
        Me.uxEltavexDiscountLabel = New System.Windows.Forms.Label()
        Me.uxEltavexDiscountTextBox = New System.Windows.Forms.TextBox()
        Me.uxMarginPercentageTextBox = New System.Windows.Forms.TextBox()
        Me.uxMarkupAmountTextBox = New System.Windows.Forms.TextBox()
        Me.uxMarkupPercentageTextBox = New System.Windows.Forms.TextBox()
        Me.uxMarginPercentageRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxMarkupAmountRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxMarkupPercentageRadioButton = New System.Windows.Forms.RadioButton()
        Me.uxDiscountsPanel = New System.Windows.Forms.Panel()
        Me.uxDiscount3TextBox = New System.Windows.Forms.TextBox()
        Me.uxDiscount2TextBox = New System.Windows.Forms.TextBox()
        Me.uxDiscount1TextBox = New System.Windows.Forms.TextBox()
        Me.uxDiscount3Label = New System.Windows.Forms.Label()
        Me.uxDiscount2Label = New System.Windows.Forms.Label()
        Me.uxDiscount1Label = New System.Windows.Forms.Label()
        Me.uxManufacturerDiscountPanel = New System.Windows.Forms.Panel()
        Me.uxStandardDiscountTextBox = New System.Windows.Forms.TextBox()
        Me.uxStandardDiscountLabel = New System.Windows.Forms.Label()
        Me.uxMarkupsPanel.SuspendLayout()
        Me.uxDiscountsPanel.SuspendLayout()
        Me.uxManufacturerDiscountPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxEnterDiscountsRadioButton
        '
        resources.ApplyResources(Me.uxEnterDiscountsRadioButton, "uxEnterDiscountsRadioButton")
        Me.uxEnterDiscountsRadioButton.Name = "uxEnterDiscountsRadioButton"
        Me.uxEnterDiscountsRadioButton.TabStop = True
        Me.uxEnterDiscountsRadioButton.UseVisualStyleBackColor = True
        '
        'uxCalculateDiscountsRadioButton
        '
        resources.ApplyResources(Me.uxCalculateDiscountsRadioButton, "uxCalculateDiscountsRadioButton")
        Me.uxCalculateDiscountsRadioButton.Name = "uxCalculateDiscountsRadioButton"
        Me.uxCalculateDiscountsRadioButton.TabStop = True
        Me.uxCalculateDiscountsRadioButton.UseVisualStyleBackColor = True
        '
        'uxMarkupsPanel
        '
        Me.uxMarkupsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uxMarkupsPanel.Controls.Add(Me.uxMarkupAmountLabel)
        Me.uxMarkupsPanel.Controls.Add(Me.uxRetailDiscountLabel)
        Me.uxMarkupsPanel.Controls.Add(Me.uxRetailDiscountPercentLabel)
        Me.uxMarkupsPanel.Controls.Add(Me.uxRetailDiscountTextBox)
        Me.uxMarkupsPanel.Controls.Add(Me.uxEltavexDiscountPercentLabel)
        Me.uxMarkupsPanel.Controls.Add(Me.uxMarginPercentagePercentLabel)
        Me.uxMarkupsPanel.Controls.Add(Me.uxMarkupPercentLabel)
        Me.uxMarkupsPanel.Controls.Add(Me.uxEltavexDiscountLabel)
        Me.uxMarkupsPanel.Controls.Add(Me.uxEltavexDiscountTextBox)
        Me.uxMarkupsPanel.Controls.Add(Me.uxMarginPercentageTextBox)
        Me.uxMarkupsPanel.Controls.Add(Me.uxMarkupAmountTextBox)
        Me.uxMarkupsPanel.Controls.Add(Me.uxMarkupPercentageTextBox)
        Me.uxMarkupsPanel.Controls.Add(Me.uxMarginPercentageRadioButton)
        Me.uxMarkupsPanel.Controls.Add(Me.uxMarkupAmountRadioButton)
        Me.uxMarkupsPanel.Controls.Add(Me.uxMarkupPercentageRadioButton)
        resources.ApplyResources(Me.uxMarkupsPanel, "uxMarkupsPanel")
        Me.uxMarkupsPanel.Name = "uxMarkupsPanel"
        '
        'uxMarkupAmountLabel
        '
        resources.ApplyResources(Me.uxMarkupAmountLabel, "uxMarkupAmountLabel")
        Me.uxMarkupAmountLabel.Name = "uxMarkupAmountLabel"
        '
        'uxRetailDiscountLabel
        '
        resources.ApplyResources(Me.uxRetailDiscountLabel, "uxRetailDiscountLabel")
        Me.uxRetailDiscountLabel.Name = "uxRetailDiscountLabel"
        '
        'uxRetailDiscountPercentLabel
        '
        resources.ApplyResources(Me.uxRetailDiscountPercentLabel, "uxRetailDiscountPercentLabel")
        Me.uxRetailDiscountPercentLabel.Name = "uxRetailDiscountPercentLabel"
        '
        'uxRetailDiscountTextBox
        '
        resources.ApplyResources(Me.uxRetailDiscountTextBox, "uxRetailDiscountTextBox")
        Me.uxRetailDiscountTextBox.Name = "uxRetailDiscountTextBox"
        Me.uxRetailDiscountTextBox.ReadOnly = True
        Me.uxRetailDiscountTextBox.Tag = "JW"
        '
        'uxEltavexDiscountPercentLabel
        '
        resources.ApplyResources(Me.uxEltavexDiscountPercentLabel, "uxEltavexDiscountPercentLabel")
        Me.uxEltavexDiscountPercentLabel.Name = "uxEltavexDiscountPercentLabel"
        '
        'uxMarginPercentagePercentLabel
        '
        resources.ApplyResources(Me.uxMarginPercentagePercentLabel, "uxMarginPercentagePercentLabel")
        Me.uxMarginPercentagePercentLabel.Name = "uxMarginPercentagePercentLabel"
        '
        'uxMarkupPercentLabel
        '
        resources.ApplyResources(Me.uxMarkupPercentLabel, "uxMarkupPercentLabel")
        Me.uxMarkupPercentLabel.Name = "uxMarkupPercentLabel"
        '
        'uxEltavexDiscountLabel
        '
        resources.ApplyResources(Me.uxEltavexDiscountLabel, "uxEltavexDiscountLabel")
        Me.uxEltavexDiscountLabel.Name = "uxEltavexDiscountLabel"
        '
        'uxEltavexDiscountTextBox
        '
        resources.ApplyResources(Me.uxEltavexDiscountTextBox, "uxEltavexDiscountTextBox")
        Me.uxEltavexDiscountTextBox.Name = "uxEltavexDiscountTextBox"
        Me.uxEltavexDiscountTextBox.Tag = "JW"
        '
        'uxMarginPercentageTextBox
        '
        resources.ApplyResources(Me.uxMarginPercentageTextBox, "uxMarginPercentageTextBox")
        Me.uxMarginPercentageTextBox.Name = "uxMarginPercentageTextBox"
        Me.uxMarginPercentageTextBox.Tag = "M"
        '
        'uxMarkupAmountTextBox
        '
        resources.ApplyResources(Me.uxMarkupAmountTextBox, "uxMarkupAmountTextBox")
        Me.uxMarkupAmountTextBox.Name = "uxMarkupAmountTextBox"
        Me.uxMarkupAmountTextBox.Tag = "A"
        '
        'uxMarkupPercentageTextBox
        '
        resources.ApplyResources(Me.uxMarkupPercentageTextBox, "uxMarkupPercentageTextBox")
        Me.uxMarkupPercentageTextBox.Name = "uxMarkupPercentageTextBox"
        Me.uxMarkupPercentageTextBox.Tag = "P"
        '
        'uxMarginPercentageRadioButton
        '
        resources.ApplyResources(Me.uxMarginPercentageRadioButton, "uxMarginPercentageRadioButton")
        Me.uxMarginPercentageRadioButton.Name = "uxMarginPercentageRadioButton"
        Me.uxMarginPercentageRadioButton.TabStop = True
        Me.uxMarginPercentageRadioButton.Tag = "M"
        Me.uxMarginPercentageRadioButton.UseVisualStyleBackColor = True
        '
        'uxMarkupAmountRadioButton
        '
        resources.ApplyResources(Me.uxMarkupAmountRadioButton, "uxMarkupAmountRadioButton")
        Me.uxMarkupAmountRadioButton.Name = "uxMarkupAmountRadioButton"
        Me.uxMarkupAmountRadioButton.TabStop = True
        Me.uxMarkupAmountRadioButton.Tag = "A"
        Me.uxMarkupAmountRadioButton.UseVisualStyleBackColor = True
        '
        'uxMarkupPercentageRadioButton
        '
        resources.ApplyResources(Me.uxMarkupPercentageRadioButton, "uxMarkupPercentageRadioButton")
        Me.uxMarkupPercentageRadioButton.Name = "uxMarkupPercentageRadioButton"
        Me.uxMarkupPercentageRadioButton.TabStop = True
        Me.uxMarkupPercentageRadioButton.Tag = "P"
        Me.uxMarkupPercentageRadioButton.UseVisualStyleBackColor = True
        '
        'uxDiscountsPanel
        '
        Me.uxDiscountsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uxDiscountsPanel.Controls.Add(Me.uxDiscount3TextBox)
        Me.uxDiscountsPanel.Controls.Add(Me.uxDiscount2TextBox)
        Me.uxDiscountsPanel.Controls.Add(Me.uxDiscount1TextBox)
        Me.uxDiscountsPanel.Controls.Add(Me.uxDiscount3Label)
        Me.uxDiscountsPanel.Controls.Add(Me.uxDiscount2Label)
        Me.uxDiscountsPanel.Controls.Add(Me.uxDiscount1Label)
        resources.ApplyResources(Me.uxDiscountsPanel, "uxDiscountsPanel")
        Me.uxDiscountsPanel.Name = "uxDiscountsPanel"
        '
        'uxDiscount3TextBox
        '
        resources.ApplyResources(Me.uxDiscount3TextBox, "uxDiscount3TextBox")
        Me.uxDiscount3TextBox.Name = "uxDiscount3TextBox"
        Me.uxDiscount3TextBox.Tag = "3"
        '
        'uxDiscount2TextBox
        '
        resources.ApplyResources(Me.uxDiscount2TextBox, "uxDiscount2TextBox")
        Me.uxDiscount2TextBox.Name = "uxDiscount2TextBox"
        Me.uxDiscount2TextBox.Tag = "2"
        '
        'uxDiscount1TextBox
        '
        resources.ApplyResources(Me.uxDiscount1TextBox, "uxDiscount1TextBox")
        Me.uxDiscount1TextBox.Name = "uxDiscount1TextBox"
        Me.uxDiscount1TextBox.Tag = "1"
        '
        'uxDiscount3Label
        '
        resources.ApplyResources(Me.uxDiscount3Label, "uxDiscount3Label")
        Me.uxDiscount3Label.Name = "uxDiscount3Label"
        '
        'uxDiscount2Label
        '
        resources.ApplyResources(Me.uxDiscount2Label, "uxDiscount2Label")
        Me.uxDiscount2Label.Name = "uxDiscount2Label"
        '
        'uxDiscount1Label
        '
        resources.ApplyResources(Me.uxDiscount1Label, "uxDiscount1Label")
        Me.uxDiscount1Label.Name = "uxDiscount1Label"
        '
        'uxManufacturerDiscountPanel
        '
        Me.uxManufacturerDiscountPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uxManufacturerDiscountPanel.Controls.Add(Me.uxStandardDiscountTextBox)
        Me.uxManufacturerDiscountPanel.Controls.Add(Me.uxStandardDiscountLabel)
        resources.ApplyResources(Me.uxManufacturerDiscountPanel, "uxManufacturerDiscountPanel")
        Me.uxManufacturerDiscountPanel.Name = "uxManufacturerDiscountPanel"
        '
        'uxStandardDiscountTextBox
        '
        resources.ApplyResources(Me.uxStandardDiscountTextBox, "uxStandardDiscountTextBox")
        Me.uxStandardDiscountTextBox.Name = "uxStandardDiscountTextBox"
        Me.uxStandardDiscountTextBox.Tag = "1"
        '
        'uxStandardDiscountLabel
        '
        resources.ApplyResources(Me.uxStandardDiscountLabel, "uxStandardDiscountLabel")
        Me.uxStandardDiscountLabel.Name = "uxStandardDiscountLabel"
        '
        'MarkupControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.uxMarkupsPanel)
        Me.Controls.Add(Me.uxDiscountsPanel)
        Me.Controls.Add(Me.uxCalculateDiscountsRadioButton)
        Me.Controls.Add(Me.uxEnterDiscountsRadioButton)
        Me.Controls.Add(Me.uxManufacturerDiscountPanel)
        Me.Name = "MarkupControl"
        Me.uxMarkupsPanel.ResumeLayout(False)
        Me.uxMarkupsPanel.PerformLayout()
        Me.uxDiscountsPanel.ResumeLayout(False)
        Me.uxDiscountsPanel.PerformLayout()
        Me.uxManufacturerDiscountPanel.ResumeLayout(False)
        Me.uxManufacturerDiscountPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents uxManufacturerDiscountPanel As Panel
    Private WithEvents uxStandardDiscountTextBox As TextBox
    Private WithEvents uxStandardDiscountLabel As Label
    Private WithEvents uxEnterDiscountsRadioButton As RadioButton
    Private WithEvents uxCalculateDiscountsRadioButton As RadioButton
    Private WithEvents uxMarkupsPanel As Panel
    Private WithEvents uxMarginPercentageRadioButton As RadioButton
    Private WithEvents uxMarkupAmountRadioButton As RadioButton
    Private WithEvents uxEltavexDiscountPercentLabel As Label
    Private WithEvents uxMarginPercentagePercentLabel As Label
    Private WithEvents uxMarkupPercentLabel As Label
    Private WithEvents uxEltavexDiscountLabel As Label
    Private WithEvents uxEltavexDiscountTextBox As TextBox
    Private WithEvents uxMarginPercentageTextBox As TextBox
    Private WithEvents uxMarkupAmountTextBox As TextBox
    Private WithEvents uxMarkupPercentageTextBox As TextBox
    Private WithEvents uxDiscountsPanel As Panel
    Private WithEvents uxDiscount3TextBox As TextBox
    Private WithEvents uxDiscount2TextBox As TextBox
    Private WithEvents uxDiscount1TextBox As TextBox
    Private WithEvents uxDiscount3Label As Label
    Private WithEvents uxDiscount2Label As Label
    Private WithEvents uxDiscount1Label As Label
    Private WithEvents uxMarkupPercentageRadioButton As RadioButton
    Private WithEvents uxRetailDiscountLabel As Label
    Private WithEvents uxRetailDiscountPercentLabel As Label
    Private WithEvents uxRetailDiscountTextBox As TextBox
    Private WithEvents uxMarkupAmountLabel As Label
End Class
