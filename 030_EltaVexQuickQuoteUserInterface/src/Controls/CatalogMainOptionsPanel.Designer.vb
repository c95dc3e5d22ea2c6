Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CatalogMainOptionsPanel
    Inherits EltaVex.QuickQuote.UserInterface.Controls.FOptionsUserControlBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CatalogMainOptionsPanel))
        Me.uxDefaultCatalogComboBox = New System.Windows.Forms.ComboBox()
        Me.uxDefaultCatalogLabel = New System.Windows.Forms.Label()
        Me.uxCatalogsLineLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'uxDefaultCatalogComboBox
        '
        resources.ApplyResources(Me.uxDefaultCatalogComboBox, "uxDefaultCatalogComboBox")
        Me.uxDefaultCatalogComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.uxDefaultCatalogComboBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.uxDefaultCatalogComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.uxDefaultCatalogComboBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.uxDefaultCatalogComboBox.Name = "uxDefaultCatalogComboBox"
        '
        'uxDefaultCatalogLabel
        '
        resources.ApplyResources(Me.uxDefaultCatalogLabel, "uxDefaultCatalogLabel")
        Me.uxDefaultCatalogLabel.Name = "uxDefaultCatalogLabel"
        '
        'uxCatalogsLineLabel
        '
        resources.ApplyResources(Me.uxCatalogsLineLabel, "uxCatalogsLineLabel")
        Me.uxCatalogsLineLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.uxCatalogsLineLabel.Name = "uxCatalogsLineLabel"
        '
        'CatalogMainOptionsPanel
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.uxDefaultCatalogLabel)
        Me.Controls.Add(Me.uxDefaultCatalogComboBox)
        Me.Controls.Add(Me.uxCatalogsLineLabel)
        Me.Name = "CatalogMainOptionsPanel"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents uxDefaultCatalogComboBox As ComboBox
    Private WithEvents uxDefaultCatalogLabel As Label
    Private WithEvents uxCatalogsLineLabel As Label
End Class
End Namespace
