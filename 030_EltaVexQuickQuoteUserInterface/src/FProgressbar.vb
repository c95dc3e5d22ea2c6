''' <summary>
''' A progress form shows a bar with total, repriced, error and pending counts. Both public methods
''' may be called from any thread. Off the UI thread, the work is queued with BeginInvoke and the
''' caller returns without waiting; on it, the work runs at once.
''' </summary>
Public Class FProgressbar

    ''' <summary>
    ''' Pending is total minus repriced minus errors. For example, total 50, repriced 30 and errors
    ''' 5 give "15/50", with "30/50" and "5/50" on the other labels. The progress value is written
    ''' straight to the bar, so it must lie within the bar's range or the setter throws.
    ''' </summary>
    Public Sub UpdateProgress(progress As Integer, totalCount As Integer, errorCount As Integer, repricedCount As Integer)


        If progressBar1.InvokeRequired Then
            ' BeginInvoke does not wait, so queued updates run later in the order they were
            ' called, and the last one decides what is shown.
            progressBar1.BeginInvoke(New System.Action(Sub()
                                                          progressBar1.Value = progress
                                                          lblTotalCount.Text = totalCount.ToString()
                                                          lblRepricedCount.Text = repricedCount.ToString() & "/" & totalCount.ToString()
                                                          lblErrorCount.Text = errorCount.ToString() & "/" & totalCount.ToString()
                                                          lblPendingCount.Text = (totalCount - repricedCount - errorCount).ToString() & "/" & totalCount.ToString()

                                                      End Sub))

        Else
            progressBar1.Value = progress
            lblTotalCount.Text = totalCount.ToString()
            lblRepricedCount.Text = repricedCount.ToString() & "/" & totalCount.ToString()
            lblErrorCount.Text = errorCount.ToString() & "/" & totalCount.ToString()
            lblPendingCount.Text = (totalCount - repricedCount - errorCount).ToString() & "/" & totalCount.ToString()
        End If


    End Sub

    ''' <summary>
    ''' Marquee animates without using Value, for use while a count is not known yet. Blocks
    ''' switches back to showing the value.
    ''' </summary>
    Public Sub SetIndeterminate(isIndeterminate As Boolean)
        If progressBar1.InvokeRequired Then
            progressBar1.BeginInvoke(New System.Action(Sub()
                                                          If isIndeterminate Then
                                                              progressBar1.Style = ProgressBarStyle.Marquee
                                                          Else
                                                              progressBar1.Style = ProgressBarStyle.Blocks
                                                          End If

                                                      End Sub))
        Else

            If isIndeterminate Then
                progressBar1.Style = ProgressBarStyle.Marquee
            Else
                progressBar1.Style = ProgressBarStyle.Blocks
            End If
        End If
    End Sub


    Public Sub New()
        InitializeComponent()
        ' The labels start empty, so no counts appear until the first UpdateProgress.
        lblTotalCount.Text = ""
        lblRepricedCount.Text = ""
        lblErrorCount.Text = ""
        lblPendingCount.Text = ""
    End Sub
End Class
