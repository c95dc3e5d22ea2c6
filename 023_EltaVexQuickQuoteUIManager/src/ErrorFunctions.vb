Public Module ErrorFunctions
    Public Sub HandleError(Optional ByVal AllowContinue As Boolean = True, Optional ByVal Description As String = Nothing)
        Try
            ' A failure while logging is ignored so the dialog still appears.
            HuntERR31.HuntERR31.ErrSaveToLogger() 'save error if logging is on
        Catch
        End Try

        Dim rdr As DialogResult
        Try
            Using frmError As New FError(AllowContinue, Description)
                rdr = frmError.ShowDialog
            End Using
        Catch
            rdr = DialogResult.Cancel 'in case of a crash inside of the ErrorHandler always indicate cancel
        End Try

        If rdr = DialogResult.Cancel Then
            ' Closing a form removes it from OpenForms, so counting down keeps the remaining
            ' indexes valid.
            For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1 'closing all forms from last to first => apps form should now be last => first form = main Form -> cool id=0
                Try
                    With Application.OpenForms.Item(i)
                        ' Abort lets code that showed a form modally tell this shutdown apart from
                        ' a normal close.
                        .DialogResult = DialogResult.Abort
                        .Close()
                    End With
                Catch : End Try
            Next
        End If
    End Sub
End Module
