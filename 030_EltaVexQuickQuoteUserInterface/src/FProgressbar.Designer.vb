<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FProgressbar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblErrorCount = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.lblPendingCount = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.lblRepricedCount = New System.Windows.Forms.Label()
        Me.lblTotalCount = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.progressBar1 = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'lblErrorCount
        '
        Me.lblErrorCount.AutoSize = True
        Me.lblErrorCount.Location = New System.Drawing.Point(131, 117)
        Me.lblErrorCount.Name = "lblErrorCount"
        Me.lblErrorCount.Size = New System.Drawing.Size(36, 13)
        Me.lblErrorCount.TabIndex = 18
        Me.lblErrorCount.Text = "1/125"
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(36, 117)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(66, 13)
        Me.label8.TabIndex = 17
        Me.label8.Text = "Error Quotes"
        '
        'lblPendingCount
        '
        Me.lblPendingCount.AutoSize = True
        Me.lblPendingCount.Location = New System.Drawing.Point(131, 90)
        Me.lblPendingCount.Name = "lblPendingCount"
        Me.lblPendingCount.Size = New System.Drawing.Size(42, 13)
        Me.lblPendingCount.TabIndex = 16
        Me.lblPendingCount.Text = "94/125"
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(36, 90)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(83, 13)
        Me.label5.TabIndex = 15
        Me.label5.Text = "Pending Quotes"
        '
        'lblRepricedCount
        '
        Me.lblRepricedCount.AutoSize = True
        Me.lblRepricedCount.Location = New System.Drawing.Point(131, 60)
        Me.lblRepricedCount.Name = "lblRepricedCount"
        Me.lblRepricedCount.Size = New System.Drawing.Size(42, 13)
        Me.lblRepricedCount.TabIndex = 14
        Me.lblRepricedCount.Text = "30/125"
        '
        'lblTotalCount
        '
        Me.lblTotalCount.AutoSize = True
        Me.lblTotalCount.Location = New System.Drawing.Point(131, 31)
        Me.lblTotalCount.Name = "lblTotalCount"
        Me.lblTotalCount.Size = New System.Drawing.Size(25, 13)
        Me.lblTotalCount.TabIndex = 13
        Me.lblTotalCount.Text = "125"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(36, 60)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(87, 13)
        Me.label2.TabIndex = 12
        Me.label2.Text = "Repriced Quotes"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(36, 31)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(68, 13)
        Me.label1.TabIndex = 11
        Me.label1.Text = "Total Quotes"
        '
        'progressBar1
        '
        Me.progressBar1.Location = New System.Drawing.Point(39, 142)
        Me.progressBar1.Name = "progressBar1"
        Me.progressBar1.Size = New System.Drawing.Size(260, 23)
        Me.progressBar1.TabIndex = 10
        Me.progressBar1.Value = 50
        '
        'FProgressbar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 197)
        Me.Controls.Add(Me.lblErrorCount)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.lblPendingCount)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.lblRepricedCount)
        Me.Controls.Add(Me.lblTotalCount)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.progressBar1)
        Me.Name = "FProgressbar"
        Me.Text = "Reprice inprogress"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lblErrorCount As Label
    Private WithEvents label8 As Label
    Private WithEvents lblPendingCount As Label
    Private WithEvents label5 As Label
    Private WithEvents lblRepricedCount As Label
    Private WithEvents lblTotalCount As Label
    Private WithEvents label2 As Label
    Private WithEvents label1 As Label
    Private WithEvents progressBar1 As ProgressBar
End Class
