<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttributeItemMultiPick
    Inherits EltaVex.QuickQuote.UserInterface.AttributeItemBase

    ' UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' Stop the update timer
            StopUpdateTimer()

            ' Detach label control event handlers
            DetachLabelControlEventHandlers(uxLabel)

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
        'AttributeItemMultiPick
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "AttributeItemMultiPick"
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents uxLabel As System.Windows.Forms.Label
    Private WithEvents uxListView As ExtendedListView
    Private WithEvents uxColumnHeader As System.Windows.Forms.ColumnHeader

End Class
