' Runs a hidden form whose only visible part is a tray icon, which shows update download progress
' and prompts the user to install. The constructor sets up the Exit menu, the icon, the
' update-manager subscription and a QuickQuoteReporter; that reporter's running-state changes
' decide which install prompt appears. Each UpdateAvailabilityChanged unhooks the previously
' tracked updates and hooks DownloadProgressChanged on the current UpdateList. Progress events
' average the downloads and, once they reach 100, mark updates ready and show balloon tips. Two
' flags limit each balloon to one showing until the icon is clicked, and clicking the icon or a
' balloon opens the shared update window and hides the icon.
Imports NLog
Imports EltaVex.QuickQuote.QQAutoUpdater.My.Resources

Public Class NotifyIconHost

    ''' <summary>
    ''' Tooltip format with the percentage in {0}, used for every language except the two French
    ''' cultures checked below.
    ''' </summary>
    Private Shared ReadOnly notifyIconTooltipFormat As String = I18nNotifyIconHost.DownloadingQuickQuoteUpdates_0_PercentComplete
    ''' <summary>
    ''' The concatenation yields a normal {0} placeholder, so this string takes the same percentage
    ''' argument as the resource format; it is chosen when My.Application.Language is fr-CA or
    ''' fr-FR.
    ''' </summary>
    Private Shared ReadOnly notifyIconTooltipFormatFR As String = "Télécharger les mises à jour de Quick Quote (" & "{" & "0" & "}" & "% complétées)"
    Public Event InstallRequested As EventHandler

    Public Property IconVisible() As Boolean
        Get
            Return uxNotifyIcon.Visible
        End Get
        Set(ByVal value As Boolean)
            uxNotifyIcon.Visible = value
        End Set
    End Property

    Private m_quickQuoteReporter As QuickQuoteReporter
    ''' <summary>
    ''' Updates whose DownloadProgressChanged is currently hooked, kept so the next availability
    ''' change can unhook exactly these and not attach OnDownloadProgressChanged twice.
    ''' </summary>
    Private m_trackedUpdates As New List(Of UpdateInfo)
    ''' <summary>
    ''' Set when the average download progress reaches 100 and never cleared here, so later
    ''' running-state changes and second launches can show the install prompt again.
    ''' </summary>
    Private m_updatesAreReady As Boolean = False
    Private m_logger As Logger = NLog.LogManager.GetCurrentClassLogger()
    Private m_contextMenu As ContextMenu
    ''' <summary>
    ''' Both balloon flags are reset only by a click on the tray icon.
    ''' </summary>
    Private m_showedCloseQQMessage As Boolean = False
    Private m_showedInstallUpdatesMessage As Boolean = False

    Public Sub New()
        Me.InitializeComponent()

        ' creating the context menu
        Me.AddContextMenu()

        ' Initialize the notify icon
        Me.InitializeNotifyIcon()

        ' Initialize the update manager
        Me.InitializeUpdateManager()

        ' Initialize the quick quote reporter
        m_quickQuoteReporter = New QuickQuoteReporter()
        AddHandler m_quickQuoteReporter.QuickQuoteIsRunningChanged, AddressOf OnQuickQuoteIsRunningChanged

        ' Respond when we get notified that our application is trying to start again
        AddHandler My.Application.StartupNextInstance, AddressOf OnStartupNextInstance
    End Sub

    ''' <summary>
    ''' Hiding the form as soon as it is shown leaves only the tray icon on screen.
    ''' </summary>
    Private Sub StartupForm_Shown(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles Me.Shown
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' The icon becomes visible again only through IconVisible or the next
    ''' UpdateAvailabilityChanged that reports updates.
    ''' </summary>
    Private Sub ShowUpdateManager()
        m_logger.Trace("ShowUpdateManager[begin]")
        UpdateManager.SharedInstance.UpdateWindow.ShowUpdateManager()
        uxNotifyIcon.Visible = False
        m_logger.Trace("ShowUpdateManager[end]")
    End Sub

    Private Sub uxNotifyIcon_BalloonTipClicked(ByVal sender As Object, _
                                               ByVal e As EventArgs) Handles _
        uxNotifyIcon.BalloonTipClicked
        Try
            ShowUpdateManager()
        Catch exc As Exception
            m_logger.ErrorException("An unexpected error occurred.", exc)
            MsgBox([String].Format("An unexpected error occurred.{0}{0}{1}", Environment.NewLine, exc.ToString()), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub uxNotifyIcon_MouseClick(ByVal sender As Object, _
                                        ByVal e As MouseEventArgs) Handles _
        uxNotifyIcon.MouseClick
        Try
            ' Clearing both flags lets the next ShowUpdatesAreAvailable call show its balloon
            ' again.
            m_showedInstallUpdatesMessage = False
            m_showedCloseQQMessage = False
            ' sometimes these status bubbles can be a pain
            ' allow the left click show the updater if  the exit strip is not visible
            If e.Button <> MouseButtons.Right Then
                ShowUpdateManager()
            End If
        Catch exc As Exception
            m_logger.ErrorException("An unexpected error occurred.", exc)
            MsgBox([String].Format("An unexpected error occurred.{0}{0}{1}", Environment.NewLine, exc.ToString()), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub AddContextMenu()
        m_contextMenu = New System.Windows.Forms.ContextMenu
        ' The single Exit item closes this form.
        Me.m_contextMenu.MenuItems.Add(0, New System.Windows.Forms.MenuItem("Exit", New System.EventHandler(AddressOf Exit_Click)))
        uxNotifyIcon.ContextMenu = m_contextMenu
    End Sub

    Private Sub InitializeNotifyIcon()
        uxNotifyIcon.Icon = My.Resources.QuickQuoteIcon
    End Sub

    Protected Sub Exit_Click(ByVal sender As Object, _
                             ByVal e As EventArgs)
        Me.Close()
    End Sub

    Private Sub InitializeUpdateManager()
        Dim commandLineParser As CommandLineParser = New CommandLineParser(My.Application.CommandLineArgs)
        ' CleanUpdates takes precedence over InstallUpdates: BITS jobs are stopped and the form
        ' closes without subscribing to update events.
        If commandLineParser.CleanUpdates Then
            m_logger.Trace("================Calling StopBits Job=====================")
            Dim val As Integer = UpdateManager.SharedInstance.StopBitsJob()
            m_logger.Trace("Successfully shutdown: " & val & " jobs")

            m_logger.Trace("================Exiting AutoUpdater======================")

            ' exit the application since we want to clean up files
            Me.Close()

        ElseIf Not commandLineParser.InstallUpdates Then ' no need to add handlers if we close the application
            ' watch for and load previously downloaded updates
            AddHandler UpdateManager.SharedInstance.UpdateAvailabilityChanged, AddressOf OnUpdateAvailabilityChanged

        End If
    End Sub

    Private Sub OnDownloadProgressChanged(sender As Object, e As UpdateDownloadProgressChangedEventArgs)
        Try
            Dim totalProgress As Single = 0

            ' Sums the progress of every update; for example, two updates at 40 and 90 give 130,
            ' and 130 / 2 = 65 sets the tooltip to 65 percent.
            For Each updateInfo As UpdateInfo In UpdateManager.SharedInstance.UpdateList
                totalProgress += updateInfo.DownloadProgress
            Next

            ' determine the % complete
            totalProgress = CType((totalProgress / UpdateManager.SharedInstance.UpdateList.Count), Int32)
            ' At 100 or above the else branch runs once per progress event, marking updates ready,
            ' raising the balloon (subject to its flags) and clearing the tooltip text.
            If (totalProgress < 100) Then
                If (My.Application.Language = "fr-CA") Or (My.Application.Language = "fr-FR") Then
                    uxNotifyIcon.Text = [String].Format(notifyIconTooltipFormatFR, totalProgress)
                Else
                    uxNotifyIcon.Text = [String].Format(notifyIconTooltipFormat, totalProgress)
                End If
            Else ' we are complete
                m_updatesAreReady = True
                ShowUpdatesAreAvailable()
                uxNotifyIcon.Text = [String].Empty
            End If
        Catch exc As Exception
            m_logger.ErrorException("An unexpected error occurred.", exc)
        End Try
    End Sub

    Private Sub OnQuickQuoteIsRunningChanged(ByVal sender As Object, _
                                             ByVal e As EventArgs)

        m_logger.Trace("OnQuickQuoteIsRunningChanged[begin]")

        Try
            ' do we have updates to install?
            If (UpdateManager.SharedInstance.AllDownloadsComplete) Then
                ShowUpdateManager()
            ElseIf m_updatesAreReady Then
                ShowUpdatesAreAvailable()
            End If
        Catch exc As Exception
            m_logger.ErrorException("An unexpected error occurred.", exc)
        End Try

        m_logger.Trace("OnQuickQuoteIsRunningChanged[end]")

    End Sub

    Private Sub OnStartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs)
        Try
            ' if somebody tries to open this as it already was opened lets open up the update manager
            Dim commandLineParser As CommandLineParser = New CommandLineParser(e.CommandLine)
            ' A second launch reacts only to the CheckForUpdates or ShowStatusForm arguments, and
            ' even then only shows a balloon once downloads have reached 100.
            If commandLineParser.CheckForUpdates OrElse commandLineParser.ShowStatusForm Then
                If m_updatesAreReady Then
                    ShowUpdatesAreAvailable()
                End If
            End If
        Catch exc As Exception
            m_logger.ErrorException("An unexpected error occurred.", exc)
        End Try
    End Sub

    Private Sub OnUpdateAvailabilityChanged(sender As Object, e As UpdateAvailabilityChangedEventArgs)

        m_logger.Trace("OnUpdateAvailabilityChanged[begin]")

        Try
            ' Unhooking before clearing keeps each update hooked at most once across repeated
            ' availability changes.
            For Each updateInfo As UpdateInfo In m_trackedUpdates
                RemoveHandler updateInfo.DownloadProgressChanged, AddressOf OnDownloadProgressChanged
            Next

            m_trackedUpdates.Clear()

            ' When no updates are available the tracked list stays empty and the icon's visibility
            ' is left as it was.
            If e.UpdatesAreAvailable Then
                For Each updateInfo As UpdateInfo In UpdateManager.SharedInstance.UpdateList
                    AddHandler updateInfo.DownloadProgressChanged, AddressOf OnDownloadProgressChanged
                    m_trackedUpdates.Add(updateInfo)
                Next
                ' The tooltip starts at 0 percent until the first progress event arrives.
                If (My.Application.Language = "fr-CA") Or (My.Application.Language = "fr-FR") Then
                    uxNotifyIcon.Text = [String].Format(notifyIconTooltipFormatFR, 0)
                Else
                    uxNotifyIcon.Text = [String].Format(notifyIconTooltipFormat, 0)
                End If
                uxNotifyIcon.Visible = True
            End If

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
        End Try

        m_logger.Trace("OnUpdateAvailabilityChanged[end]")

    End Sub

    Private Sub ShowUpdatesAreAvailable()

        m_logger.Trace("ShowUpdatesAreAvailable[begin]")
        Dim title As String
        Dim message As String
        Dim secondLine As String

        ' Initialize the string assignments
        title = String.Empty
        message = String.Empty
        secondLine = String.Empty

        ' French cultures get hard-coded text; every other language reads the resource strings.
        If (My.Application.Language.Equals("fr-CA") = True) Or (My.Application.Language.Equals("fr-FR") = True) Then
            title = "Les mises à jour de Quick Quote ELTAVEX sont disponibles"
            message = "Fermer Quick Quote pour installer les mises à jour."
            secondLine = "Cliquer ici pour installer."
        Else
            title = I18nNotifyIconHost.ELTAVEXQuickQuoteUpdatesAreAvailable
            message = I18nNotifyIconHost.CloseQuickQuoteToInstallUpdates
            secondLine = I18nNotifyIconHost.ClickHereToInstall
        End If
        ' While the monitored process runs, a 15-second balloon asks the user to close it before
        ' installing.
        If m_quickQuoteReporter.QuickQuoteIsRunning AndAlso Not m_showedCloseQQMessage Then
            ' Toggle the flag to avoid showing this message twice
            uxNotifyIcon.ShowBalloonTip(15000, title, _
                                        message, _
                                        ToolTipIcon.Info)
            m_showedCloseQQMessage = True
        End If

        ' Once the process is not running, a 30-second balloon invites a click, which goes to
        ' uxNotifyIcon_BalloonTipClicked and opens the update window.
        If Not m_showedInstallUpdatesMessage AndAlso Not m_quickQuoteReporter.QuickQuoteIsRunning Then
            ' toggle the flag to avoid showing this message repeatedly
            uxNotifyIcon.ShowBalloonTip(30000, title, _
                                        secondLine, _
                                        ToolTipIcon.Info)
            m_showedInstallUpdatesMessage = True
        End If
        m_logger.Trace("ShowUpdatesAreAvailable[end]")


    End Sub

End Class
