' Sends local files to FTP servers through FtpFunctions.SendFile, either one at a time on the
' caller's thread or as a batch on a background thread. Each failed upload is retried, and
' progress is reported through the SendUpdate and SendCompleted events. Callers add files with
' QueueFile, then call SendFilesAsync, whose worker runs DoSendFiles over the queue, clears it and
' resets m_sendingFiles before raising SendCompleted. The caller and the worker share the queue
' and that flag, and while the flag is set QueueFile and SendFilesAsync refuse work. In batch mode
' the events are raised on the worker thread, and Dispose aborts any worker still running.
#Region " Imports "

Imports System.IO
Imports System.Threading

Imports NLog

#End Region

Public NotInheritable Class FtpToEltaVex
  Implements IDisposable

#Region " Public Events "

  ''' <summary>
  ''' Raised once per SendFilesAsync batch, on the worker thread, after the queue has been cleared.
  ''' </summary>
  Public Event SendCompleted As EventHandler
  ''' <summary>
  ''' Raised several times per file: Sending, then Sent or Retrying for each attempt, then Completed
  ''' or Failed.
  ''' </summary>
  Public Event SendUpdate As EventHandler(Of FtpToEltaVexSendUpdateEventArgs)

#End Region

#Region " Private Classes "

  ''' <summary>
  ''' Read-only record of the arguments for one upload, held in the queue until the worker has
  ''' processed it.
  ''' </summary>
  Private Class FtpFileInfo

#Region " Private Variables "

    Private m_filePath As String
    Private m_serverName As String
    Private m_portNumber As Integer
    Private m_remotePath As String
    Private m_username As String
    Private m_password As String
    Private m_proxyServer As String

#End Region

#Region " Constructors "

    Public Sub New(filePath As String, serverName As String, portNumber As Integer, remotePath As String, _
                   username As String, password As String, proxyServer As String)

      m_filePath = filePath
      m_serverName = serverName
      m_portNumber = portNumber
      m_remotePath = remotePath
      m_username = username
      m_password = password
      m_proxyServer = proxyServer

    End Sub

#End Region

#Region " Public Properties "

    Public ReadOnly Property FilePath() As String
      Get
        Return m_filePath
      End Get
    End Property
    Public ReadOnly Property ServerName() As String
      Get
        Return m_serverName
      End Get
    End Property
    Public ReadOnly Property PortNumber() As Integer
      Get
        Return m_portNumber
      End Get
    End Property
    Public ReadOnly Property RemotePath() As String
      Get
        Return m_remotePath
      End Get
    End Property
    Public ReadOnly Property UserName() As String
      Get
        Return m_username
      End Get
    End Property
    Public ReadOnly Property Password() As String
      Get
        Return m_password
      End Get
    End Property
    Public ReadOnly Property ProxyServer() As String
      Get
        Return m_proxyServer
      End Get
    End Property

#End Region

  End Class

  ''' <summary>
  ''' Carries the local path and the stage reached for one file; both are fixed at construction.
  ''' </summary>
  Public NotInheritable Class FtpToEltaVexSendUpdateEventArgs
    Inherits EventArgs

#Region " Private Variables "

    Private m_filePath As String = Nothing
    Private m_status As SendStatusTypes

#End Region

#Region " Enumerations "

    Public Enum SendStatusTypes
      Sending
      Sent
      Retrying
      Renaming
      Completed
      Failed
    End Enum

#End Region

#Region " Constructors "

    Public Sub New(filePath As String, status As SendStatusTypes)

      m_filePath = filePath
      m_status = status

    End Sub

#End Region

#Region " Public Properties "

    Public ReadOnly Property FilePath() As String
      Get
        Return m_filePath
      End Get
    End Property
    Public ReadOnly Property Status() As SendStatusTypes
      Get
        Return m_status
      End Get
    End Property

#End Region

  End Class

#End Region

#Region " Private Variables "

  Private m_logger As Logger = NLog.LogManager.GetCurrentClassLogger()
  Private m_workerThread As Thread
  ''' <summary>
  ''' Files waiting for SendFilesAsync. QueueFile adds to it, and DoSendFiles empties it when a
  ''' batch ends.
  ''' </summary>
  Private m_ftpFiles As List(Of FtpFileInfo)
  ''' <summary>
  ''' True from SendFilesAsync until the worker finishes its batch.
  ''' </summary>
  Private m_sendingFiles As Boolean = False
  Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

#Region " Constructors "

  Public Sub New()

    m_ftpFiles = New List(Of FtpFileInfo)

  End Sub

#End Region

#Region " Destructors "

  ' IDisposable
  Protected Sub Dispose(disposing As Boolean)

    If Not Me.disposedValue Then

      If disposing Then

        Me.KillWorkerThread()

      End If

    End If

    ' Set even when disposing is False, so any later call does nothing.
    Me.disposedValue = True

  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose

    ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.

    Dispose(True)
    GC.SuppressFinalize(Me)

  End Sub

#End Region

#Region " Private Methods "

  ''' <summary>
  ''' Aborts the worker if it has not stopped, then forgets it. Any exception from the state check
  ''' or from Abort is swallowed and the field is cleared regardless, so this can be called whether
  ''' or not a worker exists.
  ''' </summary>
  Private Sub KillWorkerThread()

    If (Me.m_workerThread IsNot Nothing) Then

      Try

        If (Me.m_workerThread.ThreadState <> ThreadState.Stopped) Then

          Me.m_workerThread.Abort()

        End If

      Catch ex As Exception

      End Try

      Me.m_workerThread = Nothing

    End If

  End Sub

#End Region

#Region " Public Methods "

  ''' <summary>
  ''' Returns False while a batch is running or when the local file does not exist. The existence
  ''' check happens only here, so a file removed later fails at send time.
  ''' </summary>
  Public Function QueueFile(filePath As String, _
                            serverName As String, _
                            portNumber As Integer, _
                            remotePath As String, _
                            username As String, _
                            password As String, _
                            proxyServer As String) As Boolean

    If m_sendingFiles Then

      m_logger.Warn("An attempt was made to queue a file while asynchronous sending was already in progress.")

      Return False

    Else

      If File.Exists(filePath) Then

        m_ftpFiles.Add(New FtpFileInfo(filePath, serverName, portNumber, remotePath, username, password, proxyServer))

        Return True

      Else

        Return False

      End If

    End If

  End Function

  ''' <summary>
  ''' Uploads one file on the caller's thread, with the same retries and events as a batch, and
  ''' blocks until it succeeds or gives up. It neither checks nor changes the queue or
  ''' m_sendingFiles.
  ''' </summary>
  Public Function SendFile(ByVal filePath As String, _
                           ByVal serverName As String, _
                           ByVal portNumber As Integer, _
                           ByVal remotePath As String, _
                           ByVal username As String, _
                           ByVal password As String, _
                           ByVal proxyServer As String) As Boolean

    If (File.Exists(filePath) = True) Then

      Return Me.DoSendFile(New FtpFileInfo(filePath, serverName, portNumber, remotePath, username, password, proxyServer))

    Else

      Return False

    End If

  End Function

  ''' <summary>
  ''' Returns False for an empty queue or a batch already running. Otherwise it sets the flag before
  ''' starting the thread, so a second call made meanwhile is refused, and replaces any previous
  ''' worker.
  ''' </summary>
  Public Function SendFilesAsync() As Boolean

    If (Me.m_ftpFiles Is Nothing) OrElse
       (Me.m_ftpFiles.Count = 0) Then

      Return False

    ElseIf (Me.m_sendingFiles = True) Then

      Me.m_logger.Warn("An attempt was made to send files while a call was already in progress.")

      Return False

    End If

    Me.m_sendingFiles = True

    Me.KillWorkerThread()
    Me.m_workerThread = New Thread(AddressOf DoSendFiles)
    Me.m_workerThread.SetApartmentState(ApartmentState.MTA)
    ' A background thread does not keep the process alive, so an upload still running at exit is
    ' cut off.
    Me.m_workerThread.IsBackground = True
    Me.m_workerThread.Priority = ThreadPriority.Normal
    Me.m_workerThread.Start()

    Return True

  End Function

#End Region

#Region " Worker Thread "

  Private Sub DoSendFiles()

    If (Me.m_ftpFiles Is Nothing) OrElse
       (Me.m_ftpFiles.Count = 0) Then

      Me.m_logger.Warn("No files were queued for sending!")

      Return

    End If

    Dim totalSent As Integer = 0

    ' Files are sent in queue order, and one file's failure does not stop the rest.
    For Each ftpFile As FtpFileInfo In m_ftpFiles

      If Me.DoSendFile(ftpFile) Then

        totalSent += 1

      End If

    Next

    Me.m_logger.Info("Successfully sent {0} of {1} files.", totalSent, m_ftpFiles.Count)

    Me.m_ftpFiles.Clear()

    ' Cleared before SendCompleted is raised, so a handler can queue new files and start another
    ' batch.
    Me.m_sendingFiles = False

    RaiseEvent SendCompleted(Me, EventArgs.Empty)

  End Sub

  ''' <summary>
  ''' Returns True when one of up to three attempts succeeds. attemptNumber counts failures from 0:
  ''' failures 0 and 1 lead to a retry after a 500 ms pause, and failure 2 ends the loop with
  ''' hasSentFile False. The logged attempt numbers therefore run 0 to 2.
  ''' </summary>
  Private Function DoSendFile(ftpFile As FtpFileInfo) As Boolean
    Dim uriPath As String = Nothing
    Dim fileName As String = Nothing
    ' Records how far setup got: 1 while building the URI, 2 after it. The outer catch logs it.
    Dim iStep As Integer = 0

    If ftpFile Is Nothing Then Return False
    Try

      iStep += 1
      uriPath = FtpFunctions.CreatePathUriText(ftpFile.ServerName, ftpFile.PortNumber, ftpFile.RemotePath)
      iStep += 1
      Me.m_logger.Info("Sending the local file '{0}' to '{1}'.", ftpFile.FilePath, uriPath)
      RaiseEvent SendUpdate(Me, New FtpToEltaVexSendUpdateEventArgs(ftpFile.FilePath, FtpToEltaVexSendUpdateEventArgs.SendStatusTypes.Sending))

      Dim isAttempting As Boolean = True
      Dim attemptNumber As Integer = 0
      Dim hasSentFile As Boolean = True

      While isAttempting = True
        Try

          ' Throws on any failure, including when no free remote name can be found; that exception
          ' drives the retry below.
          FtpFunctions.SendFile(ftpFile.FilePath, _
                                uriPath, _
                                ftpFile.UserName, _
                                ftpFile.Password, _
                                ftpFile.ProxyServer)
          isAttempting = False

          Me.m_logger.Info("Successfully sent the local file '{0}' to '{1}'.", ftpFile.FilePath, uriPath)
          RaiseEvent SendUpdate(Me, New FtpToEltaVexSendUpdateEventArgs(ftpFile.FilePath, FtpToEltaVexSendUpdateEventArgs.SendStatusTypes.Sent))

        Catch ex As Exception

          Me.m_logger.ErrorException(String.Format("An error occurred while sending the file '{0}' to '{1}' on attempt {2}.", _
                                                   ftpFile.FilePath, _
                                                   uriPath, _
                                                   attemptNumber), _
                                     ex)

          If (attemptNumber < 2) Then

            Me.m_logger.Info("Resending the file '{0}' to '{1}'.", ftpFile.FilePath, uriPath)
            RaiseEvent SendUpdate(Me, New FtpToEltaVexSendUpdateEventArgs(ftpFile.FilePath, FtpToEltaVexSendUpdateEventArgs.SendStatusTypes.Retrying))

          Else

            isAttempting = False
            hasSentFile = False

          End If

          attemptNumber += 1

        End Try

        If isAttempting = True Then

          Thread.Sleep(500)

        End If

      End While
      If hasSentFile Then
        Me.m_logger.Info("The file '{0}' has been successfully sent to '{1}'.", ftpFile.FilePath, uriPath)
        RaiseEvent SendUpdate(Me, New FtpToEltaVexSendUpdateEventArgs(ftpFile.FilePath, FtpToEltaVexSendUpdateEventArgs.SendStatusTypes.Completed))
      Else
        Me.m_logger.Info("The file '{0}' could NOT be sent to '{1}'.", ftpFile.FilePath, uriPath)
        RaiseEvent SendUpdate(Me, New FtpToEltaVexSendUpdateEventArgs(ftpFile.FilePath, FtpToEltaVexSendUpdateEventArgs.SendStatusTypes.Failed))
      End If

      Return hasSentFile

    Catch ex As Exception

      ' Reached only for failures outside the retry loop, such as building the URI or an exception
      ' from a SendUpdate handler for Sending, Completed or Failed. It reports Failed, and the
      ' method then returns False.
      Me.m_logger.ErrorException(String.Format("An error occurred while sending the file '{0}' to the directory '{1}' on server '{2}' at port '{3}'.  Step Number:{4}",
                                               ftpFile.FilePath, ftpFile.RemotePath, ftpFile.ServerName, ftpFile.PortNumber, iStep),
                                 ex)
      RaiseEvent SendUpdate(Me, New FtpToEltaVexSendUpdateEventArgs(ftpFile.FilePath, FtpToEltaVexSendUpdateEventArgs.SendStatusTypes.Failed))
    End Try
    Return False
  End Function

#End Region

End Class
