<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FBarEditorMain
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
        Me.uxMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.uxEditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxEditSelectAllBarsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxEditUnSelectAllBarsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.uxEditDeleteAllBarsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxEditDeleteSelectedBarsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxStandardsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxStandardsSquareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxStandardsPrairieToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxStandardsDiamondToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxStandardsGothicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxStandardsRadiusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxStandardsSpokesAndHubsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxViewRefreshToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxHelpIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.uxControlPanel = New System.Windows.Forms.Panel()
        Me.uxBarActionsToolStrip = New System.Windows.Forms.ToolStrip()
        Me.uxDeleteBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxCenterBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxBreakBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxJoinBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxMirrorHorizontallyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxMirrorVerticallyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxBarLengthToolStrip = New System.Windows.Forms.ToolStrip()
        Me.uxDrawFullBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDrawSegmentBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxBarStyleToolStrip = New System.Windows.Forms.ToolStrip()
        Me.uxSelectBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDrawCircleToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDrawHorizontalBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDrawVerticalBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDrawOffsetBarToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxDrawArcToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.uxCopyToAllOpeningsCheckBox = New System.Windows.Forms.CheckBox()
        Me.uxCancelButton = New System.Windows.Forms.Button()
        Me.uxOkButton = New System.Windows.Forms.Button()
        Me.uxPicturePanel = New System.Windows.Forms.Panel()
        Me.uxBarPictureBox = New System.Windows.Forms.PictureBox()
        Me.uxStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.uxStatusXPositionToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusYPositionToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusBarCountToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusModeToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusCopyDloToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxStatusOtherToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.uxMenuStrip.SuspendLayout()
        Me.uxControlPanel.SuspendLayout()
        Me.uxBarActionsToolStrip.SuspendLayout()
        Me.uxBarLengthToolStrip.SuspendLayout()
        Me.uxBarStyleToolStrip.SuspendLayout()
        Me.uxPicturePanel.SuspendLayout()
        CType(Me.uxBarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.uxStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'uxMenuStrip
        '
        Me.uxMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxEditToolStripMenuItem, Me.uxStandardsToolStripMenuItem, Me.uxViewToolStripMenuItem, Me.uxHelpToolStripMenuItem})
        Me.uxMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.uxMenuStrip.Name = "uxMenuStrip"
        Me.uxMenuStrip.Size = New System.Drawing.Size(394, 24)
        Me.uxMenuStrip.TabIndex = 0
        Me.uxMenuStrip.Text = "MenuStrip1"
        '
        'uxEditToolStripMenuItem
        '
        Me.uxEditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxEditSelectAllBarsToolStripMenuItem, Me.uxEditUnSelectAllBarsToolStripMenuItem, Me.uxToolStripSeparator1, Me.uxEditDeleteAllBarsToolStripMenuItem, Me.uxEditDeleteSelectedBarsToolStripMenuItem})
        Me.uxEditToolStripMenuItem.Name = "uxEditToolStripMenuItem"
        Me.uxEditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.uxEditToolStripMenuItem.Text = "&Edit"
        '
        'uxEditSelectAllBarsToolStripMenuItem
        '
        Me.uxEditSelectAllBarsToolStripMenuItem.Name = "uxEditSelectAllBarsToolStripMenuItem"
        Me.uxEditSelectAllBarsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.uxEditSelectAllBarsToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.uxEditSelectAllBarsToolStripMenuItem.Text = "Select All Bars"
        '
        'uxEditUnSelectAllBarsToolStripMenuItem
        '
        Me.uxEditUnSelectAllBarsToolStripMenuItem.Name = "uxEditUnSelectAllBarsToolStripMenuItem"
        Me.uxEditUnSelectAllBarsToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.uxEditUnSelectAllBarsToolStripMenuItem.Text = "UnSelect All Bars"
        '
        'uxToolStripSeparator1
        '
        Me.uxToolStripSeparator1.Name = "uxToolStripSeparator1"
        Me.uxToolStripSeparator1.Size = New System.Drawing.Size(186, 6)
        '
        'uxEditDeleteAllBarsToolStripMenuItem
        '
        Me.uxEditDeleteAllBarsToolStripMenuItem.Name = "uxEditDeleteAllBarsToolStripMenuItem"
        Me.uxEditDeleteAllBarsToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.uxEditDeleteAllBarsToolStripMenuItem.Text = "Delete All Bars"
        '
        'uxEditDeleteSelectedBarsToolStripMenuItem
        '
        Me.uxEditDeleteSelectedBarsToolStripMenuItem.Name = "uxEditDeleteSelectedBarsToolStripMenuItem"
        Me.uxEditDeleteSelectedBarsToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.uxEditDeleteSelectedBarsToolStripMenuItem.Text = "Delete Selected Bars"
        '
        'uxStandardsToolStripMenuItem
        '
        Me.uxStandardsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxStandardsSquareToolStripMenuItem, Me.uxStandardsPrairieToolStripMenuItem, Me.uxStandardsDiamondToolStripMenuItem, Me.uxStandardsGothicToolStripMenuItem, Me.uxStandardsRadiusToolStripMenuItem, Me.uxStandardsSpokesAndHubsToolStripMenuItem})
        Me.uxStandardsToolStripMenuItem.Name = "uxStandardsToolStripMenuItem"
        Me.uxStandardsToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.uxStandardsToolStripMenuItem.Text = "&Standards"
        '
        'uxStandardsSquareToolStripMenuItem
        '
        Me.uxStandardsSquareToolStripMenuItem.Name = "uxStandardsSquareToolStripMenuItem"
        Me.uxStandardsSquareToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.uxStandardsSquareToolStripMenuItem.Text = "&Square..."
        '
        'uxStandardsPrairieToolStripMenuItem
        '
        Me.uxStandardsPrairieToolStripMenuItem.Name = "uxStandardsPrairieToolStripMenuItem"
        Me.uxStandardsPrairieToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.uxStandardsPrairieToolStripMenuItem.Text = "&Prairie..."
        '
        'uxStandardsDiamondToolStripMenuItem
        '
        Me.uxStandardsDiamondToolStripMenuItem.Name = "uxStandardsDiamondToolStripMenuItem"
        Me.uxStandardsDiamondToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.uxStandardsDiamondToolStripMenuItem.Text = "&Diamond..."
        '
        'uxStandardsGothicToolStripMenuItem
        '
        Me.uxStandardsGothicToolStripMenuItem.Name = "uxStandardsGothicToolStripMenuItem"
        Me.uxStandardsGothicToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.uxStandardsGothicToolStripMenuItem.Text = "&Gothic..."
        '
        'uxStandardsRadiusToolStripMenuItem
        '
        Me.uxStandardsRadiusToolStripMenuItem.Name = "uxStandardsRadiusToolStripMenuItem"
        Me.uxStandardsRadiusToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.uxStandardsRadiusToolStripMenuItem.Text = "&Radius..."
        '
        'uxStandardsSpokesAndHubsToolStripMenuItem
        '
        Me.uxStandardsSpokesAndHubsToolStripMenuItem.Name = "uxStandardsSpokesAndHubsToolStripMenuItem"
        Me.uxStandardsSpokesAndHubsToolStripMenuItem.Size = New System.Drawing.Size(164, 22)
        Me.uxStandardsSpokesAndHubsToolStripMenuItem.Text = "Spokes && &Hubs..."
        '
        'uxViewToolStripMenuItem
        '
        Me.uxViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxViewRefreshToolStripMenuItem})
        Me.uxViewToolStripMenuItem.Name = "uxViewToolStripMenuItem"
        Me.uxViewToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.uxViewToolStripMenuItem.Text = "&View"
        '
        'uxViewRefreshToolStripMenuItem
        '
        Me.uxViewRefreshToolStripMenuItem.Name = "uxViewRefreshToolStripMenuItem"
        Me.uxViewRefreshToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.uxViewRefreshToolStripMenuItem.Size = New System.Drawing.Size(132, 22)
        Me.uxViewRefreshToolStripMenuItem.Text = "Refresh"
        '
        'uxHelpToolStripMenuItem
        '
        Me.uxHelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxHelpContentsToolStripMenuItem, Me.uxHelpIndexToolStripMenuItem})
        Me.uxHelpToolStripMenuItem.Name = "uxHelpToolStripMenuItem"
        Me.uxHelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.uxHelpToolStripMenuItem.Text = "&Help"
        '
        'uxHelpContentsToolStripMenuItem
        '
        Me.uxHelpContentsToolStripMenuItem.Name = "uxHelpContentsToolStripMenuItem"
        Me.uxHelpContentsToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.uxHelpContentsToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.uxHelpContentsToolStripMenuItem.Text = "Drawing Help Contents"
        '
        'uxHelpIndexToolStripMenuItem
        '
        Me.uxHelpIndexToolStripMenuItem.Name = "uxHelpIndexToolStripMenuItem"
        Me.uxHelpIndexToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.uxHelpIndexToolStripMenuItem.Text = "Help Index"
        '
        'uxControlPanel
        '
        Me.uxControlPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.uxControlPanel.BackColor = System.Drawing.SystemColors.Control
        Me.uxControlPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.uxControlPanel.Controls.Add(Me.uxBarActionsToolStrip)
        Me.uxControlPanel.Controls.Add(Me.uxBarLengthToolStrip)
        Me.uxControlPanel.Controls.Add(Me.uxBarStyleToolStrip)
        Me.uxControlPanel.Controls.Add(Me.uxCopyToAllOpeningsCheckBox)
        Me.uxControlPanel.Controls.Add(Me.uxCancelButton)
        Me.uxControlPanel.Controls.Add(Me.uxOkButton)
        Me.uxControlPanel.Location = New System.Drawing.Point(280, 0)
        Me.uxControlPanel.Name = "uxControlPanel"
        Me.uxControlPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.uxControlPanel.Size = New System.Drawing.Size(114, 308)
        Me.uxControlPanel.TabIndex = 1
        '
        'uxBarActionsToolStrip
        '
        Me.uxBarActionsToolStrip.AutoSize = False
        Me.uxBarActionsToolStrip.BackColor = System.Drawing.Color.Transparent
        Me.uxBarActionsToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.uxBarActionsToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxBarActionsToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxDeleteBarToolStripButton, Me.uxCenterBarToolStripButton, Me.uxBreakBarToolStripButton, Me.uxJoinBarToolStripButton, Me.uxMirrorHorizontallyToolStripButton, Me.uxMirrorVerticallyToolStripButton})
        Me.uxBarActionsToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.uxBarActionsToolStrip.Location = New System.Drawing.Point(32, 221)
        Me.uxBarActionsToolStrip.Margin = New System.Windows.Forms.Padding(3)
        Me.uxBarActionsToolStrip.Name = "uxBarActionsToolStrip"
        Me.uxBarActionsToolStrip.Size = New System.Drawing.Size(48, 74)
        Me.uxBarActionsToolStrip.TabIndex = 6
        Me.uxBarActionsToolStrip.Text = "ToolStrip1"
        '
        'uxDeleteBarToolStripButton
        '
        Me.uxDeleteBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDeleteBarToolStripButton.Image = My.Resources.DeleteBar
        Me.uxDeleteBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxDeleteBarToolStripButton.Name = "uxDeleteBarToolStripButton"
        Me.uxDeleteBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxDeleteBarToolStripButton.Text = "Delete"
        '
        'uxCenterBarToolStripButton
        '
        Me.uxCenterBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxCenterBarToolStripButton.Image = My.Resources.CenterBar
        Me.uxCenterBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxCenterBarToolStripButton.Name = "uxCenterBarToolStripButton"
        Me.uxCenterBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxCenterBarToolStripButton.Text = "Center"
        '
        'uxBreakBarToolStripButton
        '
        Me.uxBreakBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxBreakBarToolStripButton.Image = My.Resources.BreakBar
        Me.uxBreakBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxBreakBarToolStripButton.Name = "uxBreakBarToolStripButton"
        Me.uxBreakBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxBreakBarToolStripButton.Text = "Break"
        '
        'uxJoinBarToolStripButton
        '
        Me.uxJoinBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxJoinBarToolStripButton.Image = My.Resources.JoinBars
        Me.uxJoinBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxJoinBarToolStripButton.Name = "uxJoinBarToolStripButton"
        Me.uxJoinBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxJoinBarToolStripButton.Text = "Join"
        '
        'uxMirrorHorizontallyToolStripButton
        '
        Me.uxMirrorHorizontallyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxMirrorHorizontallyToolStripButton.Image = My.Resources.MirrorBarHorizontally
        Me.uxMirrorHorizontallyToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxMirrorHorizontallyToolStripButton.Name = "uxMirrorHorizontallyToolStripButton"
        Me.uxMirrorHorizontallyToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxMirrorHorizontallyToolStripButton.Text = "Horizontal Mirror"
        '
        'uxMirrorVerticallyToolStripButton
        '
        Me.uxMirrorVerticallyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxMirrorVerticallyToolStripButton.Image = My.Resources.MirrorBarVertically
        Me.uxMirrorVerticallyToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxMirrorVerticallyToolStripButton.Name = "uxMirrorVerticallyToolStripButton"
        Me.uxMirrorVerticallyToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxMirrorVerticallyToolStripButton.Text = "Vertical Mirror"
        '
        'uxBarLengthToolStrip
        '
        Me.uxBarLengthToolStrip.AutoSize = False
        Me.uxBarLengthToolStrip.BackColor = System.Drawing.Color.Transparent
        Me.uxBarLengthToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.uxBarLengthToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxBarLengthToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxDrawFullBarToolStripButton, Me.uxDrawSegmentBarToolStripButton})
        Me.uxBarLengthToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.uxBarLengthToolStrip.Location = New System.Drawing.Point(32, 190)
        Me.uxBarLengthToolStrip.Margin = New System.Windows.Forms.Padding(3)
        Me.uxBarLengthToolStrip.Name = "uxBarLengthToolStrip"
        Me.uxBarLengthToolStrip.Size = New System.Drawing.Size(48, 25)
        Me.uxBarLengthToolStrip.TabIndex = 5
        Me.uxBarLengthToolStrip.Text = "ToolStrip1"
        '
        'uxDrawFullBarToolStripButton
        '
        Me.uxDrawFullBarToolStripButton.Checked = True
        Me.uxDrawFullBarToolStripButton.CheckOnClick = True
        Me.uxDrawFullBarToolStripButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxDrawFullBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDrawFullBarToolStripButton.Image = My.Resources.DrawFullBar
        Me.uxDrawFullBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxDrawFullBarToolStripButton.Name = "uxDrawFullBarToolStripButton"
        Me.uxDrawFullBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxDrawFullBarToolStripButton.Text = "Full Bar"
        '
        'uxDrawSegmentBarToolStripButton
        '
        Me.uxDrawSegmentBarToolStripButton.CheckOnClick = True
        Me.uxDrawSegmentBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDrawSegmentBarToolStripButton.Image = My.Resources.DrawSegmentBar
        Me.uxDrawSegmentBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxDrawSegmentBarToolStripButton.Name = "uxDrawSegmentBarToolStripButton"
        Me.uxDrawSegmentBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxDrawSegmentBarToolStripButton.Text = "Bar Segment"
        '
        'uxBarStyleToolStrip
        '
        Me.uxBarStyleToolStrip.AutoSize = False
        Me.uxBarStyleToolStrip.BackColor = System.Drawing.Color.Transparent
        Me.uxBarStyleToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.uxBarStyleToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.uxBarStyleToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxSelectBarToolStripButton, Me.uxDrawCircleToolStripButton, Me.uxDrawHorizontalBarToolStripButton, Me.uxDrawVerticalBarToolStripButton, Me.uxDrawOffsetBarToolStripButton, Me.uxDrawArcToolStripButton})
        Me.uxBarStyleToolStrip.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.uxBarStyleToolStrip.Location = New System.Drawing.Point(32, 66)
        Me.uxBarStyleToolStrip.Margin = New System.Windows.Forms.Padding(3)
        Me.uxBarStyleToolStrip.Name = "uxBarStyleToolStrip"
        Me.uxBarStyleToolStrip.Size = New System.Drawing.Size(48, 74)
        Me.uxBarStyleToolStrip.TabIndex = 4
        Me.uxBarStyleToolStrip.Text = "ToolStrip1"
        '
        'uxSelectBarToolStripButton
        '
        Me.uxSelectBarToolStripButton.Checked = True
        Me.uxSelectBarToolStripButton.CheckOnClick = True
        Me.uxSelectBarToolStripButton.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uxSelectBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxSelectBarToolStripButton.Image = My.Resources.SelectBar
        Me.uxSelectBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxSelectBarToolStripButton.Name = "uxSelectBarToolStripButton"
        Me.uxSelectBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxSelectBarToolStripButton.Text = "ToolStripButton1"
        '
        'uxDrawCircleToolStripButton
        '
        Me.uxDrawCircleToolStripButton.CheckOnClick = True
        Me.uxDrawCircleToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDrawCircleToolStripButton.Image = My.Resources.DrawCircleBar
        Me.uxDrawCircleToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxDrawCircleToolStripButton.Name = "uxDrawCircleToolStripButton"
        Me.uxDrawCircleToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxDrawCircleToolStripButton.Text = "ToolStripButton1"
        '
        'uxDrawHorizontalBarToolStripButton
        '
        Me.uxDrawHorizontalBarToolStripButton.CheckOnClick = True
        Me.uxDrawHorizontalBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDrawHorizontalBarToolStripButton.Image = My.Resources.DrawHorizontalBar
        Me.uxDrawHorizontalBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxDrawHorizontalBarToolStripButton.Name = "uxDrawHorizontalBarToolStripButton"
        Me.uxDrawHorizontalBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxDrawHorizontalBarToolStripButton.Text = "ToolStripButton1"
        '
        'uxDrawVerticalBarToolStripButton
        '
        Me.uxDrawVerticalBarToolStripButton.CheckOnClick = True
        Me.uxDrawVerticalBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDrawVerticalBarToolStripButton.Image = My.Resources.DrawVerticalBar
        Me.uxDrawVerticalBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxDrawVerticalBarToolStripButton.Name = "uxDrawVerticalBarToolStripButton"
        Me.uxDrawVerticalBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxDrawVerticalBarToolStripButton.Text = "ToolStripButton2"
        '
        'uxDrawOffsetBarToolStripButton
        '
        Me.uxDrawOffsetBarToolStripButton.CheckOnClick = True
        Me.uxDrawOffsetBarToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDrawOffsetBarToolStripButton.Image = My.Resources.DrawOffsetBar
        Me.uxDrawOffsetBarToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxDrawOffsetBarToolStripButton.Name = "uxDrawOffsetBarToolStripButton"
        Me.uxDrawOffsetBarToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxDrawOffsetBarToolStripButton.Text = "ToolStripButton3"
        '
        'uxDrawArcToolStripButton
        '
        Me.uxDrawArcToolStripButton.CheckOnClick = True
        Me.uxDrawArcToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.uxDrawArcToolStripButton.Image = My.Resources.DrawArcBar
        Me.uxDrawArcToolStripButton.ImageTransparentColor = System.Drawing.Color.Silver
        Me.uxDrawArcToolStripButton.Name = "uxDrawArcToolStripButton"
        Me.uxDrawArcToolStripButton.Size = New System.Drawing.Size(23, 20)
        Me.uxDrawArcToolStripButton.Text = "ToolStripButton4"
        '
        'uxCopyToAllOpeningsCheckBox
        '
        Me.uxCopyToAllOpeningsCheckBox.Enabled = False
        Me.uxCopyToAllOpeningsCheckBox.Location = New System.Drawing.Point(17, 146)
        Me.uxCopyToAllOpeningsCheckBox.Name = "uxCopyToAllOpeningsCheckBox"
        Me.uxCopyToAllOpeningsCheckBox.Size = New System.Drawing.Size(79, 38)
        Me.uxCopyToAllOpeningsCheckBox.TabIndex = 2
        Me.uxCopyToAllOpeningsCheckBox.Text = "Copy to all openings?"
        Me.uxCopyToAllOpeningsCheckBox.UseVisualStyleBackColor = True
        '
        'uxCancelButton
        '
        Me.uxCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCancelButton.Location = New System.Drawing.Point(6, 36)
        Me.uxCancelButton.Name = "uxCancelButton"
        Me.uxCancelButton.Size = New System.Drawing.Size(100, 24)
        Me.uxCancelButton.TabIndex = 1
        Me.uxCancelButton.Text = "Cancel"
        Me.uxCancelButton.UseVisualStyleBackColor = True
        '
        'uxOkButton
        '
        Me.uxOkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.uxOkButton.Location = New System.Drawing.Point(6, 6)
        Me.uxOkButton.Name = "uxOkButton"
        Me.uxOkButton.Size = New System.Drawing.Size(100, 24)
        Me.uxOkButton.TabIndex = 0
        Me.uxOkButton.Text = "OK"
        Me.uxOkButton.UseVisualStyleBackColor = True
        '
        'uxPicturePanel
        '
        Me.uxPicturePanel.BackColor = System.Drawing.SystemColors.Window
        Me.uxPicturePanel.Controls.Add(Me.uxControlPanel)
        Me.uxPicturePanel.Controls.Add(Me.uxBarPictureBox)
        Me.uxPicturePanel.Controls.Add(Me.uxStatusStrip)
        Me.uxPicturePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.uxPicturePanel.Location = New System.Drawing.Point(0, 24)
        Me.uxPicturePanel.Name = "uxPicturePanel"
        Me.uxPicturePanel.Size = New System.Drawing.Size(394, 377)
        Me.uxPicturePanel.TabIndex = 2
        '
        'uxBarPictureBox
        '
        Me.uxBarPictureBox.BackColor = System.Drawing.Color.Red
        Me.uxBarPictureBox.Location = New System.Drawing.Point(12, 16)
        Me.uxBarPictureBox.Name = "uxBarPictureBox"
        Me.uxBarPictureBox.Size = New System.Drawing.Size(6, 6)
        Me.uxBarPictureBox.TabIndex = 3
        Me.uxBarPictureBox.TabStop = False
        Me.uxBarPictureBox.Visible = False
        '
        'uxStatusStrip
        '
        Me.uxStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.uxStatusXPositionToolStripStatusLabel, Me.uxStatusYPositionToolStripStatusLabel, Me.uxStatusBarCountToolStripStatusLabel, Me.uxStatusModeToolStripStatusLabel, Me.uxStatusCopyDloToolStripStatusLabel, Me.uxStatusOtherToolStripStatusLabel})
        Me.uxStatusStrip.Location = New System.Drawing.Point(0, 355)
        Me.uxStatusStrip.Name = "uxStatusStrip"
        Me.uxStatusStrip.Size = New System.Drawing.Size(394, 22)
        Me.uxStatusStrip.SizingGrip = False
        Me.uxStatusStrip.TabIndex = 2
        Me.uxStatusStrip.Text = "StatusStrip1"
        '
        'uxStatusXPositionToolStripStatusLabel
        '
        Me.uxStatusXPositionToolStripStatusLabel.AutoSize = False
        Me.uxStatusXPositionToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxStatusXPositionToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.uxStatusXPositionToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.uxStatusXPositionToolStripStatusLabel.Name = "uxStatusXPositionToolStripStatusLabel"
        Me.uxStatusXPositionToolStripStatusLabel.Size = New System.Drawing.Size(100, 17)
        '
        'uxStatusYPositionToolStripStatusLabel
        '
        Me.uxStatusYPositionToolStripStatusLabel.AutoSize = False
        Me.uxStatusYPositionToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxStatusYPositionToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.uxStatusYPositionToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.uxStatusYPositionToolStripStatusLabel.Name = "uxStatusYPositionToolStripStatusLabel"
        Me.uxStatusYPositionToolStripStatusLabel.Size = New System.Drawing.Size(100, 17)
        '
        'uxStatusBarCountToolStripStatusLabel
        '
        Me.uxStatusBarCountToolStripStatusLabel.AutoSize = False
        Me.uxStatusBarCountToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxStatusBarCountToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.uxStatusBarCountToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.uxStatusBarCountToolStripStatusLabel.Name = "uxStatusBarCountToolStripStatusLabel"
        Me.uxStatusBarCountToolStripStatusLabel.Size = New System.Drawing.Size(100, 17)
        '
        'uxStatusModeToolStripStatusLabel
        '
        Me.uxStatusModeToolStripStatusLabel.AutoSize = False
        Me.uxStatusModeToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxStatusModeToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.uxStatusModeToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.uxStatusModeToolStripStatusLabel.Name = "uxStatusModeToolStripStatusLabel"
        Me.uxStatusModeToolStripStatusLabel.Size = New System.Drawing.Size(100, 17)
        '
        'uxStatusCopyDloToolStripStatusLabel
        '
        Me.uxStatusCopyDloToolStripStatusLabel.AutoSize = False
        Me.uxStatusCopyDloToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxStatusCopyDloToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.uxStatusCopyDloToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.uxStatusCopyDloToolStripStatusLabel.Name = "uxStatusCopyDloToolStripStatusLabel"
        Me.uxStatusCopyDloToolStripStatusLabel.Size = New System.Drawing.Size(100, 17)
        '
        'uxStatusOtherToolStripStatusLabel
        '
        Me.uxStatusOtherToolStripStatusLabel.AutoSize = False
        Me.uxStatusOtherToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.uxStatusOtherToolStripStatusLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.uxStatusOtherToolStripStatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.uxStatusOtherToolStripStatusLabel.Name = "uxStatusOtherToolStripStatusLabel"
        Me.uxStatusOtherToolStripStatusLabel.Size = New System.Drawing.Size(100, 17)
        '
        'FBarEditorMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 401)
        Me.Controls.Add(Me.uxPicturePanel)
        Me.Controls.Add(Me.uxMenuStrip)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.uxMenuStrip
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 400)
        Me.Name = "FBarEditorMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FBarEditorMain"
        Me.uxMenuStrip.ResumeLayout(False)
        Me.uxMenuStrip.PerformLayout()
        Me.uxControlPanel.ResumeLayout(False)
        Me.uxBarActionsToolStrip.ResumeLayout(False)
        Me.uxBarActionsToolStrip.PerformLayout()
        Me.uxBarLengthToolStrip.ResumeLayout(False)
        Me.uxBarLengthToolStrip.PerformLayout()
        Me.uxBarStyleToolStrip.ResumeLayout(False)
        Me.uxBarStyleToolStrip.PerformLayout()
        Me.uxPicturePanel.ResumeLayout(False)
        Me.uxPicturePanel.PerformLayout()
        CType(Me.uxBarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.uxStatusStrip.ResumeLayout(False)
        Me.uxStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxMenuStrip As System.Windows.Forms.MenuStrip
    Private WithEvents uxEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxEditSelectAllBarsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxEditUnSelectAllBarsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents uxEditDeleteAllBarsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxEditDeleteSelectedBarsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxStandardsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxStandardsSquareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxStandardsPrairieToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxStandardsDiamondToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxStandardsGothicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxStandardsRadiusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxStandardsSpokesAndHubsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxViewRefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxHelpContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxControlPanel As System.Windows.Forms.Panel
    Private WithEvents uxCancelButton As System.Windows.Forms.Button
    Private WithEvents uxOkButton As System.Windows.Forms.Button
    Private WithEvents uxCopyToAllOpeningsCheckBox As System.Windows.Forms.CheckBox
    Private WithEvents uxBarStyleToolStrip As System.Windows.Forms.ToolStrip
    Private WithEvents uxSelectBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxDrawCircleToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxDrawHorizontalBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxDrawVerticalBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxDrawOffsetBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxDrawArcToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxBarLengthToolStrip As System.Windows.Forms.ToolStrip
    Private WithEvents uxDrawFullBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxDrawSegmentBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxBarActionsToolStrip As System.Windows.Forms.ToolStrip
    Private WithEvents uxDeleteBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxCenterBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxBreakBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxJoinBarToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxMirrorHorizontallyToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxMirrorVerticallyToolStripButton As System.Windows.Forms.ToolStripButton
    Private WithEvents uxStatusStrip As System.Windows.Forms.StatusStrip
    Private WithEvents uxStatusXPositionToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusYPositionToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusBarCountToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusModeToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusCopyDloToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxStatusOtherToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents uxBarPictureBox As System.Windows.Forms.PictureBox
    Private WithEvents uxHelpIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents uxPicturePanel As System.Windows.Forms.Panel
End Class
