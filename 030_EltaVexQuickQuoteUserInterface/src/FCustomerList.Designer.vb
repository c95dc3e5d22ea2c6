<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCustomerList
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FCustomerList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.txtSearchByCustomerNumber = New System.Windows.Forms.TextBox()
        Me.optSearchByCustomerNumber = New System.Windows.Forms.RadioButton()
        Me.optSearchByCustomerName = New System.Windows.Forms.RadioButton()
        Me.lvCustomers = New System.Windows.Forms.ListView()
        Me.txtSearchByCustomerName = New System.Windows.Forms.TextBox()
        Me.lblSearchBy = New System.Windows.Forms.Label()
        Me.uxImportButton = New System.Windows.Forms.Button()
        Me.uxOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.uxExportButton = New System.Windows.Forms.Button()
        Me.SelectAllContactsCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        resources.ApplyResources(Me.cmdDelete, "cmdDelete")
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        resources.ApplyResources(Me.cmdEdit, "cmdEdit")
        Me.cmdEdit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdNew
        '
        resources.ApplyResources(Me.cmdNew, "cmdNew")
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'txtSearchByCustomerNumber
        '
        Me.txtSearchByCustomerNumber.AcceptsReturn = True
        resources.ApplyResources(Me.txtSearchByCustomerNumber, "txtSearchByCustomerNumber")
        Me.txtSearchByCustomerNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchByCustomerNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchByCustomerNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearchByCustomerNumber.Name = "txtSearchByCustomerNumber"
        '
        'optSearchByCustomerNumber
        '
        resources.ApplyResources(Me.optSearchByCustomerNumber, "optSearchByCustomerNumber")
        Me.optSearchByCustomerNumber.BackColor = System.Drawing.SystemColors.Control
        Me.optSearchByCustomerNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSearchByCustomerNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSearchByCustomerNumber.Name = "optSearchByCustomerNumber"
        Me.optSearchByCustomerNumber.TabStop = True
        Me.optSearchByCustomerNumber.UseVisualStyleBackColor = False
        '
        'optSearchByCustomerName
        '
        resources.ApplyResources(Me.optSearchByCustomerName, "optSearchByCustomerName")
        Me.optSearchByCustomerName.BackColor = System.Drawing.SystemColors.Control
        Me.optSearchByCustomerName.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSearchByCustomerName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSearchByCustomerName.Name = "optSearchByCustomerName"
        Me.optSearchByCustomerName.TabStop = True
        Me.optSearchByCustomerName.UseVisualStyleBackColor = False
        '
        'lvCustomers
        '
        resources.ApplyResources(Me.lvCustomers, "lvCustomers")
        Me.lvCustomers.BackColor = System.Drawing.SystemColors.Window
        Me.lvCustomers.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvCustomers.FullRowSelect = True
        Me.lvCustomers.HideSelection = False
        Me.lvCustomers.Name = "lvCustomers"
        Me.lvCustomers.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvCustomers.UseCompatibleStateImageBehavior = False
        Me.lvCustomers.View = System.Windows.Forms.View.Details
        '
        'txtSearchByCustomerName
        '
        Me.txtSearchByCustomerName.AcceptsReturn = True
        resources.ApplyResources(Me.txtSearchByCustomerName, "txtSearchByCustomerName")
        Me.txtSearchByCustomerName.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchByCustomerName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchByCustomerName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearchByCustomerName.Name = "txtSearchByCustomerName"
        '
        'lblSearchBy
        '
        resources.ApplyResources(Me.lblSearchBy, "lblSearchBy")
        Me.lblSearchBy.BackColor = System.Drawing.SystemColors.Control
        Me.lblSearchBy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSearchBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSearchBy.Name = "lblSearchBy"
        '
        'uxImportButton
        '
        resources.ApplyResources(Me.uxImportButton, "uxImportButton")
        Me.uxImportButton.Name = "uxImportButton"
        Me.uxImportButton.UseVisualStyleBackColor = True
        '
        'uxOpenFileDialog
        '
        resources.ApplyResources(Me.uxOpenFileDialog, "uxOpenFileDialog")
        '
        'uxExportButton
        '
        resources.ApplyResources(Me.uxExportButton, "uxExportButton")
        Me.uxExportButton.Name = "uxExportButton"
        Me.uxExportButton.UseVisualStyleBackColor = True
        '
        'SelectAllContactsCheckBox
        '
        resources.ApplyResources(Me.SelectAllContactsCheckBox, "SelectAllContactsCheckBox")
        Me.SelectAllContactsCheckBox.Name = "SelectAllContactsCheckBox"
        Me.SelectAllContactsCheckBox.UseVisualStyleBackColor = True
        '
        'FCustomerList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.SelectAllContactsCheckBox)
        Me.Controls.Add(Me.uxExportButton)
        Me.Controls.Add(Me.uxImportButton)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtSearchByCustomerNumber)
        Me.Controls.Add(Me.optSearchByCustomerNumber)
        Me.Controls.Add(Me.optSearchByCustomerName)
        Me.Controls.Add(Me.lvCustomers)
        Me.Controls.Add(Me.txtSearchByCustomerName)
        Me.Controls.Add(Me.lblSearchBy)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FCustomerList"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdDelete As System.Windows.Forms.Button
    Private WithEvents cmdEdit As System.Windows.Forms.Button
    Private WithEvents cmdNew As System.Windows.Forms.Button
    Private WithEvents cmdClose As System.Windows.Forms.Button
    Private WithEvents txtSearchByCustomerNumber As System.Windows.Forms.TextBox
    Private WithEvents optSearchByCustomerNumber As System.Windows.Forms.RadioButton
    Private WithEvents optSearchByCustomerName As System.Windows.Forms.RadioButton
    Private WithEvents lvCustomers As System.Windows.Forms.ListView
    Private WithEvents txtSearchByCustomerName As System.Windows.Forms.TextBox
    Private WithEvents lblSearchBy As System.Windows.Forms.Label
    Friend WithEvents uxImportButton As System.Windows.Forms.Button
    Friend WithEvents uxOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents uxExportButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllContactsCheckBox As System.Windows.Forms.CheckBox
End Class
