Imports System.Windows.Forms
Imports CustomControls.TaskDialog
Imports Xunit

''' <summary>
''' The task dialog that the screens and the export plug-ins show (it needs a screen: Xvfb): the
''' message-box form returns the button clicked and the check box state; the custom form returns
''' the id of the command link clicked.
''' </summary>
Public Class TaskDialogTests

    ''' <summary>Once the dialog is up, ticks its check box (if any) and clicks the button whose text starts so.</summary>
    Private Shared Function ClickWhenShown(buttonText As String) As Timer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   If Application.OpenForms.Count = 0 Then Return
                                   Dim dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                   timer.Stop()
                                   Dim controls As New List(Of Control)({dialog})
                                   Dim i As Integer = 0
                                   While i < controls.Count
                                       controls.AddRange(controls(i).Controls.Cast(Of Control)())
                                       i += 1
                                   End While
                                   For Each box As CheckBox In controls.OfType(Of CheckBox)()
                                       box.Checked = True
                                   Next
                                   controls.OfType(Of Button)().First(Function(b) b.Text.StartsWith(buttonText)).PerformClick()
                               End Sub
        timer.Start()
        Return timer
    End Function

    <Fact>
    Public Sub TheDialogReturnsTheButtonClicked()
        Dim checked As Boolean = False
        Using ClickWhenShown("No")
            Assert.Equal(MsgBoxResult.No, TaskDialog.Show("Replace the database?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Quick Quote", "Don't ask again", checked))
        End Using
        Assert.True(checked)

        Dim td As New TaskDialog With {.WindowTitle = "Quick Quote", .MainInstruction = "How should the discounts be applied?", .UseCommandLinks = True,
                                       .Buttons = {New TaskDialogButton(TaskDialogResult.Yes, "All line items" & vbLf & "Every line takes the header discount"),
                                                   New TaskDialogButton(TaskDialogResult.No, "Matching line items" & vbLf & "Only lines with the old discount")}}
        Using ClickWhenShown("Matching line items")
            Assert.Equal(CInt(TaskDialogResult.No), td.Show())
        End Using
    End Sub

End Class
