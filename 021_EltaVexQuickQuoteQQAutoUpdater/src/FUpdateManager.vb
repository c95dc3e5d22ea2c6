Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading

Public Class FUpdateManager
  Private m_quickQuoteReporter As New QuickQuoteReporter()
  Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
  Private m_refreshInfoTimer As New System.Windows.Forms.Timer()
  Private m_tickMonitorLock As New Object
  Private m_bringToTopMonitorLock As New Object

  'Set to true when we explicitly decide to hide the window
  Private m_hidingWindow As Boolean = False

    Public Sub New()
        Dim webServiceLocale = My.Application.Language

        ' Switches the UI culture only when the configured language is non-empty and differs from
        ' both the current culture (ignoring case) and the UI culture (exact match).
        If Not String.Equals(System.Globalization.CultureInfo.CurrentCulture.Name, webServiceLocale, StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(webServiceLocale) AndAlso Not My.Application.UICulture.Name.Equals(webServiceLocale) Then
            Infralution.Localization.CultureManager.ApplicationUICulture = New System.Globalization.CultureInfo(webServiceLocale)
        End If

        m_logger.Trace("FUpdateManager new[begin]")
    InitializeComponent()

    ' Version of .NET 4.0 changed handling of this property
    ' There are more period oriented POVs (IIS Recycle for example) 
    ' and this could impact logging or our other related components
    ' To avoid issues with this new behaviour we can reset the
    ' default value to the previous .NET 3.5 value -1 by setting 
    ' MaxServicePointIdleTime to 0
    ' Avoid the Service Point Manager causing issues, set life time for Service Point Manager to 0.
    System.Net.ServicePointManager.MaxServicePointIdleTime = 0

    ' None Technical Mandates
    ' We fully support TLS 1.2 and backwards compatibility.
    System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls

    ' Override .NET Framework certificate validation with QuickQuote's rules
    System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf AcceptAllCertifications

    ' This form is created when the application starts, so let's inform the updater of this instance
    AddHandler UpdateManager.SharedInstance.UpdateAvailabilityChanged, AddressOf OnUpdateAvailabilityChanged

    'Load the warning icon
    uxQuickQuoteWarningIcon.Image = My.Resources.WarningIcon.ToBitmap
    uxQuickQuoteWarningPanel.Visible = False

    If My.Application.ApplicationIsRunningAsAdmin Then
      btnRefresh.Visible = False
    Else
      'Show the Run As Admin button only for Windows versions that support
      If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6 Then
        'Major version >= 6 matches Windows Vista and above
        uxRunAsAdminButton.Visible = True
      End If
    End If

    'Initialize the info refresh timer
    m_refreshInfoTimer.Interval = 200
    AddHandler m_refreshInfoTimer.Tick, AddressOf OnTimerTick
    ' Runs the first refresh directly. That tick also starts the timer, because m_hidingWindow is
    ' still False here.
    OnTimerTick(Me, EventArgs.Empty)
    m_logger.Trace("FUpdateManager new[end]")
  End Sub
  ''' <summary>
  ''' Accepts a server certificate only when no policy errors were reported. Any SslPolicyErrors
  ''' flag rejects the connection.
  ''' </summary>
  Public Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
    Return sslPolicyErrors = SslPolicyErrors.None
  End Function

  Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
    Try
      ' show a wait cursor while this is working...
      Cursor = Cursors.WaitCursor
      UpdateManager.SharedInstance.CheckForUpdates()
      Call RefreshInformation()
    Catch ex As Exception
      m_logger.ErrorException("An unexpected error occurred.", ex)
      MsgBox(String.Format("An unexpected error occurred.{0}{0}{1}", Environment.NewLine, ex.ToString), MsgBoxStyle.Critical)
    Finally
      Cursor = Cursors.Default
    End Try
  End Sub

  Private Sub uxCloseButton_Click(sender As Object, e As EventArgs) Handles uxCloseButton.Click
    Application.Exit()
  End Sub

  Private Sub DisplayMessageControl(ByVal text As String)
    ClearPanelControls()

    Dim lbl As New Label()
    lbl.Text = text
    lbl.AutoSize = True
    lbl.Refresh()
    uxUpdatesPanel.Controls.Add(lbl)
    ' Centres the label, and CInt rounds half to even. Example: panel width 401, label width 120
    ' gives X = 140.5, which becomes 140.
    lbl.SetBounds(CInt((uxUpdatesPanel.ClientRectangle.Width - lbl.Width) / 2), CInt((uxUpdatesPanel.ClientRectangle.Height - lbl.Height) / 2), 0, 0, BoundsSpecified.Location)
  End Sub

  Private Sub DisplayCheckingForUpdates()
    DisplayMessageControl(My.Resources.I18nFUpdateManager.CheckingForUpdates)
  End Sub

  Private Sub DisplayUpToDate()
    DisplayMessageControl(My.Resources.I18nFUpdateManager.YourSoftwareIsUpToDate)
  End Sub

  Private Sub DisplayNoConnection()
    DisplayMessageControl(My.Resources.I18nFUpdateManager.AConnectionToTheUpdateServerCouldNotBeEstablished)
  End Sub

  ''' <summary>
  ''' Clears the controls in the panel
  ''' </summary>
  Private Sub ClearPanelControls()
    If uxUpdatesPanel.Controls.Count > 0 Then
      For vIndex As Integer = uxUpdatesPanel.Controls.Count - 1 To 0 Step -1
        uxUpdatesPanel.Controls(vIndex).Dispose()
      Next
      uxUpdatesPanel.Controls.Clear()
    End If
  End Sub

  Private Sub DisplayUpdates()

    ' Update panels are built only once, while the panel is empty or holds just the message label.
    ' Later ticks only refresh the panels already there, so entries added to UpdateList afterwards
    ' get no panel.
    If uxUpdatesPanel.Controls.Count = 0 OrElse (uxUpdatesPanel.Controls.Count = 1 AndAlso TypeOf uxUpdatesPanel.Controls(0) Is Label) Then
      ' An empty update list leaves the current message label in place.
      If UpdateManager.SharedInstance.UpdateList.Count > 0 Then
        ' Clear the panel
        ClearPanelControls()

        'Loop through all updates and add them as controls
        Dim vTop As Integer = 5
        ' Leaves a 5 px margin on each side plus room for the scroll bar. Example: client width
        ' 400 and scroll bar 17 give 373.
        Dim vWidth As Integer = uxUpdatesPanel.ClientRectangle.Width - 10 - SystemInformation.VerticalScrollBarWidth
        For Each objUpdate As UpdateInfo In UpdateManager.SharedInstance.UpdateList
          If objUpdate IsNot Nothing Then
            Dim objPanel As New UpdatePanel(objUpdate)
            uxUpdatesPanel.Controls.Add(objPanel)
            objPanel.SetBounds(5, vTop, vWidth, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
            vTop += (objPanel.Height + 5)
            ' A finished panel restarts the refresh timer so the form state is re-evaluated.
            AddHandler objPanel.PanelCompleted, AddressOf OnPanelComplete
          End If
        Next

      End If
    Else
      'All controls are already added.  Just refresh the UI
      For Each vControl As Control In uxUpdatesPanel.Controls
        Dim vPanel As UpdatePanel = TryCast(vControl, UpdatePanel)
        If vPanel IsNot Nothing Then
          vPanel.Refresh()
        End If
      Next
    End If
  End Sub

  Private Sub OnUpdateAvailabilityChanged(sender As Object, e As UpdateAvailabilityChangedEventArgs)
    Try
      ' Only restarts the timer. The actual refresh happens on the next tick, up to 200 ms later.
      m_refreshInfoTimer.Start()
    Catch ex As Exception
      m_logger.ErrorException("An unexpected error occurred.", ex)
    End Try
  End Sub

  Private Sub RefreshInformation()
    ' The first true Case wins, so the order of the cases sets the priority. Checking outranks no
    ' connection, which outranks up to date, and running or partial installs outrank finished
    ' downloads.
    Select Case True

      Case UpdateManager.SharedInstance.CheckingForUpdates
        DisplayCheckingForUpdates()
        uxCloseButton.Text = My.Resources.I18nFUpdateManager.Cancel

      Case Not UpdateManager.SharedInstance.ConnectedForUpdates
        DisplayNoConnection()
        uxCloseButton.Text = My.Resources.I18nFUpdateManager.Close

      Case Not UpdateManager.SharedInstance.UpdatesAreAvailable
        DisplayUpToDate()
        uxCloseButton.Text = My.Resources.I18nFUpdateManager.Close

      Case UpdateManager.SharedInstance.InstallsAreRunning Or UpdateManager.SharedInstance.AtLeastOneInstallCompleted
        ' Just show the update details while installing or partially complete
        uxCloseButton.Text = My.Resources.I18nFUpdateManager.Close

      Case UpdateManager.SharedInstance.AllInstallsComplete
        ' Just show the update details after successful install or not user-run as admin
        uxCloseButton.Text = My.Resources.I18nFUpdateManager.Close

      ' Forces the window back into view and clears the hiding flag, even if the user minimized it
      ' earlier.
      Case UpdateManager.SharedInstance.AllDownloadsComplete
        'Finished downloading.  Show the warning!!!
        m_hidingWindow = False
        ShowUpdateManager(True)
        DisplayUpdates()
        If Not My.Application.ApplicationIsRunningAsAdmin Then
          uxQuickQuoteWarningPanel.Visible = True
          uxQuickQuoteWarningLabel.Text = My.Resources.I18nFUpdateManager.YouMustBeAnAdmin
          uxCloseButton.Text = My.Resources.I18nFUpdateManager.Cancel
        End If

      Case UpdateManager.SharedInstance.UpdatesAreDownloaded
        ' Show the update details one last time and show the message
        DisplayUpdates()
        uxCloseButton.Text = My.Resources.I18nFUpdateManager.Cancel

        If Not My.Application.ApplicationIsRunningAsAdmin Then
          'Show the warning
          uxQuickQuoteWarningPanel.Visible = True
          uxQuickQuoteWarningLabel.Text = My.Resources.I18nFUpdateManager.YouMustBeAnAdmin
        End If

      Case UpdateManager.SharedInstance.MustRunAsAdmin
        If Not My.Application.ApplicationIsRunningAsAdmin Then
          uxQuickQuoteWarningPanel.Visible = True
          uxQuickQuoteWarningLabel.Text = My.Resources.I18nFUpdateManager.YouMustBeAnAdmin
        Else
          'Not sure if this ever is used
          uxQuickQuoteWarningPanel.Visible = True
          uxQuickQuoteWarningLabel.Text = My.Resources.I18nFUpdateManager.DownloadError
        End If

      Case Else
        ' Just show the update details while installing or downloading

        Dim vDownloadRunning As Boolean = False
        ' Loop through all updates and see if any are being downloaded or are being or have been installed
        For Each objUpdate As UpdateInfo In UpdateManager.SharedInstance.UpdateList
          ' True if currently downloading or (not downloading and either installing or installed (not canceled))
          vDownloadRunning = objUpdate.IsDownloading Or (Not objUpdate.IsDownloading And (objUpdate.IsInstalling Or objUpdate.IsInstalled))
          If vDownloadRunning Then
            Exit For
          End If
        Next

        ' If no downloads are running or installed from this pass
        If Not vDownloadRunning Then

          ' Skips the display update, so the panel keeps its previous content until a later tick.
          RestartUpdates()
          Exit Sub '----------------------------------------------------------------------------

        End If

        DisplayUpdates()
        uxQuickQuoteWarningPanel.Visible = False
        uxCloseButton.Text = My.Resources.I18nFUpdateManager.Close
    End Select

  End Sub

  ''' <summary>
  ''' Closing the window ends the whole application rather than hiding it.
  ''' </summary>
  Private Sub FUpdateManager_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
  End Sub

  Friend Sub ShowUpdateManager(ByVal toTop As Boolean)
    m_hidingWindow = False
    m_refreshInfoTimer.Start()
    Show()
    Activate()
    WindowState = FormWindowState.Normal
  End Sub
  Friend Sub ShowUpdateManager()
    ShowUpdateManager(True)
  End Sub

  Private Sub OnPanelComplete(sender As Object, e As EventArgs)
    m_refreshInfoTimer.Start()
  End Sub

  Private Sub uxRunAsAdminButton_Click(sender As Object, e As EventArgs) Handles uxRunAsAdminButton.Click
    'Check if we are running under admin rights and if not start as admin
    Try
      ' The runas verb asks Windows for elevation. If the user declines, Process.Start throws, and
      ' the exception is logged while this instance keeps running.
      Dim vExePath As String = Diagnostics.Process.GetCurrentProcess.MainModule.FileName
      Dim vProcessInfo As New Diagnostics.ProcessStartInfo(vExePath)
      vProcessInfo.Verb = "runas"

      'If our proc is successful then close our app
      Diagnostics.Process.Start(vProcessInfo)
      ' Exits only after the elevated copy has started, so both instances may run briefly.
      Application.Exit()
    Catch ex As Exception
      m_logger.ErrorException("Error trying to restart as admin.", ex)
    End Try
  End Sub
  Private Sub FUpdateManager_Load(sender As Object, e As EventArgs) Handles Me.Load
    uxCloseButton.Text = My.Resources.I18nFUpdateManager.Close
    DisplayCheckingForUpdates()
  End Sub

  Private Sub FUpdateManager_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
    ' Minimizing stops refreshing only once all downloads are complete. Otherwise the timer keeps
    ' running while hidden, and a later AllDownloadsComplete tick shows the window again.
    If WindowState = FormWindowState.Minimized Then
      ' If all downloads are completed, we can hide our window
      If UpdateManager.SharedInstance.AllDownloadsComplete Then
        m_refreshInfoTimer.Stop()
        ' Picked up by OnTimerTick, which stops the timer. ShowUpdateManager clears it again.
        m_hidingWindow = True
      End If

      ' For now all icons show or hide at once
      UpdateManager.SharedInstance.UpdateWindow.Hide()

      ' Default the window state back to normal (necessary so our form can be activated later
      ' We should figure out how to avoid this because there is still a strange glitch
      ' in that our form animates from the task bar to the top left corner before it
      ' actually shows in the center of the screen properly.
      Me.WindowState = FormWindowState.Normal

      ' Show the notification icon
      My.Application.NotifyIcon.IconVisible = True

    End If
  End Sub

  Private Delegate Sub ClearPanelControlsDelegate()
  Private Sub OnTimerTick(sender As Object, e As EventArgs)
    'Only allow one thread into this at a time
    If Monitor.TryEnter(m_tickMonitorLock) Then
      Try
        RefreshInformation()
      Catch ex As Exception
        m_logger.ErrorException("An unexpected error occurred.", ex)
      Finally
        Monitor.Exit(m_tickMonitorLock)
      End Try
    End If

    ' See if we are hiding the window (this is a hack to prevent race condition that was showing the
    ' Update Manager Window again so quickly that it was just flashing when closing it.
    ' This is only triggered as an event handler by our own Timer that refreshes the downloads and only
    ' when the last downloaded completed.
    ' The reason we use a boolean here is it avoids the requisite to stop the booleans from ever re-starting, and
    ' if other events fire (related to other items) it would unnecessarily keep the timer running for nothing.
    ' As a last note, we could actually eliminate the timer and just start/stop this when the last download completed.
    ' This is probably going to be fine too.  The reasons many of these events still fire and restart the timer 
    ' is because a lot of our event handlers don't know our specific download status so they trigger anyway.
    ' The updatemanger could be enhanced to provide centralized updates by updating other event props like:
    '  TotalDownloadComplete, AtLeast One Download Complete, AtLeast One Install Complete, etc.

    If m_hidingWindow Then
      ' Without this stop, the timer would keep refreshing and reshow the window.
      m_refreshInfoTimer.Stop()
    Else
      ' By default, make sure he timer is on
      If Not m_refreshInfoTimer.Enabled Then
        m_refreshInfoTimer.Start()
      End If
    End If
  End Sub

  Private Sub BringToTop()
    If System.Threading.Monitor.TryEnter(m_bringToTopMonitorLock) Then
      Try
        TopMost = True
      Catch ex As Exception
        m_logger.ErrorException("An unexpected error occurred.", ex)
      Finally
        Threading.Monitor.Exit(m_bringToTopMonitorLock)
      End Try
    End If

  End Sub
  ''' <summary>
  ''' Starts at construction time, so the first restart cannot happen until more than two minutes
  ''' later.
  ''' </summary>
  Private m_LastCheckForUpdates As DateTime = Now
  ''' <summary>
  ''' Works in two calls. The first call past two minutes clears the timestamp and returns; the next
  ''' call resets, rechecks and downloads, then stamps the time. Example: created at t=0, Case Else
  ''' at 1 min does nothing, at 2.1 min it clears, and about 200 ms later the restart runs.
  ''' </summary>
  Private Sub RestartUpdates()
    ' Check to see if we last checked for updates more than about two minutes ago

    If m_LastCheckForUpdates = Nothing Then
      m_LastCheckForUpdates = Now

      ' Reset the Download Manager
      UpdateManager.SharedInstance.ResetBITSManager()
      UpdateManager.SharedInstance.CheckForUpdates()

      For Each objUpdate As UpdateInfo In UpdateManager.SharedInstance.UpdateList
        ' Starts a download for every update in the rechecked list, not only the failed ones.
        objUpdate.Download()
      Next
    ElseIf (Now - m_LastCheckForUpdates).TotalMinutes > 2 Then
      m_LastCheckForUpdates = Nothing
      Exit Sub
    End If


  End Sub
End Class
