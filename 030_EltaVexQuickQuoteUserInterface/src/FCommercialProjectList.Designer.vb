<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FCommercialProjectList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FCommercialProjectList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uxProjectIdTextBox = New System.Windows.Forms.TextBox()
        Me.uxFindButton = New System.Windows.Forms.Button()
        Me.ProjectIDColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ProjectNameColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.uxProjectListView = New System.Windows.Forms.ListView()
        Me.NumFloorsColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ProjectTypeColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ConstructionTypeColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GuidColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.uxFindInstructionLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'uxOkButton
        '
        resources.ApplyResources(Me.uxOkButton, "uxOkButton")
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxProjectIdTextBox
        '
        resources.ApplyResources(Me.uxProjectIdTextBox, "uxProjectIdTextBox")
        Me.uxProjectIdTextBox.Name = "uxProjectIdTextBox"
        '
        'uxFindButton
        '
        resources.ApplyResources(Me.uxFindButton, "uxFindButton")
        Me.uxFindButton.Name = "uxFindButton"
        Me.uxFindButton.UseVisualStyleBackColor = True
        '
        'ProjectIDColumnHeader
        '
        resources.ApplyResources(Me.ProjectIDColumnHeader, "ProjectIDColumnHeader")
        '
        'ProjectNameColumnHeader
        '
        resources.ApplyResources(Me.ProjectNameColumnHeader, "ProjectNameColumnHeader")
        '
        'uxProjectListView
        '
        Me.uxProjectListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ProjectIDColumnHeader, Me.ProjectNameColumnHeader, Me.NumFloorsColumnHeader, Me.ProjectTypeColumnHeader, Me.ConstructionTypeColumnHeader, Me.GuidColumnHeader})
        Me.uxProjectListView.FullRowSelect = True
        resources.ApplyResources(Me.uxProjectListView, "uxProjectListView")
        Me.uxProjectListView.Name = "uxProjectListView"
        Me.uxProjectListView.UseCompatibleStateImageBehavior = False
        Me.uxProjectListView.View = System.Windows.Forms.View.Details
        '
        'NumFloorsColumnHeader
        '
        resources.ApplyResources(Me.NumFloorsColumnHeader, "NumFloorsColumnHeader")
        '
        'ProjectTypeColumnHeader
        '
        resources.ApplyResources(Me.ProjectTypeColumnHeader, "ProjectTypeColumnHeader")
        '
        'ConstructionTypeColumnHeader
        '
        resources.ApplyResources(Me.ConstructionTypeColumnHeader, "ConstructionTypeColumnHeader")
        '
        'GuidColumnHeader
        '
        resources.ApplyResources(Me.GuidColumnHeader, "GuidColumnHeader")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'uxFindInstructionLabel
        '
        resources.ApplyResources(Me.uxFindInstructionLabel, "uxFindInstructionLabel")
        Me.uxFindInstructionLabel.Name = "uxFindInstructionLabel"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'FCommercialProjectList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.uxFindInstructionLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.uxProjectListView)
        Me.Controls.Add(Me.uxFindButton)
        Me.Controls.Add(Me.uxProjectIdTextBox)
        Me.Controls.Add(Me.uxOkButton)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FCommercialProjectList"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ToolTip1 As ToolTip
    Friend WithEvents ToolTip2 As ToolTip
    Friend WithEvents uxOkButton As Button
    Friend WithEvents uxProjectIdTextBox As TextBox
    Friend WithEvents uxFindButton As Button
    Friend WithEvents ProjectIDColumnHeader As ColumnHeader
    Friend WithEvents ProjectNameColumnHeader As ColumnHeader
    Friend WithEvents uxProjectListView As ListView
    Friend WithEvents NumFloorsColumnHeader As ColumnHeader
    Friend WithEvents ProjectTypeColumnHeader As ColumnHeader
    Friend WithEvents ConstructionTypeColumnHeader As ColumnHeader
    Friend WithEvents GuidColumnHeader As ColumnHeader
    Friend WithEvents Label1 As Label
    Friend WithEvents uxFindInstructionLabel As Label
    Friend WithEvents Label2 As Label
End Class
