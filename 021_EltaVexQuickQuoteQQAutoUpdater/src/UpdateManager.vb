' Checks a web service for newer versions of an installed executable and its catalog assemblies,
' then tracks their downloads as BITS jobs. A single shared instance rebuilds the UpdateInfo list
' under UpdateListSyncLock: one core query using the executable's file version, then one query per
' catalog until a call fails or a cancel is pending. UpdateAvailabilityChanged is raised with
' False when the list is cleared and again with the result after the lock is released. A lazily
' created BITS Manager reports job events, which are matched to UpdateInfo entries by comparing
' the job display name with BitsJobName, and completed or failed jobs are completed, cancelled and
' removed. The aggregate properties read per-entry flags to report download and install state.
Imports System.Net.BITS
Imports System.Threading
Imports System.Runtime.InteropServices

Public Class UpdateManager
    Implements IDisposable

    ''' <summary>
    ''' Tells an UpdateInfo whether it describes the executable or a catalog; CheckForUpdates passes
    ''' Core or Catalog when it builds each entry.
    ''' </summary>
    Public Enum UpdateTypes
        Core = 0
        Catalog = 1
    End Enum

    Public Enum Status
        Unknown = 0
        CheckingForUpdates = 1
        ConnectedForUpdates = 2
        DownloadingUpdates = 3
        UpdatesAvailable = 4
    End Enum

    ''' <summary>
    ''' CheckForUpdates holds this while it clears and refills the list, including the web calls.
    ''' Because it is Public and Shared, code that reads UpdateList can take it too and will then
    ''' wait for a rebuild to finish.
    ''' </summary>
    Public Shared ReadOnly UpdateListSyncLock As New Object

    Public Property MustRunAsAdmin As Boolean
        Get
            Return m_mustRunAsAdmin
        End Get
        Set(value As Boolean)
            m_mustRunAsAdmin = value
        End Set
    End Property

#Region " Members "

    ''' <summary>
    ''' Tri-state caches for AllDownloadsComplete and AllInstallsComplete: Nothing means not yet
    ''' computed. CheckForUpdates sets both to Nothing when it clears the list, so results from an
    ''' old list are not reused.
    ''' </summary>
    Private m_allDownloadsComplete As Boolean?
    Private m_allInstallsComplete As Boolean?

    Private m_updateWindow As FUpdateManager = Nothing
    Private m_updateWindowLockObject As New Object()
    ''' <summary>
    ''' The window is created by the first thread that reads this property. CheckForUpdates reads it
    ''' as its first step, so the first check creates it if nothing else has done so.
    ''' </summary>
    Friend ReadOnly Property UpdateWindow As FUpdateManager
        Get
            If m_updateWindow Is Nothing Then
                SyncLock m_updateWindowLockObject
                    'Perform the test again in case another thread already created the window
                    'before we got the lock, e.g., if it was waiting at the SyncLock while
                    'another thread created the window.
                    If m_updateWindow Is Nothing Then
                        m_updateWindow = New FUpdateManager

                    End If
                End SyncLock
            End If
            Return m_updateWindow
        End Get
    End Property

    ''' <summary>
    ''' Created when the class is first used. The constructor is Private, so SharedInstance is the
    ''' only way to reach an instance.
    ''' </summary>
    Private Shared m_instance As UpdateManager = New UpdateManager

    ''' <summary>
    ''' Created on demand by the BitsManager getter or by ResetBITSManager, and set back to Nothing
    ''' by CleanupBITSManager.
    ''' </summary>
    Private m_bitsManager As Manager

    Private m_logger As NLog.Logger = NLog.LogManager.GetLogger("UpdateManager.AutoUpdater")

    Private m_updatesAreAvailable As Boolean
    ''' <summary>
    ''' The same list object is cleared and refilled by each check rather than replaced. A reference
    ''' taken from UpdateList therefore sees later rebuilds.
    ''' </summary>
    Private m_updateList As List(Of UpdateInfo)

    Private m_checkingForUpdates As Boolean
    Private m_webServiceConnected As Boolean

    Private m_checkForUpdatesThread As Thread
    ''' <summary>
    ''' Set by CheckForUpdatesAsyncCancel and Dispose, and cleared only by CheckForUpdatesAsync.
    ''' After a cancel, a direct call to CheckForUpdates still skips the catalog pass until an async
    ''' start clears the flag.
    ''' </summary>
    Private m_cancelCheckForUpdate As Boolean

    ''' <summary>
    ''' Serializes creation and disposal of the BITS manager with CompleteJob. This matters because
    ''' job callbacks and the caller's thread can both reach the manager.
    ''' </summary>
    Private m_lockObject As New Object

    Private m_mustRunAsAdmin As Boolean = False

#End Region

#Region " Properties "

    Public Shared ReadOnly Property SharedInstance() As UpdateManager
        Get
            Return m_instance
        End Get
    End Property

    Public ReadOnly Property CheckingForUpdates() As Boolean
        Get
            Return m_checkingForUpdates
        End Get
    End Property

    Public ReadOnly Property ConnectedForUpdates() As Boolean
        Get
            Return m_webServiceConnected
        End Get
    End Property

    Public ReadOnly Property UpdateList() As List(Of UpdateInfo)
        Get
            Return m_updateList
        End Get
    End Property

    Public ReadOnly Property UpdatesAreAvailable() As Boolean
        Get
            Return m_updatesAreAvailable
        End Get
    End Property

    ''' <summary>
    ''' True as soon as one entry is complete, not when all are; AllDownloadsComplete answers that.
    ''' An empty list gives False.
    ''' </summary>
    Public ReadOnly Property UpdatesAreDownloaded() As Boolean
        Get
            For Each ui As UpdateInfo In m_updateList
                If ui.IsComplete Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' True if one or more entries are installing; False for an empty list.
    ''' </summary>
    Public ReadOnly Property InstallsAreRunning() As Boolean
        Get
            For Each ui As UpdateInfo In m_updateList
                If ui.IsInstalling Then Return True
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property AtLeastOneInstallCompleted() As Boolean
        Get
            For Each ui As UpdateInfo In m_updateList
                If ui.IsInstalled Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The first read builds the manager through ResetBITSManager. If that fails the error is only
    ''' logged, and the value can be Nothing or a manager with no handlers attached.
    ''' </summary>
    Friend ReadOnly Property BitsManager() As Manager
        Get
            If m_bitsManager Is Nothing Then
                ResetBITSManager()
            End If

            Return m_bitsManager
        End Get
    End Property

    ''' <summary>
    ''' Returns False whenever the list is empty. A cached True is returned as
    ''' is, while a False is recomputed on every read. Example: with three updates where the second
    ''' is incomplete, the loop stops at the second and caches False.
    ''' </summary>
    Friend ReadOnly Property AllDownloadsComplete() As Boolean
        Get
            If Me.UpdateList.Count > 0 Then
                If Not m_allDownloadsComplete.HasValue OrElse Not m_allDownloadsComplete Then
                    m_allDownloadsComplete = True

                    Dim ui As UpdateInfo
                    For Each ui In m_updateList
                        m_allDownloadsComplete = m_allDownloadsComplete AndAlso ui.IsComplete
                        If Not m_allDownloadsComplete Then Exit For
                    Next
                End If

                Return m_allDownloadsComplete.Value
            Else
                Return False
            End If

        End Get
    End Property

    ''' <summary>
    ''' Uses the same True-is-kept caching as AllDownloadsComplete but has no empty-list guard. With
    ''' no entries the loop never runs, so it caches and returns True. Example: with two entries
    ''' where only the first is installed, the value starts True, turns False at the second and the
    ''' loop exits.
    ''' </summary>
    Friend ReadOnly Property AllInstallsComplete() As Boolean
        Get
            If Not m_allInstallsComplete.HasValue OrElse Not m_allInstallsComplete Then
                m_allInstallsComplete = True

                Dim ui As UpdateInfo
                For Each ui In m_updateList
                    m_allInstallsComplete = m_allInstallsComplete AndAlso ui.IsInstalled
                    If Not m_allInstallsComplete Then Exit For
                Next
            End If

            Return m_allInstallsComplete.Value
        End Get
    End Property

#End Region

#Region " Events "

    ''' <summary>
    ''' Handlers run on the thread that performs the check, which is a background thread when the
    ''' check was started by CheckForUpdatesAsync. The closing raise does not happen if the check
    ''' throws.
    ''' </summary>
    Public Event UpdateAvailabilityChanged As EventHandler(Of UpdateAvailabilityChangedEventArgs)

#End Region

#Region " constructors and destructor "

    Private Sub New()
        m_updatesAreAvailable = False
        m_checkingForUpdates = False
        m_webServiceConnected = False

        m_updateList = New List(Of UpdateInfo)

    End Sub

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Sets the cancel flag, then gives the checking thread half a second to reach a cancel
        ' point. The thread is aborted only if it is still in the Running state, so a thread
        ' blocked in a wait, such as on UpdateListSyncLock, is left as is. The BITS manager is
        ' released last.
        If Not Me.disposedValue Then
            If disposing Then
                If m_checkForUpdatesThread IsNot Nothing Then
                    m_cancelCheckForUpdate = True

                    Try
                        m_checkForUpdatesThread.Join(500)
                    Catch ex As Exception
                        m_logger.TraceException(NameOf(UpdateManager) & ".Dispose", ex)
                    End Try

                    If m_checkForUpdatesThread.ThreadState = ThreadState.Running Then
                        Try
                            m_checkForUpdatesThread.Abort()
                        Catch ex As Exception
                            m_logger.TraceException(NameOf(UpdateManager) & ".Dispose", ex)
                        End Try
                    End If

                    m_checkForUpdatesThread = Nothing
                End If

                CleanupBITSManager()
            End If

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Disposes an existing manager first, then builds a new one and attaches the four job event
    ''' handlers. The empty BeginInit/EndInit pair drives the component's ISupportInitialize setup.
    ''' A failure at any point is logged, which can leave the field Nothing or set without handlers.
    ''' </summary>
    Public Sub ResetBITSManager()
        m_logger.Trace("Begin Reset BITS Manager")
        If (m_bitsManager IsNot Nothing) Then
            m_logger.Trace("Start CleanupBITSManager")
            CleanupBITSManager()
        End If

        SyncLock m_lockObject
            Try
                m_bitsManager = New Manager

                With CType(m_bitsManager, System.ComponentModel.ISupportInitialize)
                    .BeginInit()
                    .EndInit()

                End With

                AddHandler m_bitsManager.OnError, New EventHandler(Of JobErrorEventArgs)(AddressOf OnBitsManagerError)
                AddHandler m_bitsManager.OnFileTransferred, New EventHandler(Of FileTransferredEventArgs)(AddressOf OnBitsManagerFileTransferred)
                AddHandler m_bitsManager.OnModification, New EventHandler(Of JobModificationEventArgs)(AddressOf OnBitsManagerModification)
                AddHandler m_bitsManager.OnTransferred, New EventHandler(Of JobTransferredEventArgs)(AddressOf OnBitsManagerTransferred)

            Catch exception As Exception
                m_logger.ErrorException("An error occurred while initializing the BITS Manager.", exception)
            End Try
        End SyncLock
        m_logger.Trace("ResetBITSManager Completed")
    End Sub

    ''' <summary>
    ''' Runs synchronously on the caller's thread; CheckForUpdatesAsync runs it on a worker thread
    ''' instead. The results are left in UpdateList and UpdatesAreAvailable.
    ''' </summary>
    Public Sub CheckForUpdates()


        m_logger.Trace("Checking for updates")

        If UpdateWindow.Created Then
            m_logger.Trace("UpdateWindow.Created")
        End If

        Dim custNum As String = My.Application.CustNum
        Dim versionString As String = Nothing
        Dim updateInfo As UpdateInfo = Nothing
        Dim regPath As String = String.Empty
        Dim installPath As String = String.Empty
        Dim corePath As String = String.Empty

        Try
            SyncLock UpdateManager.UpdateListSyncLock

                m_checkingForUpdates = True
                m_updatesAreAvailable = False
                m_webServiceConnected = False

                ' Clearing the list and resetting both caches together stops the aggregate
                ' properties from answering with state from the previous list.
                m_updateList.Clear()

                '-- reset the complete flag
                m_allDownloadsComplete = Nothing
                m_allInstallsComplete = Nothing

                ' Announces False before any query is made, so listeners drop stale availability
                ' while the check runs.
                RaiseEvent UpdateAvailabilityChanged(Me, New UpdateAvailabilityChangedEventArgs(m_updatesAreAvailable))

                Using upd As New QQUpdateWS.QQUpdater

                    ' Registry.GetValue returns Nothing when the key is absent and the supplied
                    ' default when only the value is missing. So the Wow6432Node path is chosen
                    ' whenever that key exists, and the other path otherwise.
                    If Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Wow6432Node\ELTAVEX\Quick Quote 2", "InstallPath", String.Empty) IsNot Nothing Then
                        regPath = "HKEY_LOCAL_MACHINE\Software\Wow6432Node\ELTAVEX\Quick Quote 2"
                    Else
                        regPath = "HKEY_LOCAL_MACHINE\Software\ELTAVEX\Quick Quote 2"
                    End If

                    m_logger.Trace("Using production url")
                    upd.Url = My.MySettings.Default.QuickQuote_Updater_QQUpdateWS_QQUpdater

                    versionString = Nothing

                    ' If the chosen key is missing, GetValue returns Nothing and ToString throws.
                    ' The outer Catch then ends the check without the closing event and leaves
                    ' m_checkingForUpdates True.
                    corePath = IO.Path.Combine(Microsoft.Win32.Registry.GetValue(regPath, "InstallPath", String.Empty).ToString(), "QuickQuote.exe")

                    Try
                        ' The parsed version is used only for logging; the raw FileVersion string
                        ' is what gets sent. A FileVersion that Version.Parse rejects throws
                        ' before the service call and lands in the Catch below as a disconnected
                        ' state.
                        m_logger.Trace(String.Format("Checking core: {0},{1},{2}", custNum, My.Application.Culture.Name, Version.Parse(FileVersionInfo.GetVersionInfo(corePath).FileVersion).ToString))
                        versionString = upd.GetCoreUpdateApp(custNum, My.Application.Culture.Name, FileVersionInfo.GetVersionInfo(corePath).FileVersion)

                        ' A non-empty reply is the update descriptor handed to UpdateInfo; an
                        ' empty or Nothing reply means no core update.
                        If String.IsNullOrEmpty(versionString) = False Then
                            updateInfo = New UpdateInfo(versionString, String.Empty, "core", My.Application.Culture.Name, My.Application.UpdateFolder, UpdateTypes.Core)
                            m_logger.Trace(String.Format("Core update found: {0}", versionString))
                        Else
                            updateInfo = Nothing
                            m_logger.Trace("No core update found")
                        End If

                        m_webServiceConnected = True
                    Catch ex As Exception
                        m_logger.ErrorException("An error occurred when calling GetCoreUpdateApp().", ex)
                        m_webServiceConnected = False
                    End Try

                    If updateInfo IsNot Nothing Then
                        m_updateList.Add(updateInfo)
                        m_allDownloadsComplete = Nothing
                    End If

                    ' The catalog pass runs only after the core call returned without an exception
                    ' and while no cancel is pending.
                    If Not m_cancelCheckForUpdate AndAlso m_webServiceConnected Then

                        m_logger.Info(String.Format("Checking catalogs -- catalog count: {0}", My.Application.CatalogXml.Descendants().Count()))

                        Dim ver As Version = Nothing
                        Dim assemblyGUID As Guid = Guid.Empty
                        Dim catalogName As String = String.Empty
                        Dim catalogEntityName As String = String.Empty

                        Dim assemblyFileName As String = String.Empty

                        ' Each catalog is keyed by its assembly GUID, with its installed version
                        ' string as the value. The GUID text is matched case-insensitively against
                        ' each catalog element's assemblyguid attribute.
                        For Each kvp As KeyValuePair(Of Guid, String) In My.Application.Catalogs
                            assemblyFileName = kvp.Key.ToString.ToUpper
                            Dim catalogXml As XElement = My.Application.CatalogXml.Elements("catalog").FirstOrDefault(Function(ele As XElement) ele.Attribute("assemblyguid").Value.Equals(assemblyFileName, StringComparison.OrdinalIgnoreCase))

                            If catalogXml Is Nothing Then
                                m_logger.Warn("UpdateManager.vb Line 342: Got GUID:" & assemblyFileName & " but the catalog is still nothing.")
                            ElseIf catalogXml IsNot Nothing Then
                                ' Version.Parse and the name and entity attribute reads sit
                                ' outside the per-catalog Try. A malformed version or a missing
                                ' attribute therefore ends the whole check through the outer Catch
                                ' instead of skipping one catalog.
                                ver = Version.Parse(kvp.Value)
                                assemblyGUID = kvp.Key
                                catalogName = catalogXml.Attribute("name").Value
                                catalogEntityName = catalogXml.Attribute("entity").Value

                                m_logger.Info(String.Format("Checking catalog: {0} ({1}) - {2}", catalogName, assemblyGUID.ToString, ver.ToString))
                                Try
                                    ' The version is sent in normalized form: for example,
                                    ' "2.01.0" parses to Major 2, Minor 1, Build 0 and goes out as
                                    ' "2.1.0".
                                    versionString = upd.GetCatalogUpdateApp(custNum, assemblyGUID, ver.ToString)

                                    If String.IsNullOrEmpty(versionString) = False Then
                                        updateInfo = New UpdateInfo(versionString, catalogEntityName, assemblyGUID.ToString, catalogName, My.Application.UpdateFolder, UpdateTypes.Catalog)

                                        m_logger.Info(String.Format("Update data found for catalog: {0}  - {1}", catalogName, updateInfo.Version))
                                        m_updateList.Add(updateInfo)
                                        m_allDownloadsComplete = Nothing
                                    Else
                                        m_logger.Info(String.Format("No update data found for catalog: {0} ({1})", catalogName, ver))
                                    End If
                                Catch ex As Exception
                                    m_logger.ErrorException("An error occurred when calling GetCatalogUpdateApp().", ex)
                                    ' A failed catalog call marks the service as disconnected,
                                    ' which makes the test below leave the loop after this
                                    ' catalog.
                                    m_webServiceConnected = False
                                End Try
                            End If

                            ' Tested once per catalog, so a cancel takes effect between web calls,
                            ' not during one.
                            If m_cancelCheckForUpdate Then
                                Exit For
                            ElseIf Not m_webServiceConnected Then
                                Exit For
                            End If

                            ver = Nothing
                            assemblyGUID = Guid.Empty
                            catalogName = String.Empty
                            catalogEntityName = String.Empty
                            updateInfo = Nothing
                        Next

                        m_logger.Info(String.Format("Done checking catalogs -- update count: {0}", m_updateList.Count))

                    End If

                End Using

                ' Availability comes from the final count. For example, one core update plus two
                ' catalog updates gives three entries and True.
                m_updatesAreAvailable = (m_updateList.Count > 0)
                m_checkingForUpdates = False

            End SyncLock

            ' Raised after the lock is released, so other threads waiting on UpdateListSyncLock
            ' can go ahead while handlers run.
            RaiseEvent UpdateAvailabilityChanged(Me, New UpdateAvailabilityChangedEventArgs(m_updatesAreAvailable))

        Catch ex As Exception
            m_logger.ErrorException("An error occurred in CheckForUpdates().", ex)
            m_webServiceConnected = False
        End Try

        m_logger.Info("Checking for updates[end]")
    End Sub

    Public Sub CheckForUpdatesAsync()
        m_logger.Trace("Checking for updates - async starting")
        ' Clearing the flag here is what re-enables the catalog pass after an earlier cancel.
        m_cancelCheckForUpdate = False

        Try
            ' A previous checker that has not already been aborted is aborted before the
            ' replacement starts. Only the newest thread is kept in the field, which is the one
            ' Dispose waits on.
            If m_checkForUpdatesThread IsNot Nothing AndAlso m_checkForUpdatesThread.ThreadState <> ThreadState.Aborted Then
                m_checkForUpdatesThread.Abort()
            End If

            m_checkForUpdatesThread = New Thread(AddressOf CheckForUpdates)
            m_checkForUpdatesThread.Priority = ThreadPriority.Normal
            m_checkForUpdatesThread.Start()
        Catch ex As Exception
            m_logger.ErrorException("An error occurred in CheckForUpdatesAsync().", ex)
        End Try
    End Sub

    Public Sub CheckForUpdatesAsyncCancel()
        m_cancelCheckForUpdate = True
    End Sub

    ''' <summary>
    ''' Suspends and completes the BITS jobs whose display name starts with the update prefix and
    ''' which can be suspended, and returns how many completed. Example: three matching jobs where
    ''' one throws on Complete returns 2. A failure while enumerating ends the loop early and
    ''' returns the count so far.
    ''' </summary>
    Public Function StopBitsJob() As Integer
        Dim result As Integer = 0

        Try
            m_logger.Trace(CStr(BitsManager.Jobs.Count) & " in the BITS jobs queue.")
            For Each job As Job In BitsManager.Jobs
                'Shut down the existing job by completing the BITS job
                If job.DisplayName.StartsWith("Quick Quote Update - ") AndAlso job.CanSuspend Then

                    m_logger.Trace("found a Quick Quote job to shut down")

                    ' CanComplete is read after Suspend, so it reflects the suspended state.
                    job.Suspend()
                    If job.CanComplete Then

                        Try

                            m_logger.Trace("Shutting down update processes for cleaning.")
                            job.Complete()
                            result += 1
                            m_logger.Trace("SHUTDOWN BITS job: " & job.DisplayName & " complete")

                        Catch ex As Exception
                            'Swallow exceptions

                            m_logger.Trace("FAILED TO CANCEL BITS JOB DUE TO ERROR: ", ex)
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception

            m_logger.Trace("an error occurred while trying to dispose of BITS Job:", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Linear, case-insensitive search by display name in which the first match wins. It returns
    ''' Nothing when no job matches or when enumeration throws.
    ''' </summary>
    Friend Function GetBitsJob(jobName As String) As Job
        m_logger.Trace("Attempting to GetBitsJob.  JobName:" & jobName)

        Dim result As Job = Nothing

        Try
            For Each job As Job In BitsManager.Jobs
                If String.Equals(job.DisplayName, jobName, StringComparison.OrdinalIgnoreCase) Then
                    result = job
                    Exit For
                End If
            Next

        Catch ex As Exception
            m_logger.ErrorException("An error occurred in GetBitsJob().  JobName:" & jobName, ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Runs three steps in separate Try blocks so that one failure does not skip the rest: complete
    ''' the job if it can be completed, cancel it if it can still be cancelled, then remove it from
    ''' the manager's collection. Holding m_lockObject keeps this from overlapping ResetBITSManager
    ''' or CleanupBITSManager replacing the manager.
    ''' </summary>
    Friend Sub CompleteJob(ByVal job As Job)

        If job Is Nothing Then Return

        m_logger.Trace(String.Format("UpdateManager.CompleteJob() [begin] - Name: {0}", job.DisplayName))
        'Swallow exceptions caused by job timing issues and completing jobs that have been Completed

        SyncLock m_lockObject
            Try
                If job.CanComplete Then
                    job.Complete()
                End If
            Catch ex As Exception
                m_logger.ErrorException("An error occurred in CompleteJob() on step 1.", ex)
            End Try

            Try
                If job.CanCancel Then
                    job.Cancel()
                End If
            Catch ex As Exception
                m_logger.ErrorException("An error occurred in CompleteJob() on step 2.", ex)
            End Try

            Try
                If BitsManager.Jobs.Contains(job) Then
                    BitsManager.Jobs.Remove(job)
                End If
            Catch ex As Exception
                m_logger.ErrorException("An error occurred in CompleteJob() on step 3.", ex)
            End Try
        End SyncLock

        m_logger.Trace(String.Format("UpdateManager.CompleteJob() [end] - Name: {0}", job.DisplayName))

    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Maps a BITS job back to its entry by comparing the display name with BitsJobName,
    ''' case-insensitively. It returns Nothing when no entry matches, for example after a newer
    ''' check has cleared the list, or when enumeration throws.
    ''' </summary>
    Private Function GetUpdate(ByVal job As Job) As UpdateInfo
        Dim result As UpdateInfo = Nothing

        Try

            For Each ui As UpdateInfo In m_updateList
                Dim bitsJobName As String = ui.BitsJobName
                If String.Equals(bitsJobName, job.DisplayName, StringComparison.OrdinalIgnoreCase) Then
                    result = ui
                    Exit For
                End If
            Next

        Catch ex As Exception
            m_logger.ErrorException("An error occurred in GetUpdate().", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The job is handled by CompleteJob before the error text is stored on the matching entry.
    ''' CompleteJob returns at once when the event carries no job.
    ''' </summary>
    Private Sub OnBitsManagerError(ByVal sender As Object, ByVal e As JobErrorEventArgs)

        m_logger.Trace("UpdateManager.OnBitsManagerError")

        If e.Job IsNot Nothing AndAlso e.Error IsNot Nothing Then
            m_logger.Error("UpdateManager.OnBitsManagerError: {0}  Error:{1}", e.Job, e.Error.Description)

        ElseIf e.Job IsNot Nothing Then
            m_logger.Error("UpdateManager.OnBitsManagerError: {0}", e.Job)

        ElseIf e.Error IsNot Nothing Then
            m_logger.Error("UpdateManager.OnBitsManagerError. Error:{0}", e.Error.Description)

        End If

        '-- complete the job fast
        CompleteJob(e.Job)

        Try
            Dim ui As UpdateInfo = GetUpdate(e.Job)

            If ui IsNot Nothing Then
                ui.BitsErrorDescription = e.Error.Description
            End If

        Catch ex As Exception
            m_logger.ErrorException("An error occurred in OnBitsManagerError().", ex)
        End Try
    End Sub

    Private Sub OnBitsManagerFileTransferred(ByVal sender As Object, ByVal e As FileTransferredEventArgs)
        'just swallow this, since it is just a notification that a file transferred.  We only really
        ' care when the entire job is complete
    End Sub

    ''' <summary>
    ''' Turns job change notices into progress on the matching entry. A Transferred job is finished
    ''' through CompleteJob and set to 100. A job with exactly one file reports that file's
    ''' percentage; for example, 37.6 becomes 38 through CInt. Any other file count cancels the job
    ''' and logs the catalog name.
    ''' </summary>
    Private Sub OnBitsManagerModification(ByVal sender As Object, ByVal e As JobModificationEventArgs)
        Try
            Dim ui As UpdateInfo = GetUpdate(e.Job)

            If ui IsNot Nothing Then
                If e.Job.State = JobState.Transferred Then
                    CompleteJob(e.Job)

                    ' Progress is set to 100 only after CompleteJob has run for the job.
                    ui.BitsDownloadProgress = 100
                Else
                    If e.Job.Files.Count = 1 AndAlso e.Job.Files(0) IsNot Nothing Then
                        With e.Job.Files(0).FileProgress

                            ui.BitsDownloadProgress = CInt(.PercentComplete())

                        End With
                    Else
                        If e.Job.CanCancel Then e.Job.Cancel()
                        m_logger.Trace($"Error occured in OnBitsManagerModification. Catalog {ui.Name} was unable to resume downloading")
                    End If
                End If
            End If

        Catch ex As Exception
            m_logger.ErrorException("An error occurred in OnBitsManagerModification().", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Also reached for jobs that the modification handler has already finished, so one job can
    ''' pass through CompleteJob twice. The Can checks and per-step Try blocks there absorb the
    ''' repeat.
    ''' </summary>
    Private Sub OnBitsManagerTransferred(ByVal sender As Object, ByVal e As JobTransferredEventArgs)

        CompleteJob(e.Job)

        Try
            Dim ui As UpdateInfo = GetUpdate(e.Job)

            If ui IsNot Nothing Then
                ui.BitsDownloadProgress = 100
            End If

        Catch ex As Exception
            m_logger.ErrorException("An error occurred in OnBitsManagerTransferred().", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Detaches all four handlers before disposing, so the discarded manager cannot call back into
    ''' this instance. Setting the field to Nothing lets the BitsManager getter build a fresh
    ''' manager on next use.
    ''' </summary>
    Private Sub CleanupBITSManager()
        SyncLock m_lockObject
            If m_bitsManager IsNot Nothing Then
                RemoveHandler m_bitsManager.OnError, AddressOf OnBitsManagerError
                RemoveHandler m_bitsManager.OnFileTransferred, AddressOf OnBitsManagerFileTransferred
                RemoveHandler m_bitsManager.OnModification, AddressOf OnBitsManagerModification
                RemoveHandler m_bitsManager.OnTransferred, AddressOf OnBitsManagerTransferred

                CType(m_bitsManager, System.ComponentModel.Component).Dispose()
                m_bitsManager = Nothing
            End If
        End SyncLock
    End Sub

#End Region

End Class
