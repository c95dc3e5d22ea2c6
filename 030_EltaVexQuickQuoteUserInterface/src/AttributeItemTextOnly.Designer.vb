<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttributeItemTextOnly
    Inherits EltaVex.QuickQuote.UserInterface.AttributeItemBase

    ' UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' Stop the update timer
            StopUpdateTimer()

            ' Detach label control event handlers
            DetachLabelControlEventHandlers(uxLabel)

            ' Detach textbox event handlers
            DetachTextBoxEventHandlers(uxTextBox)

            ' Dispose built-in components
            If disposing AndAlso (components IsNot Nothing) Then
                components.Dispose()
            End If
        Catch ex As Exception
            ' Log or examine exception
            Throw
        Finally
            ' Call base class method
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AttributeItemTextOnly
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Name = "AttributeItemTextOnly"
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents uxTextBox As System.Windows.Forms.TextBox
    Private WithEvents uxLabel As System.Windows.Forms.Label

End Class
