<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FZipCodeList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FZipCodeList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lvZipCodes = New System.Windows.Forms.ListView()
        Me._lvZipCodes_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvZipCodes_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me._lvZipCodes_ColumnHeader_3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvZipCodes
        '
        Me.lvZipCodes.BackColor = System.Drawing.SystemColors.Window
        Me.lvZipCodes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvZipCodes_ColumnHeader_1, Me._lvZipCodes_ColumnHeader_2, Me._lvZipCodes_ColumnHeader_3})
        resources.ApplyResources(Me.lvZipCodes, "lvZipCodes")
        Me.lvZipCodes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvZipCodes.FullRowSelect = True
        Me.lvZipCodes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvZipCodes.HideSelection = False
        Me.lvZipCodes.MultiSelect = False
        Me.lvZipCodes.Name = "lvZipCodes"
        Me.lvZipCodes.UseCompatibleStateImageBehavior = False
        Me.lvZipCodes.View = System.Windows.Forms.View.Details
        '
        '_lvZipCodes_ColumnHeader_1
        '
        resources.ApplyResources(Me._lvZipCodes_ColumnHeader_1, "_lvZipCodes_ColumnHeader_1")
        '
        '_lvZipCodes_ColumnHeader_2
        '
        resources.ApplyResources(Me._lvZipCodes_ColumnHeader_2, "_lvZipCodes_ColumnHeader_2")
        '
        '_lvZipCodes_ColumnHeader_3
        '
        resources.ApplyResources(Me._lvZipCodes_ColumnHeader_3, "_lvZipCodes_ColumnHeader_3")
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
        'cmdNew
        '
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdNew, "cmdNew")
        Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdEdit
        '
        Me.cmdEdit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdEdit, "cmdEdit")
        Me.cmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdDelete, "cmdDelete")
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'FZipCodeList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lvZipCodes)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdDelete)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FZipCodeList"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents _lvZipCodes_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Private WithEvents _lvZipCodes_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
    Private WithEvents _lvZipCodes_ColumnHeader_3 As System.Windows.Forms.ColumnHeader
    Private WithEvents lvZipCodes As System.Windows.Forms.ListView
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdNew As System.Windows.Forms.Button
    Private WithEvents cmdEdit As System.Windows.Forms.Button
    Private WithEvents cmdDelete As System.Windows.Forms.Button
End Class
