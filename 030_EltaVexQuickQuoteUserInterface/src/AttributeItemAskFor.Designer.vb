<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttributeItemAskFor
    Inherits AttributeItemBase

    Private WithEvents uxLabel As Label
    Private WithEvents uxTextBox As TextBox
    Private WithEvents uxComboBox As ExtendedComboBox
    Private WithEvents uxButton As Button

    'Component overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            StopUpdateTimer()
            DetachLabelControlEventHandlers(uxLabel)
            DetachTextBoxEventHandlers(uxTextBox)
            DetachComboBoxEventHandlers(uxComboBox)

            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Catch ex As Exception
            Throw
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'AttributeItemAskFor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Name = "AttributeItemAskFor"
        Me.ResumeLayout(False)

    End Sub

End Class
