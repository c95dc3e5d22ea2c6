<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FQuoteSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If mrComboBoxes IsNot Nothing Then
                For Each lrComboBox As System.Windows.Forms.ComboBox In mrComboBoxes
                    Controls.Remove(lrComboBox)
                    lrComboBox.Dispose()
                Next lrComboBox
                mrComboBoxes.Clear()
                mrComboBoxes = Nothing
            End If
            If mrLabels IsNot Nothing Then
                For Each lrLabel As System.Windows.Forms.Label In mrLabels
                    Controls.Remove(lrLabel)
                    lrLabel.Dispose()
                Next lrLabel
                mrLabels.Clear()
                mrLabels = Nothing
            End If
            If components IsNot Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FQuoteSetup))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblSupplier = New System.Windows.Forms.Label()
        Me.lblCatalogHeader = New System.Windows.Forms.Label()
        Me.lblSupplierHeader = New System.Windows.Forms.Label()
        Me._linSuppliers_0 = New System.Windows.Forms.Label()
        Me._linSuppliers_1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblSupplier
        '
        Me.lblSupplier.BackColor = System.Drawing.SystemColors.Control
        Me.lblSupplier.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblSupplier, "lblSupplier")
        Me.lblSupplier.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSupplier.Name = "lblSupplier"
        '
        'lblCatalogHeader
        '
        resources.ApplyResources(Me.lblCatalogHeader, "lblCatalogHeader")
        Me.lblCatalogHeader.BackColor = System.Drawing.SystemColors.Control
        Me.lblCatalogHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCatalogHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCatalogHeader.Name = "lblCatalogHeader"
        '
        'lblSupplierHeader
        '
        resources.ApplyResources(Me.lblSupplierHeader, "lblSupplierHeader")
        Me.lblSupplierHeader.BackColor = System.Drawing.SystemColors.Control
        Me.lblSupplierHeader.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSupplierHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSupplierHeader.Name = "lblSupplierHeader"
        '
        '_linSuppliers_0
        '
        Me._linSuppliers_0.BackColor = System.Drawing.SystemColors.ControlDark
        resources.ApplyResources(Me._linSuppliers_0, "_linSuppliers_0")
        Me._linSuppliers_0.Name = "_linSuppliers_0"
        '
        '_linSuppliers_1
        '
        Me._linSuppliers_1.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me._linSuppliers_1, "_linSuppliers_1")
        Me._linSuppliers_1.Name = "_linSuppliers_1"
        '
        'FQuoteSetup
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblSupplier)
        Me.Controls.Add(Me.lblCatalogHeader)
        Me.Controls.Add(Me.lblSupplierHeader)
        Me.Controls.Add(Me._linSuppliers_0)
        Me.Controls.Add(Me._linSuppliers_1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FQuoteSetup"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ToolTip1 As ToolTip
    Private WithEvents cmdOK As Button
    Private WithEvents lblSupplier As Label
    Private WithEvents lblCatalogHeader As Label
    Private WithEvents lblSupplierHeader As Label
    Private WithEvents _linSuppliers_0 As Label
    Private WithEvents _linSuppliers_1 As Label
End Class
