<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttributeItemBase
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            'turn off and dispose of the update timer
            If m_updateTimer IsNot Nothing Then
                RemoveHandler m_updateTimer.Elapsed, AddressOf OnUpdateTimerElapsed

                m_updateTimer.Enabled = False
                m_updateTimer.Dispose()
                m_updateTimer = Nothing
            End If

            uxToolTip.SetToolTip(Me, String.Empty)
            uxDisabledToolTip.SetToolTip(Me, String.Empty)

            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Catch ex As Exception
            Throw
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
        Me.SuspendLayout()
        ' 
        ' AttributeItemBase
        ' 
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Name = "AttributeItemBase"
        Me.ResumeLayout(False)
    End Sub
End Class
