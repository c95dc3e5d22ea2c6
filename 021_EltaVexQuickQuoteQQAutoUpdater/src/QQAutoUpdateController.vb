Imports System.Windows.Forms
Imports NLog

''' <summary>
''' Runs the startup flow when the main form is shown, and launches the install runner when an
''' install is requested.
''' </summary>
Public Class QQAutoUpdateController

    Private m_logger As Logger = NLog.LogManager.GetCurrentClassLogger()

    Public Sub New(ByVal mainForm As System.Windows.Forms.Form)
        m_logger.Trace("QQAutoUpdateController New[begin]")
        AddHandler mainForm.Shown, AddressOf OnMainFormShown
        AddHandler NotifyIconHost.InstallRequested, AddressOf OnInstallRequested
        m_logger.Trace("QQAutoUpdateController New[end]")
    End Sub

    Private Sub OnInstallRequested(ByVal sender As Object, _
                                   ByVal e As EventArgs)

        m_logger.Trace("OnInstallRequested[begin]")

        Try
            ' launch the install helper app
            LaunchInstallRunner()

            ' User actions should exit the app
        Catch exc As Exception
            m_logger.ErrorException("An unexpected error occurred.", exc)
        End Try

        m_logger.Trace("OnInstallRequested[end]")

    End Sub


    ''' <summary>
    ''' CheckForUpdates must run first, because the download loop and the UpdatesAreAvailable test
    ''' below read the list it fills.
    ''' </summary>
    Private Sub OnMainFormShown(ByVal sender As Object, _
                                ByVal e As EventArgs)
        m_logger.Trace("OnMainFormShown[begin]")

        Try
            ' look for updated versions of the app, and if so, compare and download if the app verson is newer
            UpdateManager.SharedInstance.CheckForUpdates()

            ' check the command line arguments
            Dim commandLineParser As CommandLineParser = New CommandLineParser(My.Application.CommandLineArgs)

            ' display the status form that tracks the updater if we are not checking for updates
            If Not commandLineParser.CheckForUpdates Then
                ' show the update manager
                UpdateManager.SharedInstance.UpdateWindow.ShowUpdateManager()
            End If

            ' check for updates or show status
            If commandLineParser.CheckForUpdates OrElse commandLineParser.ShowStatusForm Then
                ' start the update download
                For Each updateInfo As UpdateInfo In UpdateManager.SharedInstance.UpdateList
                    ' Each download reports progress through the DownloadProgressChanged handlers
                    ' that NotifyIconHost attaches.
                    updateInfo.Download()
                Next
            End If

            ' install updates or show status
            If commandLineParser.InstallUpdates OrElse commandLineParser.ShowStatusForm Then
                ' nothing more to do so exit when install window closes
                AddHandler UpdateManager.SharedInstance.UpdateWindow.FormClosed, AddressOf OnInstallProgressFormClosed
                m_logger.Trace("OnMainFormShown[show window?]")
            End If

            ' nothing to check so exit
            If Not UpdateManager.SharedInstance.UpdatesAreAvailable AndAlso Not commandLineParser.ShowStatusForm Then
                ' Exits when there is nothing to download, unless the status form was requested
                ' and must stay open.
                Application.Exit()
            End If
        Catch exc As Exception
            m_logger.ErrorException("An unexpected error occurred.", exc)
        End Try

        m_logger.Trace("OnMainFormShown[end]")

    End Sub

    ''' <summary>
    ''' Copies the updater and its dependencies into a QQAutoUpdate folder under the temp path. It
    ''' then starts QQAURunner.exe pointed at that copy and exits, so the install runs from outside
    ''' this folder.
    ''' </summary>
    Private Sub LaunchInstallRunner()
        m_logger.Trace("LaunchInstallRunner[begin]")
        Dim updaterTempFolderName As String = "QQAutoUpdate"
        Dim runnerSourceDirectory As String
        Dim runnerExecutionDirectory As String

        ' get the temp folder location
        runnerExecutionDirectory = IO.Path.Combine(IO.Path.GetTempPath(), updaterTempFolderName)

        ' get the folder belonging to set of qq autoupdate files
        runnerSourceDirectory = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

        ' Path.Combine and GetDirectoryName both yield paths without a trailing separator, so the
        ' two paths compare equal when running from the temp copy.
        If [String].Equals(runnerSourceDirectory, runnerExecutionDirectory, StringComparison.OrdinalIgnoreCase) Then
            ' the app is currently executing in the temp folder.
            ' copying itself again would not work.
            ' just show the update UI instead of moving files around
            UpdateManager.SharedInstance.UpdateWindow.ShowUpdateManager()
        Else

            ' ensure tpm folder is avaiable
            If Not IO.Directory.Exists(runnerExecutionDirectory) Then
                IO.Directory.CreateDirectory(runnerExecutionDirectory)
            End If

            ' files needed for the updater
            Dim fileNames As IEnumerable(Of String) = {"QQAutoUpdate.exe", "QQAutoUpdate.exe.config", "Infralution.Localization.dll", "NLog.config", "NLog.dll", "System.Net.BITS.dll"}


            ' A missing source file makes File.Copy throw before the runner starts, and
            ' OnInstallRequested logs it. Overwrite is True so copies left by an earlier run are
            ' replaced.
            For Each fileName As String In fileNames
                IO.File.Copy(IO.Path.Combine(runnerSourceDirectory, fileName), IO.Path.Combine(runnerExecutionDirectory, fileName), True)
            Next

            ' determine if we have localization files
            Dim cultureName As String = System.Globalization.CultureInfo.CurrentCulture.Name
            ' Satellite resources sit in a subfolder named after the culture, for example "fr-CA".
            Dim runnerCultureFilePathSource As String = IO.Path.Combine(runnerSourceDirectory, cultureName)

            ' if the culture file directory exists, copy those resources to the temp folder
            If (IO.Directory.Exists(runnerCultureFilePathSource)) Then

                Dim runnerCultureFilePathDest As String = IO.Path.Combine(runnerExecutionDirectory, cultureName)

                ' if the destination folder does not exists, create it
                If Not IO.Directory.Exists(runnerCultureFilePathDest) Then
                    IO.Directory.CreateDirectory(runnerCultureFilePathDest)
                End If

                ' copy only the qq autoupdate files
                For Each file As String In IO.Directory.GetFiles(IO.Path.Combine(runnerSourceDirectory, cultureName))

                    ' The match is made against the full path, not only the file name.
                    If file.Contains(updaterTempFolderName) Then

                        ' The last backslash-separated part is the file name.
                        Dim pathParts As String() = file.Split("\"c)
                        Dim count As Integer = pathParts.GetUpperBound(0)

                        IO.File.Copy(file, IO.Path.Combine(runnerCultureFilePathDest, pathParts(count)), True)
                    End If
                Next
            End If

            ' start qq auto runner
            Dim updaterStartInfo As ProcessStartInfo = New ProcessStartInfo()
            ' The runner starts from the source folder. Only the QQAutoUpdate.exe it receives
            ' lives in the temp copy, and the path is quoted because it may contain spaces.
            updaterStartInfo.FileName = IO.Path.Combine(runnerSourceDirectory, "QQAURunner.exe")
            updaterStartInfo.Arguments = [String].Format("""{0}""", IO.Path.Combine(runnerExecutionDirectory, "QQAutoUpdate.exe"))
            updaterStartInfo.WindowStyle = ProcessWindowStyle.Hidden
            System.Diagnostics.Process.Start(updaterStartInfo)

            ' exit updater
            Application.Exit()

        End If

    End Sub

    ''' <summary>
    ''' This handler is attached only in install or status mode.
    ''' </summary>
    Private Sub OnInstallProgressFormClosed(ByVal sender As Object, _
                                            ByVal e As FormClosedEventArgs)
        ' install window closed. exit the app since this window was only shown if updates are availabl
        System.Windows.Forms.Application.Exit()
    End Sub

End Class
