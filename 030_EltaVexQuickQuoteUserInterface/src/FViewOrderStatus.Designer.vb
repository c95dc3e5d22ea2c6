<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FViewOrderStatus
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.uxOrdersLabel = New System.Windows.Forms.Label()
        Me.uxOrdersListView = New System.Windows.Forms.ListView()
        Me.uxLinesLabel = New System.Windows.Forms.Label()
        Me.uxLinesListView = New System.Windows.Forms.ListView()
        Me.uxCloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'uxOrdersLabel
        '
        Me.uxOrdersLabel.Location = New System.Drawing.Point(12, 9)
        Me.uxOrdersLabel.Size = New System.Drawing.Size(560, 18)
        '
        'uxOrdersListView
        '
        Me.uxOrdersListView.Columns.Add(My.Resources.I18nFViewOrderStatus.QuoteNumber, 120)
        Me.uxOrdersListView.Columns.Add(My.Resources.I18nFViewOrderStatus.CustomerPONumber, 130)
        Me.uxOrdersListView.Columns.Add(My.Resources.I18nFViewOrderStatus.RequestDate, 100)
        Me.uxOrdersListView.Columns.Add(My.Resources.I18nFViewOrderStatus.LastShipment, 100)
        Me.uxOrdersListView.Columns.Add(My.Resources.I18nFViewOrderStatus.Complete, 80)
        Me.uxOrdersListView.FullRowSelect = True
        Me.uxOrdersListView.HideSelection = False
        Me.uxOrdersListView.MultiSelect = False
        Me.uxOrdersListView.View = System.Windows.Forms.View.Details
        Me.uxOrdersListView.Location = New System.Drawing.Point(12, 30)
        Me.uxOrdersListView.Size = New System.Drawing.Size(560, 160)
        Me.uxOrdersListView.TabIndex = 0
        '
        'uxLinesLabel
        '
        Me.uxLinesLabel.Location = New System.Drawing.Point(12, 198)
        Me.uxLinesLabel.Size = New System.Drawing.Size(560, 18)
        '
        'uxLinesListView
        '
        Me.uxLinesListView.Columns.Add(My.Resources.I18nFViewOrderStatus.Bookcode, 140)
        Me.uxLinesListView.Columns.Add(My.Resources.I18nFViewOrderStatus.Shipped, 70)
        Me.uxLinesListView.FullRowSelect = True
        Me.uxLinesListView.View = System.Windows.Forms.View.Details
        Me.uxLinesListView.Location = New System.Drawing.Point(12, 219)
        Me.uxLinesListView.Size = New System.Drawing.Size(560, 160)
        Me.uxLinesListView.TabIndex = 1
        '
        'uxCloseButton
        '
        Me.uxCloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.uxCloseButton.Location = New System.Drawing.Point(497, 388)
        Me.uxCloseButton.Size = New System.Drawing.Size(75, 25)
        Me.uxCloseButton.TabIndex = 2
        Me.uxCloseButton.Text = My.Resources.I18nFItem.Close
        '
        'FViewOrderStatus
        '
        Me.CancelButton = Me.uxCloseButton
        Me.ClientSize = New System.Drawing.Size(584, 421)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.uxOrdersLabel, Me.uxOrdersListView, Me.uxLinesLabel, Me.uxLinesListView, Me.uxCloseButton})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
    End Sub

    Private WithEvents uxOrdersLabel As System.Windows.Forms.Label
    Private WithEvents uxOrdersListView As System.Windows.Forms.ListView
    Private WithEvents uxLinesLabel As System.Windows.Forms.Label
    Private WithEvents uxLinesListView As System.Windows.Forms.ListView
    Private WithEvents uxCloseButton As System.Windows.Forms.Button
End Class
