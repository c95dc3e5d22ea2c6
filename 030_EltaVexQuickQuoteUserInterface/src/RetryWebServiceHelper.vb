' Runs an action up to three times, two seconds apart, on a worker thread while a modal
' FRestAttempts dialog shows progress. RetryOnException calls RunRetryAttempts, which starts the
' worker only once the dialog is shown and blocks in ShowDialog until the worker closes the
' dialog. The last failed attempt's message is returned as a string and rethrown as a plain
' Exception; an empty string means an attempt succeeded.
Imports System.Net
Imports System.Threading
Imports NLog

Friend Module RetryWebServiceHelper

    Private m_logger As NLog.Logger = LogManager.GetCurrentClassLogger()

    Private Function RunRetryAttempts(times As Integer, delay As TimeSpan, operation As Action) As String

        Dim errorString As String = String.Empty
        Dim progressDialog As FRestAttempts

        progressDialog = New FRestAttempts
        errorString = String.Empty

        ' The worker writes errorString through ByRef on the captured local, so the value returned
        ' below is whatever the last failed attempt stored.
        Dim worker As New Thread(Sub() ExecuteRetryAttempts(progressDialog, times, delay, operation, errorString))
        ' The worker starts only after the dialog is shown, so its progress updates and the final
        ' Close find a live window.
        AddHandler progressDialog.Shown, Sub(sender As Object, e As EventArgs) worker.Start()

        progressDialog.ShowDialog()
        progressDialog.Dispose()
        Return errorString
    End Function

    Private Sub ExecuteRetryAttempts(progressDialog As FRestAttempts, times As Integer, delay As TimeSpan, operation As Action, ByRef errorString As String)

        Dim percentProgress As Integer = 0
        Dim step_ As Integer = 1

        While True
            Try
                ' Progress is the attempt number as a share of the total. With times = 3, attempts
                ' 1, 2 and 3 show 33, 67 and 100 percent.
                percentProgress = CInt((step_ * 100) / times)
                progressDialog.UpdateProgress(percentProgress, step_, times) 'Update Progress Bar
                operation()
                Exit While

            Catch x As WebException
                If step_ >= times Then
                    errorString = x.Message
                    Exit While
                End If

                step_ += 1
                Thread.Sleep(CInt(delay.TotalMilliseconds))

            Catch x As Exception
                If step_ >= times Then
                    errorString = x.Message
                    Exit While
                End If

                step_ += 1
                Thread.Sleep(CInt(delay.TotalMilliseconds))

            End Try

        End While

        ' Return the control to the UI thread
        If progressDialog IsNot Nothing AndAlso progressDialog.InvokeRequired Then
            ' Close must run on the UI thread that owns the dialog; closing it ends ShowDialog in
            ' RunRetryAttempts.
            progressDialog.BeginInvoke(DirectCast(Sub() progressDialog.Close(), Action))
        End If
    End Sub

    Public Sub RetryOnException(operation As Action)

        ' Three attempts with a two-second delay add at most two sleeps, four seconds in total,
        ' beyond the time the operation itself takes.
        Dim times As Integer = 3
        Dim delay As TimeSpan = TimeSpan.FromSeconds(2)

        Dim errorString As String = String.Empty

        errorString = RunRetryAttempts(times, delay, operation)

        If Not String.IsNullOrEmpty(errorString) Then
            Throw New Exception(errorString)
        End If

    End Sub
End Module
