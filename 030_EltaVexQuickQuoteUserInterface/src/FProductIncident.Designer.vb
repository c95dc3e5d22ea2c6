<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FProductIncident
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Private WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FProductIncident))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraFailureCodes = New System.Windows.Forms.GroupBox()
        Me.lstFailureCodes = New System.Windows.Forms.ListBox()
        Me.cboFailureCodes = New System.Windows.Forms.ComboBox()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.lblFailuresSelected = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.txtOriginalOrderDate = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtQuantity = New System.Windows.Forms.TextBox()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.cboProductGroup = New System.Windows.Forms.ComboBox()
        Me.txtLineNumber = New System.Windows.Forms.TextBox()
        Me.txtOrderNumber = New System.Windows.Forms.TextBox()
        Me.txtWinNumber = New System.Windows.Forms.TextBox()
        Me.optOrderNo = New System.Windows.Forms.RadioButton()
        Me.optWinNumber = New System.Windows.Forms.RadioButton()
        Me.cboCatalogs = New System.Windows.Forms.ComboBox()
        Me.lblComments = New System.Windows.Forms.Label()
        Me.lblOrderDate = New System.Windows.Forms.Label()
        Me.lblQuantity = New System.Windows.Forms.Label()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.lblProductGroup = New System.Windows.Forms.Label()
        Me.lblLineNo = New System.Windows.Forms.Label()
        Me.lblIncidentMethod = New System.Windows.Forms.Label()
        Me.lblCatalog = New System.Windows.Forms.Label()
        Me.optOrderNumberUnknown = New System.Windows.Forms.RadioButton()
        Me.fraFailureCodes.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraFailureCodes
        '
        resources.ApplyResources(Me.fraFailureCodes, "fraFailureCodes")
        Me.fraFailureCodes.BackColor = System.Drawing.SystemColors.Control
        Me.fraFailureCodes.Controls.Add(Me.lstFailureCodes)
        Me.fraFailureCodes.Controls.Add(Me.cboFailureCodes)
        Me.fraFailureCodes.Controls.Add(Me.cmdRemove)
        Me.fraFailureCodes.Controls.Add(Me.cmdAdd)
        Me.fraFailureCodes.Controls.Add(Me.lblFailuresSelected)
        Me.fraFailureCodes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFailureCodes.Name = "fraFailureCodes"
        Me.fraFailureCodes.TabStop = False
        '
        'lstFailureCodes
        '
        Me.lstFailureCodes.BackColor = System.Drawing.SystemColors.Window
        Me.lstFailureCodes.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lstFailureCodes, "lstFailureCodes")
        Me.lstFailureCodes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstFailureCodes.Name = "lstFailureCodes"
        Me.lstFailureCodes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        '
        'cboFailureCodes
        '
        Me.cboFailureCodes.BackColor = System.Drawing.SystemColors.Window
        Me.cboFailureCodes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFailureCodes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboFailureCodes, "cboFailureCodes")
        Me.cboFailureCodes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFailureCodes.Name = "cboFailureCodes"
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdRemove, "cmdRemove")
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.cmdAdd, "cmdAdd")
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'lblFailuresSelected
        '
        resources.ApplyResources(Me.lblFailuresSelected, "lblFailuresSelected")
        Me.lblFailuresSelected.BackColor = System.Drawing.Color.Transparent
        Me.lblFailuresSelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFailuresSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFailuresSelected.Name = "lblFailuresSelected"
        '
        'txtComments
        '
        Me.txtComments.AcceptsReturn = True
        resources.ApplyResources(Me.txtComments, "txtComments")
        Me.txtComments.BackColor = System.Drawing.SystemColors.Window
        Me.txtComments.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtComments.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtComments.Name = "txtComments"
        '
        'txtOriginalOrderDate
        '
        Me.txtOriginalOrderDate.AcceptsReturn = True
        resources.ApplyResources(Me.txtOriginalOrderDate, "txtOriginalOrderDate")
        Me.txtOriginalOrderDate.BackColor = System.Drawing.SystemColors.Window
        Me.txtOriginalOrderDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtOriginalOrderDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOriginalOrderDate.Name = "txtOriginalOrderDate"
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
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
        'txtQuantity
        '
        Me.txtQuantity.AcceptsReturn = True
        resources.ApplyResources(Me.txtQuantity, "txtQuantity")
        Me.txtQuantity.BackColor = System.Drawing.SystemColors.Window
        Me.txtQuantity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQuantity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQuantity.Name = "txtQuantity"
        '
        'txtLocation
        '
        Me.txtLocation.AcceptsReturn = True
        resources.ApplyResources(Me.txtLocation, "txtLocation")
        Me.txtLocation.BackColor = System.Drawing.SystemColors.Window
        Me.txtLocation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLocation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLocation.Name = "txtLocation"
        '
        'cboProductGroup
        '
        resources.ApplyResources(Me.cboProductGroup, "cboProductGroup")
        Me.cboProductGroup.BackColor = System.Drawing.SystemColors.Window
        Me.cboProductGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProductGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProductGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProductGroup.Name = "cboProductGroup"
        '
        'txtLineNumber
        '
        Me.txtLineNumber.AcceptsReturn = True
        Me.txtLineNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtLineNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtLineNumber, "txtLineNumber")
        Me.txtLineNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLineNumber.Name = "txtLineNumber"
        '
        'txtOrderNumber
        '
        Me.txtOrderNumber.AcceptsReturn = True
        Me.txtOrderNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtOrderNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtOrderNumber, "txtOrderNumber")
        Me.txtOrderNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtOrderNumber.Name = "txtOrderNumber"
        '
        'txtWinNumber
        '
        Me.txtWinNumber.AcceptsReturn = True
        Me.txtWinNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtWinNumber.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.txtWinNumber, "txtWinNumber")
        Me.txtWinNumber.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWinNumber.Name = "txtWinNumber"
        '
        'optOrderNo
        '
        Me.optOrderNo.BackColor = System.Drawing.SystemColors.Control
        Me.optOrderNo.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optOrderNo, "optOrderNo")
        Me.optOrderNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrderNo.Name = "optOrderNo"
        Me.optOrderNo.TabStop = True
        Me.optOrderNo.UseVisualStyleBackColor = False
        '
        'optWinNumber
        '
        Me.optWinNumber.BackColor = System.Drawing.SystemColors.Control
        Me.optWinNumber.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optWinNumber, "optWinNumber")
        Me.optWinNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optWinNumber.Name = "optWinNumber"
        Me.optWinNumber.TabStop = True
        Me.optWinNumber.UseVisualStyleBackColor = False
        '
        'cboCatalogs
        '
        Me.cboCatalogs.BackColor = System.Drawing.SystemColors.Window
        Me.cboCatalogs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCatalogs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCatalogs, "cboCatalogs")
        Me.cboCatalogs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCatalogs.Name = "cboCatalogs"
        '
        'lblComments
        '
        Me.lblComments.BackColor = System.Drawing.Color.Transparent
        Me.lblComments.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblComments, "lblComments")
        Me.lblComments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComments.Name = "lblComments"
        '
        'lblOrderDate
        '
        Me.lblOrderDate.BackColor = System.Drawing.Color.Transparent
        Me.lblOrderDate.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblOrderDate, "lblOrderDate")
        Me.lblOrderDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrderDate.Name = "lblOrderDate"
        '
        'lblQuantity
        '
        resources.ApplyResources(Me.lblQuantity, "lblQuantity")
        Me.lblQuantity.BackColor = System.Drawing.Color.Transparent
        Me.lblQuantity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuantity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuantity.Name = "lblQuantity"
        '
        'lblLocation
        '
        Me.lblLocation.BackColor = System.Drawing.Color.Transparent
        Me.lblLocation.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblLocation, "lblLocation")
        Me.lblLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocation.Name = "lblLocation"
        '
        'lblProductGroup
        '
        Me.lblProductGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblProductGroup.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblProductGroup, "lblProductGroup")
        Me.lblProductGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProductGroup.Name = "lblProductGroup"
        '
        'lblLineNo
        '
        Me.lblLineNo.BackColor = System.Drawing.Color.Transparent
        Me.lblLineNo.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblLineNo, "lblLineNo")
        Me.lblLineNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLineNo.Name = "lblLineNo"
        '
        'lblIncidentMethod
        '
        Me.lblIncidentMethod.BackColor = System.Drawing.Color.Transparent
        Me.lblIncidentMethod.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblIncidentMethod, "lblIncidentMethod")
        Me.lblIncidentMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIncidentMethod.Name = "lblIncidentMethod"
        '
        'lblCatalog
        '
        Me.lblCatalog.BackColor = System.Drawing.Color.Transparent
        Me.lblCatalog.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblCatalog, "lblCatalog")
        Me.lblCatalog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCatalog.Name = "lblCatalog"
        '
        'optOrderNumberUnknown
        '
        Me.optOrderNumberUnknown.BackColor = System.Drawing.SystemColors.Control
        Me.optOrderNumberUnknown.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.optOrderNumberUnknown, "optOrderNumberUnknown")
        Me.optOrderNumberUnknown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrderNumberUnknown.Name = "optOrderNumberUnknown"
        Me.optOrderNumberUnknown.TabStop = True
        Me.optOrderNumberUnknown.UseVisualStyleBackColor = False
        '
        'FProductIncident
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.optOrderNumberUnknown)
        Me.Controls.Add(Me.fraFailureCodes)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.txtOriginalOrderDate)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtQuantity)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.cboProductGroup)
        Me.Controls.Add(Me.txtLineNumber)
        Me.Controls.Add(Me.txtOrderNumber)
        Me.Controls.Add(Me.txtWinNumber)
        Me.Controls.Add(Me.optOrderNo)
        Me.Controls.Add(Me.optWinNumber)
        Me.Controls.Add(Me.cboCatalogs)
        Me.Controls.Add(Me.lblComments)
        Me.Controls.Add(Me.lblOrderDate)
        Me.Controls.Add(Me.lblQuantity)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.lblProductGroup)
        Me.Controls.Add(Me.lblLineNo)
        Me.Controls.Add(Me.lblIncidentMethod)
        Me.Controls.Add(Me.lblCatalog)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FProductIncident"
        Me.ShowInTaskbar = False
        Me.fraFailureCodes.ResumeLayout(False)
        Me.fraFailureCodes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lstFailureCodes As System.Windows.Forms.ListBox
    Private WithEvents cboFailureCodes As System.Windows.Forms.ComboBox
    Private WithEvents cmdRemove As System.Windows.Forms.Button
    Private WithEvents cmdAdd As System.Windows.Forms.Button
    Private WithEvents lblFailuresSelected As System.Windows.Forms.Label
    Private WithEvents fraFailureCodes As System.Windows.Forms.GroupBox
    Private WithEvents txtComments As System.Windows.Forms.TextBox
    Private WithEvents txtOriginalOrderDate As System.Windows.Forms.TextBox
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents txtQuantity As System.Windows.Forms.TextBox
    Private WithEvents txtLocation As System.Windows.Forms.TextBox
    Private WithEvents cboProductGroup As System.Windows.Forms.ComboBox
    Private WithEvents txtLineNumber As System.Windows.Forms.TextBox
    Private WithEvents txtOrderNumber As System.Windows.Forms.TextBox
    Private WithEvents txtWinNumber As System.Windows.Forms.TextBox
    Private WithEvents optOrderNo As System.Windows.Forms.RadioButton
    Private WithEvents optWinNumber As System.Windows.Forms.RadioButton
    Private WithEvents cboCatalogs As System.Windows.Forms.ComboBox
    Private WithEvents lblComments As System.Windows.Forms.Label
    Private WithEvents lblOrderDate As System.Windows.Forms.Label
    Private WithEvents lblQuantity As System.Windows.Forms.Label
    Private WithEvents lblLocation As System.Windows.Forms.Label
    Private WithEvents lblProductGroup As System.Windows.Forms.Label
    Private WithEvents lblLineNo As System.Windows.Forms.Label
    Private WithEvents lblIncidentMethod As System.Windows.Forms.Label
    Private WithEvents lblCatalog As System.Windows.Forms.Label
    Private WithEvents optOrderNumberUnknown As System.Windows.Forms.RadioButton
#End Region
End Class
