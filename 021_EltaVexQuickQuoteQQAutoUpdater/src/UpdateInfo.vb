Imports System.Linq
Imports System.Net.BITS
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Diagnostics
Imports NLog


''' <summary>
''' A class used to maintain the state of an application update.
''' </summary>

Public NotInheritable Class UpdateInfo
    Public Const JobPrefixName As String = "Quick Quote Update - "

    Dim m_entity As String
    Dim m_id As String
    Dim m_localInstallerPath As String
    Dim m_remoteInstallerPath As String
    Dim m_remoteReleaseNotesPath As String

    Dim m_type As UpdateManager.UpdateTypes
    Dim m_version As Version
    Dim m_downloadProgress As Single
    Dim m_errorDescription As String
    Dim m_isCritical As Boolean
    Dim m_bitsJobName As String
    Dim m_name As String
    Dim m_isInstalled As Boolean
    Dim m_isInstalling As Boolean

    Dim m_releaseDate As Date
    Dim m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()


    ''' <summary>
    ''' Initializes a new instance of the <see cref="UpdateInfo" /> class.
    ''' </summary>
    Public Sub New(initString As String, entity As String, id As String, name As String, updateFolder As String, type As UpdateManager.UpdateTypes)
        m_entity = entity
        m_type = type
        m_isInstalled = False

        ' update string comes from the database - check UpdateHeader field to verify format.

        ' This is a raw string, with comma delimited fields. It should have a format something like this:
        ' \\server\folder_path\my_updates_folder\quickquote\updates/latest/Installer.exe,17.1.11.1234,\\server\folder_path\my_updates_folder\quickquote\updates/latest/Release Notes.pdf,FALSE,7/31/2017

        ' deconstruct initString
        Dim arrInstall() As String = Split(initString, ",")

        ' relative to ReleaseNotesURI in the DB
        m_remoteInstallerPath = arrInstall(0)
        Dim versionText As String = arrInstall(1)
        ' relative to ReleaseNotesRemoteURI in the DB
        m_remoteReleaseNotesPath = arrInstall(2)

        If Not Boolean.TryParse(arrInstall(3), m_isCritical) Then m_isCritical = False
        If Not Date.TryParse(arrInstall(4), m_releaseDate) Then m_releaseDate = Now()

        ' Store the ID and local installer path.
        m_id = id

        ' Extract the identifier from the server installer path.  This is relative to the m_remoteInstallerPath path.
        Dim installerFileName As String = IO.Path.GetFileName(m_remoteInstallerPath)

        ' Extract the base path for the local installer path from the application's update folder.
        m_localInstallerPath = IO.Path.Combine(My.Application.UpdateFolder, installerFileName)

        ' Create a version object based on the specified version.
        m_version = New Version(versionText)

        ' just set this as default - if logic doesn't hit setting this it's better to have a value
        ' rather than null which might cause havoc.
        m_name = "N/A"

        Select Case m_type
            Case UpdateManager.UpdateTypes.Catalog
                m_name = name
            Case UpdateManager.UpdateTypes.Core
                m_name = "Core"
        End Select
        Me.m_bitsJobName = String.Format("{0} {1}", JobPrefixName, Me.m_name)
    End Sub

    ''' <summary>
    ''' Gets the entity represents the application whose information will be updated (corresponds to the UpdateEntities field).
    ''' </summary>

    Public ReadOnly Property Entity() As String
        Get
            Return m_entity
        End Get
    End Property

    ''' <summary>
    ''' Gets the identifier (used with changed the log message sent to the database).  It corresponds to the UpdateLogs field.
    ''' </summary>

    Public ReadOnly Property ID() As String
        Get
            Return m_id
        End Get
    End Property

    ''' <summary>
    ''' Gets whether this update has already been downloaded.
    ''' </summary>

    Public ReadOnly Property IsComplete() As Boolean
        Get
            Return IO.File.Exists(LocalInstallerPath)
        End Get
    End Property

    ''' <summary>
    ''' Gets whether this update was configured as critical in the database.
    ''' </summary>

    Public ReadOnly Property IsCritical() As Boolean
        Get
            Return m_isCritical
        End Get
    End Property

    ''' <summary>
    ''' Gets whether the update is currently being downloaded.
    ''' </summary>
    Public ReadOnly Property IsDownloading() As Boolean
        Get
            Dim job As Job = UpdateManager.SharedInstance.GetBitsJob(Me.m_bitsJobName)
            If (job Is Nothing) Then Return False

            Select Case job.State
                Case JobState.Connecting, JobState.Transferring, JobState.Transferred
                    Return job.Files.Contains(RemoteInstallerPath, LocalInstallerPath)
            End Select
            Return False
        End Get
    End Property

    Public ReadOnly Property IsInstalling() As Boolean
        Get
            Return m_isInstalling
        End Get
    End Property
    Public ReadOnly Property IsInstalled() As Boolean
        Get
            Return m_isInstalled
        End Get
    End Property
    ''' <summary>
    ''' Gets the path to the update installer on the local machine.
    ''' </summary>

    Public ReadOnly Property LocalInstallerPath() As String
        Get
            Return m_localInstallerPath
        End Get
    End Property

    ''' <summary>
    ''' Gets a friendly name for the update (used when displaying the name to the user).
    ''' </summary>

    Public ReadOnly Property Name() As String
        Get
            Return m_name
        End Get
    End Property

    ''' <summary>
    ''' Gets the value of when this version is released and able to be consumed as an update
    ''' </summary>
    Public ReadOnly Property ReleaseDate() As Date
        Get
            Return m_releaseDate
        End Get
    End Property

    ''' <summary>
    ''' Gets the path to the update installer on the update server.
    ''' </summary>

    Public ReadOnly Property RemoteInstallerPath() As String
        Get
            Return m_remoteInstallerPath
        End Get
    End Property

    ''' <summary>
    ''' Gets the path to the release notes about this update on the update server.
    ''' </summary>

    Public ReadOnly Property RemoteReleaseNotesPath() As String
        Get
            Return m_remoteReleaseNotesPath
        End Get
    End Property

    ''' <summary>
    ''' Gets the type of update (corresponds to the UpdateTypes field in the database).
    ''' </summary>

    Public ReadOnly Property Type() As UpdateManager.UpdateTypes
        Get
            Return m_type
        End Get
    End Property

    ''' <summary>
    ''' Gets the version of the update.
    ''' </summary>

    Public ReadOnly Property Version() As Version
        Get
            Return m_version
        End Get
    End Property

#Region " Removing our own tracking for Download progess and leverage BITS "

    ''' <summary>
    ''' Get the download progress of the bits job (size based)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DownloadProgress() As Single
        Get
            ''''If job has been completed, it has already been completed or was an existing file to start with
            If IO.File.Exists(LocalInstallerPath) Then
                Return 100
            End If
            Dim Job As Job = UpdateManager.SharedInstance.GetBitsJob(Me.m_bitsJobName)
            If (Job Is Nothing) Then Return 0

            Select Case Job.State
                Case JobState.Queued
                    Return 0
                Case JobState.Connecting
                    Return 0
                Case JobState.Transferring
                    Return Job.Progress.PercentComplete
                Case JobState.Transferred
                    Return 100
                Case JobState.Suspended
                    Return 0
                Case JobState.Error
                    Return 0
            End Select
            Return 0
        End Get
    End Property

    Public ReadOnly Property ErrorDescription() As String
        Get
            Return m_errorDescription
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the amount of completion (between 0 and 100) of the download of the update.
    ''' </summary>

    Public Property BitsDownloadProgress() As Single
        Get
            Return m_downloadProgress
        End Get
        Set(ByVal value As Single)
            m_downloadProgress = value
            RaiseEvent DownloadProgressChanged(Me, New UpdateDownloadProgressChangedEventArgs(m_downloadProgress))
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the description of the error encountered while downloading the update.
    ''' </summary>

    Public Property BitsErrorDescription() As String
        Get
            Return m_errorDescription
        End Get
        Set(ByVal value As String)
            m_errorDescription = value
            RaiseEvent DownloadErrorOccurred(Me, New UpdateDownloadErrorOccurredEventArgs(m_errorDescription))
        End Set
    End Property

    ''' <summary>
    ''' Gets the name of the Background Intelligent Transfer Service job name.
    ''' </summary>

    Public ReadOnly Property BitsJobName() As String
        Get
            Return m_bitsJobName
        End Get
    End Property

    ''' <summary>
    ''' Downloads the installer for the update.
    ''' </summary>

    Public Sub Download()
        Dim job As Job
        Try
            If IO.File.Exists(Me.m_localInstallerPath) Then
                Dim liVersion As System.Version = Nothing

                If System.Version.TryParse(FileVersionInfo.GetVersionInfo(Me.m_localInstallerPath).FileVersion, liVersion) AndAlso liVersion = Me.m_version Then
                    Me.BitsDownloadProgress = 100
                    Return
                End If
            End If

            job = UpdateManager.SharedInstance.GetBitsJob(Me.m_bitsJobName)

            If Not job Is Nothing Then
                m_logger.Trace("===Job Name {0}, Job state {1}, job ID {2}, Job file count {3}, Missing File System files {4}", job.DisplayName, job.State, job.Id, job.Files.Count, (From f As File In job.Files Where Not IO.File.Exists(f.TemporaryName) AndAlso Not IO.File.Exists(f.LocalFileName)).Count)
            End If
            Try
                DoSomethingWithJob(job)
            Catch ex As Exception
                m_logger.ErrorException("oops ", ex)
                If Not job Is Nothing Then
                    UpdateManager.SharedInstance.CompleteJob(job)
                    job.Dispose()
                    job = Nothing
                Else
                    If ex.Message.Contains("The requested job was not found") Then

                    End If

                End If

                DoSomethingWithJob(job)


            End Try

        Catch ex As Exception
            ' The UpdateDownloadCheckTimerTick handler is not required to catch all exceptions, but we'll note them for the record.
            m_logger.ErrorException("UpdateInfo.Download", ex)
        End Try
    End Sub


    Dim mInstallThread As System.Threading.Thread
    Public Sub InstallAsync()

        ' MUST create a new thread on every new install! DON'T omit this code!!
        If mInstallThread IsNot Nothing Then
            If mInstallThread.ThreadState <> Threading.ThreadState.Aborted Then
                mInstallThread.Abort()
            End If
            mInstallThread = Nothing
        End If

        mInstallThread = New System.Threading.Thread(AddressOf Install)
        mInstallThread.Priority = ThreadPriority.Normal
        mInstallThread.Start()

    End Sub
    Private Sub DoSomethingWithJob(ByRef job As Job)
        m_logger.Trace("====Starting DoSomethingWithJob at:" & Now.ToString)
        If Not job Is Nothing Then
            Dim jobLogLevel As NLog.LogLevel = LogLevel.Trace
            Select Case job.State
                Case JobState.Cancelled
                    jobLogLevel = LogLevel.Error
                Case JobState.Error, JobState.TransientError
                    jobLogLevel = LogLevel.Error
                Case JobState.Transferred
                    If job.Files.Count = 0 Then
                        jobLogLevel = LogLevel.Error
                    End If
            End Select

            m_logger.Log(jobLogLevel, String.Format("UpdateManager.DownloadUpdate - Name: {0} - State: {1}", m_bitsJobName, job.State.ToString()))

        End If
        m_logger.Trace("=====Starting Select case true at:" & Now.ToString)
        Select Case True
            Case job Is Nothing
                m_logger.Trace("fell into job is nothing case")
                'job is Nothing, create a new one.
                job = New Job()
                job.DisplayName = Me.m_bitsJobName

                m_logger.Warn(String.Format("UpdateManager.DownloadUpdate - Name: {0} - new job", Me.m_bitsJobName))
                'state: error, or suspended, or JobState.Transferred with no files, transient error.

            Case job.State = JobState.Error, job.State = JobState.Suspended, job.State = JobState.Transferred AndAlso Not job.Files.Count > 0, job.State = JobState.TransientError, _
                 job.State = JobState.Acknowledged, job.State = JobState.Cancelled, (job.State = JobState.Transferred AndAlso (From f As File In job.Files Where Not IO.File.Exists(f.TemporaryName) AndAlso Not IO.File.Exists(f.LocalFileName)).Count() > 0)

                m_logger.Trace("fell into job state suspended case")
                '1.we need to remove all the files from the old job
                '2.make sure the old job is pointed at the correct file
                '3.set the priority of the job to high so it russles faster
                m_logger.Info(String.Format("UpdateManager.DownloadUpdate - Name: {0} - State: {1}", Me.m_bitsJobName, job.State.ToString()))
                UpdateManager.SharedInstance.CompleteJob(job)
                job.Dispose()
                job = Nothing
                job = New Job()
                job.DisplayName = Me.m_bitsJobName

            Case job.State = JobState.Transferred OrElse job.State = JobState.Acknowledged
                m_logger.Trace("fell into job state transferred case")
                m_logger.Trace("start CompleteJob")
                UpdateManager.SharedInstance.CompleteJob(job)
                m_logger.Trace("finished CompleteJob")
                job.Dispose()
                job = Nothing
                Return
            Case Else
                job.Suspend()

                For i As Integer = job.Files.Count - 1 To 0 Step -1
                    Dim f As File = job.Files.Item(i)

                    If Not String.Equals(f.RemoteFileName, Me.m_remoteInstallerPath, StringComparison.OrdinalIgnoreCase) Then
                        job.Files.Remove(f)
                        If (System.IO.File.Exists(f.LocalFileName)) Then
                            System.IO.File.Delete(f.LocalFileName)
                        End If
                    End If
                Next
        End Select
        m_logger.Trace("finished with select case true")
        'set the priority
        job.Priority = JobPriority.Foreground

        'add the file
        Dim bitsFile As New File(Me.m_remoteInstallerPath, Me.m_localInstallerPath)
        If Not job.Files.Contains(bitsFile) Then
            m_logger.Trace("==== adding BITS file to job")
            job.Files.Add(bitsFile)
        End If

        'add the job to the manager
        If Not UpdateManager.SharedInstance.BitsManager.Jobs.Contains(job) Then
            m_logger.Trace("adding job to BITS manager")
            UpdateManager.SharedInstance.BitsManager.Jobs.Add(job)
        End If
        'resume it
        If job.Progress.PercentComplete < 100 AndAlso job.CanResume Then
            Try
                m_logger.Trace("===Resuming BITS job at: " & Now.ToString)
                job.Resume()
                m_logger.Trace("===BITS job resumed successfully" & Now.ToString)
            Catch ex As BITSException
                If ex.Message.ToLower().Contains("read-only") Then
                    UpdateManager.SharedInstance.MustRunAsAdmin = True
                Else
                    Throw
                End If
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Installs the update silently.
    ''' </summary>

    Public Sub Install()
        m_logger.Trace(String.Format("UpdateManager.Install - Name: {0}", Me.m_bitsJobName))
        m_isInstalled = False
        m_isInstalling = True

        RaiseEvent InstallationInitializing(Me, New UpdateInstallationInitializingEventArgs(3))

        Try

            ' Run the update installer silently.  
            ' 
            ' NOTE: If the given installation process is changing or new/digressing from the stuff found below, 
            '       MAKE SURE TO TEST RUNNING THE INSTALLER FROM BOTH ANOTHER PARENT PROCESS (i.e. QuickQuote, QuickQuote.AutoUpdater, etc. ),
            '       AND DIRECTLY FROM WINDOWS EXPLORER AS A USER HAVING RIGHTS/PERMISSIONS TO ACTUALLY PERFORM THE INSTALLATION.
            If (Not String.IsNullOrEmpty(m_id) AndAlso IO.File.Exists(m_localInstallerPath)) Then
                If String.Equals(Me.m_id, "core", StringComparison.OrdinalIgnoreCase) Then
                    ' Run the core updater.
                    Using coreAutoUpdateProcess As New Process()
                        With coreAutoUpdateProcess.StartInfo
                            .FileName = m_localInstallerPath
                            .UseShellExecute = False
                            .RedirectStandardError = True
                            .RedirectStandardOutput = True
                        End With
                        RaiseEvent InstallationProgressChanged(Me, New UpdateInstallationProgressChangedEventArgs(2, "Running the core updater..."))
                        coreAutoUpdateProcess.Start()
                        Dim coreErrorTask As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Factory.StartNew(Function() coreAutoUpdateProcess.StandardError.ReadToEnd())
                        Dim coreOutput As String = coreAutoUpdateProcess.StandardOutput.ReadToEnd()

                        ' Wait for the process to end.  If we do get hung up once in a while when it does not quit... 
                        ' then we can deal with it (copy release testing / support information for that on barring that).
                        coreAutoUpdateProcess.WaitForExit()
                        If coreAutoUpdateProcess.ExitCode = 0 Then
                            m_isInstalled = True
                            m_logger.Trace(String.Format("Install succeeded - Name: {0}", Me.m_bitsJobName))
                        Else
                            m_isInstalled = False
                            m_logger.Error("Process {0} exited with code {1}.", Me.m_localInstallerPath, coreAutoUpdateProcess.ExitCode)
                            m_logger.Error("Process {0} standard error:{1}{2}.", Me.m_localInstallerPath, vbNewLine, coreErrorTask.Result)
                            m_logger.Error("Process {0} standard output:{1}{2}.", Me.m_localInstallerPath, vbNewLine, coreOutput)
                        End If
                    End Using
                Else
                    ' Run the catalog updater.
                    RaiseEvent InstallationProgressChanged(Me, New UpdateInstallationProgressChangedEventArgs(2, "Running the catalog updater..."))
                    Using catalogUpdateProcess As New Process()
                        With catalogUpdateProcess.StartInfo
                            .FileName = m_localInstallerPath
                            .Arguments = "/S"
                            .RedirectStandardError = True
                            .RedirectStandardOutput = True
                            .UseShellExecute = False
                        End With
                        catalogUpdateProcess.Start()
                        Dim catalogErrorTask As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Factory.StartNew(Function() catalogUpdateProcess.StandardError.ReadToEnd())
                        Dim catalogOutput As String = catalogUpdateProcess.StandardOutput.ReadToEnd()

                        ' Wait for the process to end.  If we do get hung up once in a while when it does not quit... 
                        ' then we can deal with it (copy release testing / support information for that on barring that).
                        catalogUpdateProcess.WaitForExit()
                        If (catalogUpdateProcess.ExitCode = 0) Then
                            m_isInstalled = True
                            m_logger.Trace(String.Format("Install succeeded - Name: {0}", Me.m_bitsJobName))
                        Else
                            m_isInstalled = False
                            m_logger.Error("Process {0} exited with code {1}.", Me.m_localInstallerPath, catalogUpdateProcess.ExitCode)
                            m_logger.Error("Process {0} standard error:{1}{2}.", Me.m_localInstallerPath, vbNewLine, catalogErrorTask.Result)
                            m_logger.Error("Process {0} standard output:{1}{2}.", Me.m_localInstallerPath, vbNewLine, catalogOutput)
                        End If
                    End Using
                End If
            End If
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
        End Try

        m_isInstalling = False
        RaiseEvent InstallationComplete(Me, New UpdateInstallationCompleteEventArgs(m_isInstalled))
    End Sub

    Private Sub RemoveInstallFiles() Handles Me.InstallationComplete
        Try
            If IO.File.Exists(Me.m_localInstallerPath) Then
                IO.File.Delete(Me.m_localInstallerPath)
            End If
        Catch ex As Exception
            m_logger.WarnException("error while trying to delete: " & Me.m_localInstallerPath, ex)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Occurs after the download progress has changed.
    ''' </summary>

    Public Event DownloadProgressChanged As EventHandler(Of UpdateDownloadProgressChangedEventArgs)

    ''' <summary>
    ''' Occurs after an error has occurred during downloading an update.
    ''' </summary>

    Public Event DownloadErrorOccurred As EventHandler(Of UpdateDownloadErrorOccurredEventArgs)

    ''' <summary>
    ''' Occurs after cleanup has completed and the update has started to install.
    ''' </summary>

    Public Event InstallationInitializing As EventHandler(Of UpdateInstallationInitializingEventArgs)

    ''' <summary>
    ''' Occurs after communication with the update server (including database logging) or determining the upgrade state has been completed.
    ''' </summary>

    Public Event InstallationProgressChanged As EventHandler(Of UpdateInstallationProgressChangedEventArgs)

    ''' <summary>
    ''' Occurs after install completion or failure.
    ''' </summary>

    Public Event InstallationComplete As EventHandler(Of UpdateInstallationCompleteEventArgs)

End Class

Public Class UpdateAvailabilityChangedEventArgs
    Inherits EventArgs

    Private mUpdatesAreAvailable As Boolean

    Public Sub New(ByVal updatesAreAvailable As Boolean)
        mUpdatesAreAvailable = updatesAreAvailable
    End Sub

    Public ReadOnly Property UpdatesAreAvailable() As Boolean
        Get
            Return mUpdatesAreAvailable
        End Get
    End Property
End Class
