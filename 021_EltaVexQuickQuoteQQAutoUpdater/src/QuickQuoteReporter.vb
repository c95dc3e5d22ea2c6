' Watches for processes named "quickquote" by polling every 250 ms from a timer Tick, and raises
' QuickQuoteIsRunningChanged when tracking starts and again when every tracked process has exited.
' m_syncRoot guards the tracked array, which is shared between the poll and the processes' Exited
' callbacks.
Imports System.Collections.Generic
Imports NLog

Public Class QuickQuoteReporter
    Private m_quickQuoteProcessList As Process() = Nothing
    Private ReadOnly m_syncRoot As New Object()
    Private m_recheckTimer As Timer
    Private m_logger As Logger = NLog.LogManager.GetCurrentClassLogger()
    Public Event QuickQuoteIsRunningChanged As EventHandler

    Public Sub New()
        m_recheckTimer = New Timer()
        AddHandler m_recheckTimer.Tick, AddressOf OnTimerElapsed
        m_recheckTimer.Interval = 250
        m_recheckTimer.Start()
    End Sub

    Public ReadOnly Property QuickQuoteIsRunning() As Boolean
        Get
            Return ((m_quickQuoteProcessList IsNot Nothing) AndAlso (m_quickQuoteProcessList.Length > 0))
        End Get
    End Property

    Private Sub CheckForQuickQuoteRunning()
        SyncLock m_syncRoot
            ' While any processes are tracked the poll does nothing, so instances started later
            ' are picked up only after the list is reset.
            If (m_quickQuoteProcessList IsNot Nothing) AndAlso (m_quickQuoteProcessList.Length > 0) Then Return

            Dim trackedProcesses As New List(Of Process)()
            For Each quickQuoteProcess In Process.GetProcessesByName("quickquote")
                ' A process whose EnableRaisingEvents or handler setup throws is disposed and left
                ' untracked.
                Try
                    quickQuoteProcess.EnableRaisingEvents = True
                    AddHandler quickQuoteProcess.Exited, AddressOf OnQuickQuoteProcessExited
                    trackedProcesses.Add(quickQuoteProcess)
                Catch exc As Exception
                    quickQuoteProcess.Dispose()
                End Try
            Next
            ' With no matches this becomes an empty array, so QuickQuoteIsRunning is False and no
            ' event is raised.
            m_quickQuoteProcessList = trackedProcesses.ToArray()
            If m_quickQuoteProcessList.Length > 0 Then
                ' quick quote is running. get notifications when quick quote is closed
                RaiseEvent QuickQuoteIsRunningChanged(Me, EventArgs.Empty)
            End If
        End SyncLock

    End Sub

    Private Sub OnQuickQuoteProcessExited(sender As Object, e As EventArgs)

        Dim isProcessRunning As Boolean = False

        SyncLock m_syncRoot
            If (m_quickQuoteProcessList Is Nothing) OrElse (m_quickQuoteProcessList.Length = 0) Then Return

            ' Check if all instances of QQ processes are closed.
            For i As Integer = 0 To m_quickQuoteProcessList.Length - 1
                ' Exited entries are disposed and set to Nothing, so later callbacks skip them and
                ' count only live processes.
                If m_quickQuoteProcessList(i) IsNot Nothing Then
                    If m_quickQuoteProcessList(i).HasExited Then
                        m_quickQuoteProcessList(i).Dispose()
                        m_quickQuoteProcessList(i) = Nothing
                    Else
                        ' QQ process is running.
                        isProcessRunning = True
                    End If
                End If
            Next

            ' Resetting to Nothing makes the next timer tick rescan the process list.
            If isProcessRunning = False Then
                ' reset flag to check again if a QQ process is detected
                m_quickQuoteProcessList = Nothing
            End If
        End SyncLock

        ' The event is raised outside the lock, so subscribers run without holding m_syncRoot.
        If isProcessRunning = False Then
            RaiseEvent QuickQuoteIsRunningChanged(Me, EventArgs.Empty)
        End If

    End Sub

    Private Sub OnTimerElapsed(ByVal sender As Object, _
                               ByVal e As EventArgs)
        Try
            CheckForQuickQuoteRunning()
        Catch exc As Exception
            m_logger.ErrorException("An unexpected error occurred.", exc)
        End Try

    End Sub

End Class
