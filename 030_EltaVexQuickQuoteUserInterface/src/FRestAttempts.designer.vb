<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRestAttempts
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.uxRetryAttemptsProgressBar = New System.Windows.Forms.ProgressBar()
        Me.uxLabelRetryAttempt = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'uxRetryAttemptsProgressBar
        '
        Me.uxRetryAttemptsProgressBar.Location = New System.Drawing.Point(12, 62)
        Me.uxRetryAttemptsProgressBar.Name = "uxRetryAttemptsProgressBar"
        Me.uxRetryAttemptsProgressBar.Size = New System.Drawing.Size(260, 23)
        Me.uxRetryAttemptsProgressBar.TabIndex = 10
        Me.uxRetryAttemptsProgressBar.Value = 50
        '
        'uxLabelRetryAttempt
        '
        Me.uxLabelRetryAttempt.AutoSize = True
        Me.uxLabelRetryAttempt.Location = New System.Drawing.Point(12, 28)
        Me.uxLabelRetryAttempt.Name = "uxLabelRetryAttempt"
        Me.uxLabelRetryAttempt.Size = New System.Drawing.Size(232, 13)
        Me.uxLabelRetryAttempt.TabIndex = 11
        Me.uxLabelRetryAttempt.Text = "Retry attempt 1 out of 3 is running. Please wait.."
        '
        'FRestAttempts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 114)
        Me.ControlBox = False
        Me.Controls.Add(Me.uxLabelRetryAttempt)
        Me.Controls.Add(Me.uxRetryAttemptsProgressBar)
        Me.Name = "FRestAttempts"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Processing Request"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxRetryAttemptsProgressBar As ProgressBar
    Friend WithEvents uxLabelRetryAttempt As Label
End Class
