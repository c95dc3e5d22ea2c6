<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FAttributeHelpViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FAttributeHelpViewer))
        Me.uxCommentsTextBox = New System.Windows.Forms.TextBox()
        Me.uxCloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'uxCommentsTextBox
        '
        resources.ApplyResources(Me.uxCommentsTextBox, "uxCommentsTextBox")
        Me.uxCommentsTextBox.Name = "uxCommentsTextBox"
        Me.uxCommentsTextBox.ReadOnly = True
        '
        'uxCloseButton
        '
        resources.ApplyResources(Me.uxCloseButton, "uxCloseButton")
        Me.uxCloseButton.Name = "uxCloseButton"
        Me.uxCloseButton.UseVisualStyleBackColor = True
        '
        'FAttributeHelpViewer
        '
        Me.AcceptButton = Me.uxCloseButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.uxCloseButton)
        Me.Controls.Add(Me.uxCommentsTextBox)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FAttributeHelpViewer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents uxCommentsTextBox As TextBox
    Private WithEvents uxCloseButton As Button
End Class
