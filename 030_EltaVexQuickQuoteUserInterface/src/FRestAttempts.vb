''' <summary>
''' Shows the progress of a series of retry attempts in a progress bar and a label. UpdateProgress
''' sets the bar position and the "attempt N out of M" text, and SetIndeterminate switches the bar
''' between an animated marquee and a normal filled bar. Both methods can be called from any thread.
''' When the caller is not on the UI thread, they queue the change with BeginInvoke, so the caller
''' does not wait for the screen to update.
''' </summary>
Public Class FRestAttempts

    Public IsShowOn As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' progress must lie between the bar's Minimum and Maximum, or setting Value throws. For
    ''' example, currentAttempt 2 and totalAttempt 5 give "Retry attempt 2 out of 5 is running.
    ''' Please wait..".
    ''' </summary>
    Public Sub UpdateProgress(ByVal progress As Integer, ByVal currentAttempt As Integer, ByVal totalAttempt As Integer)

        If uxRetryAttemptsProgressBar.InvokeRequired Then
            ' BeginInvoke returns at once, so the new value may appear only after this method has
            ' returned.
            uxRetryAttemptsProgressBar.BeginInvoke(New Action(Sub()
                                                                  uxRetryAttemptsProgressBar.Value = progress
                                                                  uxLabelRetryAttempt.Text = "Retry attempt " + currentAttempt.ToString() + " out of " + totalAttempt.ToString() + " is running. Please wait.."
                                                              End Sub))
        Else
            uxRetryAttemptsProgressBar.Value = progress
            uxLabelRetryAttempt.Text = "Retry attempt " + currentAttempt.ToString() + " out of " + totalAttempt.ToString() + " is running. Please wait.."
        End If
    End Sub

    ''' <summary>
    ''' In Marquee style the bar animates and ignores Value; Blocks shows the Value set by
    ''' UpdateProgress.
    ''' </summary>
    Public Sub SetIndeterminate(isIndeterminate As Boolean)

        If uxRetryAttemptsProgressBar.InvokeRequired Then
            uxRetryAttemptsProgressBar.BeginInvoke(New Action(Sub()
                                                                  If isIndeterminate Then
                                                                      uxRetryAttemptsProgressBar.Style = ProgressBarStyle.Marquee
                                                                  Else
                                                                      uxRetryAttemptsProgressBar.Style = ProgressBarStyle.Blocks
                                                                  End If
                                                              End Sub))
        Else
            If isIndeterminate Then
                uxRetryAttemptsProgressBar.Style = ProgressBarStyle.Marquee
            Else
                uxRetryAttemptsProgressBar.Style = ProgressBarStyle.Blocks
            End If
        End If
    End Sub

End Class
