<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FAbout))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdSysInfo = New System.Windows.Forms.Button()
        Me.lblLastUpdated = New System.Windows.Forms.Label()
        Me.lblAddressBookVersion = New System.Windows.Forms.Label()
        Me.lblMIDEVIOOrderEngineVersion = New System.Windows.Forms.Label()
        Me._Line1_0 = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me._Line1_1 = New System.Windows.Forms.Label()
        Me.lblDisclaimer = New System.Windows.Forms.Label()
        Me.lblCatalogVersions = New System.Windows.Forms.Label()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picIcon
        '
        resources.ApplyResources(Me.picIcon, "picIcon")
        Me.picIcon.BackColor = System.Drawing.SystemColors.Control
        Me.picIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.picIcon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picIcon.Name = "picIcon"
        Me.picIcon.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picIcon, resources.GetString("picIcon.ToolTip"))
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Name = "cmdOK"
        Me.ToolTip1.SetToolTip(Me.cmdOK, resources.GetString("cmdOK.ToolTip"))
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdSysInfo
        '
        resources.ApplyResources(Me.cmdSysInfo, "cmdSysInfo")
        Me.cmdSysInfo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSysInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSysInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSysInfo.Name = "cmdSysInfo"
        Me.ToolTip1.SetToolTip(Me.cmdSysInfo, resources.GetString("cmdSysInfo.ToolTip"))
        Me.cmdSysInfo.UseVisualStyleBackColor = True
        '
        'lblLastUpdated
        '
        resources.ApplyResources(Me.lblLastUpdated, "lblLastUpdated")
        Me.lblLastUpdated.BackColor = System.Drawing.Color.Transparent
        Me.lblLastUpdated.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastUpdated.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastUpdated.Name = "lblLastUpdated"
        Me.ToolTip1.SetToolTip(Me.lblLastUpdated, resources.GetString("lblLastUpdated.ToolTip"))
        Me.lblLastUpdated.UseMnemonic = False
        '
        'lblAddressBookVersion
        '
        resources.ApplyResources(Me.lblAddressBookVersion, "lblAddressBookVersion")
        Me.lblAddressBookVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblAddressBookVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddressBookVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddressBookVersion.Name = "lblAddressBookVersion"
        Me.ToolTip1.SetToolTip(Me.lblAddressBookVersion, resources.GetString("lblAddressBookVersion.ToolTip"))
        Me.lblAddressBookVersion.UseMnemonic = False
        '
        'lblMIDEVIOOrderEngineVersion
        '
        resources.ApplyResources(Me.lblMIDEVIOOrderEngineVersion, "lblMIDEVIOOrderEngineVersion")
        Me.lblMIDEVIOOrderEngineVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblMIDEVIOOrderEngineVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMIDEVIOOrderEngineVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMIDEVIOOrderEngineVersion.Name = "lblMIDEVIOOrderEngineVersion"
        Me.ToolTip1.SetToolTip(Me.lblMIDEVIOOrderEngineVersion, resources.GetString("lblMIDEVIOOrderEngineVersion.ToolTip"))
        Me.lblMIDEVIOOrderEngineVersion.UseMnemonic = False
        '
        '_Line1_0
        '
        resources.ApplyResources(Me._Line1_0, "_Line1_0")
        Me._Line1_0.BackColor = System.Drawing.SystemColors.ControlLight
        Me._Line1_0.Name = "_Line1_0"
        Me.ToolTip1.SetToolTip(Me._Line1_0, resources.GetString("_Line1_0.ToolTip"))
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.BackColor = System.Drawing.SystemColors.Control
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.Name = "lblVersion"
        Me.ToolTip1.SetToolTip(Me.lblVersion, resources.GetString("lblVersion.ToolTip"))
        Me.lblVersion.UseMnemonic = False
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.ForeColor = System.Drawing.Color.Black
        Me.lblDescription.Name = "lblDescription"
        Me.ToolTip1.SetToolTip(Me.lblDescription, resources.GetString("lblDescription.ToolTip"))
        Me.lblDescription.UseMnemonic = False
        '
        'lblTitle
        '
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Name = "lblTitle"
        Me.ToolTip1.SetToolTip(Me.lblTitle, resources.GetString("lblTitle.ToolTip"))
        Me.lblTitle.UseMnemonic = False
        '
        '_Line1_1
        '
        resources.ApplyResources(Me._Line1_1, "_Line1_1")
        Me._Line1_1.BackColor = System.Drawing.SystemColors.ControlDark
        Me._Line1_1.Name = "_Line1_1"
        Me.ToolTip1.SetToolTip(Me._Line1_1, resources.GetString("_Line1_1.ToolTip"))
        '
        'lblDisclaimer
        '
        resources.ApplyResources(Me.lblDisclaimer, "lblDisclaimer")
        Me.lblDisclaimer.BackColor = System.Drawing.SystemColors.Control
        Me.lblDisclaimer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDisclaimer.ForeColor = System.Drawing.Color.Black
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.ToolTip1.SetToolTip(Me.lblDisclaimer, resources.GetString("lblDisclaimer.ToolTip"))
        '
        'lblCatalogVersions
        '
        resources.ApplyResources(Me.lblCatalogVersions, "lblCatalogVersions")
        Me.lblCatalogVersions.Name = "lblCatalogVersions"
        Me.ToolTip1.SetToolTip(Me.lblCatalogVersions, resources.GetString("lblCatalogVersions.ToolTip"))
        '
        'FAbout
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdOK
        Me.Controls.Add(Me.lblCatalogVersions)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdSysInfo)
        Me.Controls.Add(Me.lblLastUpdated)
        Me.Controls.Add(Me.lblAddressBookVersion)
        Me.Controls.Add(Me.lblMIDEVIOOrderEngineVersion)
        Me.Controls.Add(Me._Line1_0)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me._Line1_1)
        Me.Controls.Add(Me.lblDisclaimer)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FAbout"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents ToolTip1 As ToolTip
    Private WithEvents picIcon As PictureBox
    Private WithEvents cmdOK As Button
    Private WithEvents cmdSysInfo As Button
    Private WithEvents lblLastUpdated As Label
    Private WithEvents lblAddressBookVersion As Label
    Private WithEvents lblMIDEVIOOrderEngineVersion As Label
    Private WithEvents _Line1_0 As Label
    Private WithEvents lblVersion As Label
    Private WithEvents lblDescription As Label
    Private WithEvents lblTitle As Label
    Private WithEvents _Line1_1 As Label
    Private WithEvents lblDisclaimer As Label
    Private WithEvents lblCatalogVersions As System.Windows.Forms.Label
End Class
