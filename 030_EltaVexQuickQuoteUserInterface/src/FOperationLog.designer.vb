<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FOperationLog
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FOperationLog))
		Me.uxLogInfoListViewImageList = New System.Windows.Forms.ImageList(Me.components)
		Me.uxLogInfoListView = New System.Windows.Forms.ListView()
		Me._lvLogs_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me._lvLogs_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me._lvLogs_ColumnHeader_3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me._lvLogs_ColumnHeader_4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me._lvLogs_ColumnHeader_5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me._lvLogs_ColumnHeader_6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.uxPrintButton = New System.Windows.Forms.Button()
		Me.uxDeleteButton = New System.Windows.Forms.Button()
		Me.uxCloseButton = New System.Windows.Forms.Button()
		Me.uxLogDetailsFrame = New System.Windows.Forms.GroupBox()
		Me.uxLogDetailsTextBox = New System.Windows.Forms.TextBox()
		Me.uxLogDetailsFrame.SuspendLayout()
		Me.SuspendLayout()
		'
		'uxLogInfoListViewImageList
		'
		Me.uxLogInfoListViewImageList.ImageStream = CType(resources.GetObject("uxLogInfoListViewImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.uxLogInfoListViewImageList.TransparentColor = System.Drawing.Color.Transparent
		Me.uxLogInfoListViewImageList.Images.SetKeyName(0, "unknown")
		'
		'uxLogInfoListView
		'
		Me.uxLogInfoListView.BackColor = System.Drawing.SystemColors.Window
		Me.uxLogInfoListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvLogs_ColumnHeader_1, Me._lvLogs_ColumnHeader_2, Me._lvLogs_ColumnHeader_3, Me._lvLogs_ColumnHeader_4, Me._lvLogs_ColumnHeader_5, Me._lvLogs_ColumnHeader_6})
		resources.ApplyResources(Me.uxLogInfoListView, "uxLogInfoListView")
		Me.uxLogInfoListView.ForeColor = System.Drawing.SystemColors.WindowText
		Me.uxLogInfoListView.FullRowSelect = True
		Me.uxLogInfoListView.HideSelection = False
		Me.uxLogInfoListView.Name = "uxLogInfoListView"
		Me.uxLogInfoListView.Sorting = System.Windows.Forms.SortOrder.Descending
		Me.uxLogInfoListView.UseCompatibleStateImageBehavior = False
		Me.uxLogInfoListView.View = System.Windows.Forms.View.Details
		'
		'_lvLogs_ColumnHeader_1
		'
		resources.ApplyResources(Me._lvLogs_ColumnHeader_1, "_lvLogs_ColumnHeader_1")
		'
		'_lvLogs_ColumnHeader_2
		'
		resources.ApplyResources(Me._lvLogs_ColumnHeader_2, "_lvLogs_ColumnHeader_2")
		'
		'_lvLogs_ColumnHeader_3
		'
		resources.ApplyResources(Me._lvLogs_ColumnHeader_3, "_lvLogs_ColumnHeader_3")
		'
		'_lvLogs_ColumnHeader_4
		'
		resources.ApplyResources(Me._lvLogs_ColumnHeader_4, "_lvLogs_ColumnHeader_4")
		'
		'_lvLogs_ColumnHeader_5
		'
		resources.ApplyResources(Me._lvLogs_ColumnHeader_5, "_lvLogs_ColumnHeader_5")
		'
		'_lvLogs_ColumnHeader_6
		'
		resources.ApplyResources(Me._lvLogs_ColumnHeader_6, "_lvLogs_ColumnHeader_6")
		'
		'uxPrintButton
		'
		Me.uxPrintButton.BackColor = System.Drawing.SystemColors.Control
		Me.uxPrintButton.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.uxPrintButton, "uxPrintButton")
		Me.uxPrintButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxPrintButton.Name = "uxPrintButton"
		Me.uxPrintButton.UseVisualStyleBackColor = True
		'
		'uxDeleteButton
		'
		Me.uxDeleteButton.BackColor = System.Drawing.SystemColors.Control
		Me.uxDeleteButton.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.uxDeleteButton, "uxDeleteButton")
		Me.uxDeleteButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxDeleteButton.Name = "uxDeleteButton"
		Me.uxDeleteButton.UseVisualStyleBackColor = True
		'
		'uxCloseButton
		'
		Me.uxCloseButton.BackColor = System.Drawing.SystemColors.Control
		Me.uxCloseButton.Cursor = System.Windows.Forms.Cursors.Default
		resources.ApplyResources(Me.uxCloseButton, "uxCloseButton")
		Me.uxCloseButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxCloseButton.Name = "uxCloseButton"
		Me.uxCloseButton.UseVisualStyleBackColor = True
		'
		'uxLogDetailsFrame
		'
		Me.uxLogDetailsFrame.BackColor = System.Drawing.SystemColors.Control
		Me.uxLogDetailsFrame.Controls.Add(Me.uxLogDetailsTextBox)
		resources.ApplyResources(Me.uxLogDetailsFrame, "uxLogDetailsFrame")
		Me.uxLogDetailsFrame.ForeColor = System.Drawing.SystemColors.ControlText
		Me.uxLogDetailsFrame.Name = "uxLogDetailsFrame"
		Me.uxLogDetailsFrame.TabStop = False
		'
		'uxLogDetailsTextBox
		'
		Me.uxLogDetailsTextBox.AcceptsReturn = True
		Me.uxLogDetailsTextBox.BackColor = System.Drawing.SystemColors.Menu
		Me.uxLogDetailsTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
		resources.ApplyResources(Me.uxLogDetailsTextBox, "uxLogDetailsTextBox")
		Me.uxLogDetailsTextBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.uxLogDetailsTextBox.Name = "uxLogDetailsTextBox"
		Me.uxLogDetailsTextBox.ReadOnly = True
		'
		'FOperationLog
		'
		Me.AcceptButton = Me.uxCloseButton
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.uxLogInfoListView)
		Me.Controls.Add(Me.uxPrintButton)
		Me.Controls.Add(Me.uxDeleteButton)
		Me.Controls.Add(Me.uxCloseButton)
		Me.Controls.Add(Me.uxLogDetailsFrame)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FOperationLog"
		Me.ShowInTaskbar = False
		Me.uxLogDetailsFrame.ResumeLayout(False)
		Me.uxLogDetailsFrame.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Private WithEvents uxLogInfoListViewImageList As System.Windows.Forms.ImageList
	Private WithEvents _lvLogs_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
	Private WithEvents _lvLogs_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
	Private WithEvents _lvLogs_ColumnHeader_3 As System.Windows.Forms.ColumnHeader
	Private WithEvents _lvLogs_ColumnHeader_4 As System.Windows.Forms.ColumnHeader
	Private WithEvents _lvLogs_ColumnHeader_5 As System.Windows.Forms.ColumnHeader
	Private WithEvents _lvLogs_ColumnHeader_6 As System.Windows.Forms.ColumnHeader
	Private WithEvents uxLogInfoListView As System.Windows.Forms.ListView
	Private WithEvents uxPrintButton As System.Windows.Forms.Button
	Private WithEvents uxDeleteButton As System.Windows.Forms.Button
	Private WithEvents uxCloseButton As System.Windows.Forms.Button
	Private WithEvents uxLogDetailsTextBox As System.Windows.Forms.TextBox
	Private WithEvents uxLogDetailsFrame As System.Windows.Forms.GroupBox
End Class
