Imports NLog

''' <summary>
''' Helper functions for working with exceptions.
''' </summary>
Public NotInheritable Class ExceptionFunctions

    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Handles an exception.
    ''' </summary>
    ''' <param name="ex">The exception.</param>
    Public Shared Sub HandleException(ex As Exception)
        ' By default the user may continue after the dialog.
        HandleException(ex, True)
    End Sub

    ''' <summary>
    ''' Handles an exception.
    ''' </summary>
    ''' <param name="ex">The exception.</param>
    ''' <param name="allowContinue">If true, the user will be able to continue; otherwise, an
    ''' abort is necessary.</param>
    Public Shared Sub HandleException(ex As Exception, allowContinue As Boolean)
        'log exceptions
        m_logger.ErrorException(String.Empty, ex)

        Dim dr As DialogResult
        ' If the dialog itself fails, it is treated as Cancel so the shutdown below still runs.
        Try
            Using dlg As New FException(ex, allowContinue)
                dr = dlg.ShowDialog()
            End Using
        Catch
            dr = DialogResult.Cancel
        End Try

        ' Attempt to close all open forms.
        If dr = DialogResult.Cancel Then
            ' Loops backwards because closing a form removes it from OpenForms.
            For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                ' One form failing to close must not stop the rest.
                Try
                    With Application.OpenForms(i)
                        .DialogResult = DialogResult.Abort
                        .Close()
                    End With
                Catch
                    'do nothing, just move on to next form if any
                End Try
            Next
        End If
    End Sub
End Class
