<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FExportQQEFile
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
        Me.components = New System.ComponentModel.Container()
        Me.pnlDateRange = New System.Windows.Forms.Panel()
        Me.ToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FromDate = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkBoxExport = New System.Windows.Forms.CheckBox()
        Me.btnExportQuotes = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtQuotesCount = New System.Windows.Forms.MaskedTextBox()
        Me.quoteCountToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlDateRange.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDateRange
        '
        Me.pnlDateRange.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDateRange.Controls.Add(Me.ToDate)
        Me.pnlDateRange.Controls.Add(Me.Label2)
        Me.pnlDateRange.Controls.Add(Me.FromDate)
        Me.pnlDateRange.Controls.Add(Me.Label1)
        Me.pnlDateRange.Location = New System.Drawing.Point(12, 54)
        Me.pnlDateRange.Name = "pnlDateRange"
        Me.pnlDateRange.Size = New System.Drawing.Size(530, 76)
        Me.pnlDateRange.TabIndex = 0
        '
        'ToDate
        '
        Me.ToDate.Location = New System.Drawing.Point(298, 29)
        Me.ToDate.Name = "ToDate"
        Me.ToDate.Size = New System.Drawing.Size(207, 20)
        Me.ToDate.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(272, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "To:"
        '
        'FromDate
        '
        Me.FromDate.Location = New System.Drawing.Point(53, 29)
        Me.FromDate.Name = "FromDate"
        Me.FromDate.Size = New System.Drawing.Size(202, 20)
        Me.FromDate.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "From:"
        '
        'chkBoxExport
        '
        Me.chkBoxExport.AutoSize = True
        Me.chkBoxExport.Location = New System.Drawing.Point(12, 41)
        Me.chkBoxExport.Name = "chkBoxExport"
        Me.chkBoxExport.Size = New System.Drawing.Size(156, 17)
        Me.chkBoxExport.TabIndex = 1
        Me.chkBoxExport.Text = "QQL export with date range"
        Me.chkBoxExport.UseVisualStyleBackColor = True
        '
        'btnExportQuotes
        '
        Me.btnExportQuotes.Location = New System.Drawing.Point(427, 150)
        Me.btnExportQuotes.Name = "btnExportQuotes"
        Me.btnExportQuotes.Size = New System.Drawing.Size(115, 23)
        Me.btnExportQuotes.TabIndex = 4
        Me.btnExportQuotes.Text = "Export Quotes"
        Me.btnExportQuotes.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Number of items / QQE File:"
        '
        'txtQuotesCount
        '
        Me.txtQuotesCount.Location = New System.Drawing.Point(155, 8)
        Me.txtQuotesCount.Name = "txtQuotesCount"
        Me.txtQuotesCount.Size = New System.Drawing.Size(100, 20)
        Me.txtQuotesCount.TabIndex = 8
        Me.txtQuotesCount.Text = "1000"
        '
        'quoteCountToolTip
        '
        Me.quoteCountToolTip.IsBalloon = True
        Me.quoteCountToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.quoteCountToolTip.ToolTipTitle = "Export Item Count"
        '
        'FExportQQEFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 193)
        Me.Controls.Add(Me.txtQuotesCount)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnExportQuotes)
        Me.Controls.Add(Me.chkBoxExport)
        Me.Controls.Add(Me.pnlDateRange)
        Me.Location = New System.Drawing.Point(185, 193)
        Me.Name = "FExportQQEFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export to QQE"
        Me.pnlDateRange.ResumeLayout(False)
        Me.pnlDateRange.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlDateRange As System.Windows.Forms.Panel
    Friend WithEvents chkBoxExport As System.Windows.Forms.CheckBox
    Friend WithEvents ToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnExportQuotes As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtQuotesCount As System.Windows.Forms.MaskedTextBox
    Friend WithEvents quoteCountToolTip As System.Windows.Forms.ToolTip

End Class
