<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttributeItemPickList
    Inherits EltaVex.QuickQuote.UserInterface.AttributeItemBase

    ' UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' Stop the update timer
            StopUpdateTimer()

            ' Detach label control event handlers
            DetachLabelControlEventHandlers(uxLabel)

            ' Detach combo box event handlers
            DetachComboBoxEventHandlers(uxComboBox)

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
        'AttributeItemPickList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Name = "AttributeItemPickList"
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents uxLabel As System.Windows.Forms.Label
    Private WithEvents uxComboBox As ExtendedComboBox
    Private WithEvents uxButton As System.Windows.Forms.Button

End Class
