Imports NLog

''' <summary>
''' A user control for visually representing <see cref="UpdateInfo"/> state.
''' </summary>
Partial Public Class UpdatePanel
    Private Shared ReadOnly m_logger As Logger = LogManager.GetCurrentClassLogger

    Private ReadOnly m_updateInfo As UpdateInfo
    Public Event PanelCompleted As EventHandler
    ''' <summary>
    ''' PanelCompleted is raised at most once per panel, although PanelComplete can run many times
    ''' from Refresh, download progress and installation completion.
    ''' </summary>
    Private m_panelCompleteFired As Boolean = False
    Private m_anErrorOccured As String = String.Empty
    Private m_catalogUpdate As String = String.Empty
    Private m_coreUpdate As String = String.Empty
    Private m_downloadSuccessful As String = String.Empty
    Private m_critical As String = String.Empty
    Private m_installedSuccessfully As String = String.Empty
    Private m_installNotSuccessful As String = String.Empty

    ''' <param name="updateInfo">Update to visually represent.</param>
    Public Sub New(updateInfo As UpdateInfo)
        MyBase.New
        InitializeComponent()

        ' Localized texts are read once per panel and reused by every handler.
        m_anErrorOccured = My.Resources.I18nUpdatePanel.AnErrorOccurredWhileRetrievingTheUpdateFile
        m_catalogUpdate = My.Resources.I18nUpdatePanel.Catalog_0_Update_1_
        m_coreUpdate = My.Resources.I18nUpdatePanel.QuickQuoteCoreUpdate_0_
        m_downloadSuccessful = My.Resources.I18nUpdatePanel.ThisUpdateHasBeenSuccessfullyDownloaded
        m_critical = My.Resources.I18nUpdatePanel.ThisUpdateIsCriticalAndWillBeInstalledWhenQuickQuoteShutsDown

        m_installedSuccessfully = My.Resources.I18nUpdatePanel.ThisUpdateWasInstalledSuccessfully
        m_installNotSuccessful = My.Resources.I18nUpdatePanel.ThisUpdateWasNotInstalledSuccessfullyPleaseContactELTAVEXQuickQuoteTechnicalSupport

        m_updateInfo = updateInfo
        Select Case m_updateInfo.Type
            Case UpdateManager.UpdateTypes.Core
                ' The resource string takes the version as {0}.
                uxLabel.Text = String.Format(m_coreUpdate, m_updateInfo.Version.ToString)
                uxPictureBox.Image = My.Resources.QuickQuoteIcon.ToBitmap
            Case UpdateManager.UpdateTypes.Catalog
                ' The resource string takes the catalog name as {0} and the version as {1}.
                uxLabel.Text = String.Format(m_catalogUpdate, m_updateInfo.Name, m_updateInfo.Version.ToString)
                ' Needs a resource named after the entity with the LargeIcon suffix: entity "Foo"
                ' looks up "FooLargeIcon". The result is used without a null check, so a missing
                ' resource throws out of the constructor.
                Dim icon As Icon = My.Resources.ResourceManager.GetObject(updateInfo.Entity & "LargeIcon")
                uxPictureBox.Image = icon.ToBitmap
        End Select
        uxCriticalPictureBox.Image = My.Resources.WarningIcon.ToBitmap
        uxCriticalPictureBox.Visible = m_updateInfo.IsCritical
        ToolTip1.SetToolTip(uxCriticalPictureBox, m_critical)
        'If need be we can parse out the release notes here and scope them down to just the entity as appropriate.
        If String.IsNullOrEmpty(updateInfo.RemoteReleaseNotesPath) Then
            uxViewReleaseNotesLinkLabel.Visible = False
        Else
            uxViewReleaseNotesLinkLabel.LinkBehavior = LinkBehavior.SystemDefault
            uxViewReleaseNotesLinkLabel.Visible = True
        End If
        ' This is the default state before Refresh below re-syncs with the update's actual state.
        uxProgressBar.Visible = True
        uxStatusPictureBox.Visible = False
        uxInstallButton.Visible = False

        ' Set everything up for events after we finish fiddling with the UI.  This avoids
        ' unnecessary callbacks from between InitializeComponent and here.
        AddHandler m_updateInfo.DownloadErrorOccurred, AddressOf OnUpdateDownloadErrorOccurred
        AddHandler m_updateInfo.DownloadProgressChanged, AddressOf OnUpdateDownloadProgressChanged

        AddHandler m_updateInfo.InstallationInitializing, AddressOf OnUpdateInstallationInitializing
        AddHandler m_updateInfo.InstallationProgressChanged, AddressOf OnUpdateInstallationProgressChanged
        AddHandler m_updateInfo.InstallationComplete, AddressOf OnUpdateInstallationComplete

        ' Update everything to current state; this is important because updateInfo could already be in the middle of a
        ' download or install process by the time we get it while form state is initializing, so we can't assume the
        ' form state is in any way synced with special event handlers.
        Refresh()
    End Sub

    Private Sub OnUpdateDownloadErrorOccurred(sender As Object, e As UpdateDownloadErrorOccurredEventArgs)
        Try
            ' Just invoke, then return.  We'll come back through as normal once we've moved threads.
            If InvokeRequired Then
                ' Invoke blocks the calling thread until the UI thread has run this handler with
                ' the same sender and arguments.
                Invoke(New EventHandler(Of UpdateDownloadErrorOccurredEventArgs)(AddressOf OnUpdateDownloadErrorOccurred), sender, e)
                Return
            End If
        Catch ex As Exception
            ' Silencing this because it sometimes can occur legitimately if the invoke is called but then the object is disposed before
            ' the callback happens.  This can only happen normally if we're shutting down the form, so appropriate to be quiet here.
            m_logger.WarnException("Invoke failed.", ex)
        End Try

        Try
            uxInstallButton.Visible = False
            uxProgressBar.Visible = False
            uxStatusPictureBox.Image = My.Resources.NoIcon.ToBitmap
            uxStatusPictureBox.Visible = True
            ' The resource string takes a line break as {0} and the error text as {1}.
            ToolTip1.SetToolTip(uxStatusPictureBox, String.Format(m_anErrorOccured, vbCrLf, e.ErrorDescription))
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
        End Try
    End Sub

    Private Sub OnUpdateDownloadProgressChanged(sender As Object, e As UpdateDownloadProgressChangedEventArgs)
        Try
            'Just invoke, then return.  We'll come back through as normal once we've moved threads.
            If uxProgressBar.InvokeRequired Then
                uxProgressBar.Invoke(New EventHandler(Of UpdateDownloadProgressChangedEventArgs)(AddressOf OnUpdateDownloadProgressChanged), sender, e)
                Return
            End If
        Catch ex As Exception
            ' Silencing this because it sometimes can occur legitimately if the invoke is called but then the object is disposed before
            ' the callback happens.  This can only happen normally if we're shutting down the form, so appropriate to be quiet here.
            m_logger.WarnException("Invoke failed.", ex)
        End Try

        Try
            ' Only an exact 100.0 counts as finished. A value such as 99.9 still goes through the
            ' progress bar branch.
            If e.Progress = 100.0 Then
                'Reached the end of the download.  Hide the progressbar and show the done BV.  
                'If we're a user who can install it, show the install button.  If not, then
                'we're done and this update will be taken care of the next time someone loads QQAutoUpdater.

                If My.Application.ApplicationIsRunningAsAdmin Then
                    ' The bar is hidden only after the button is set, so a finished download
                    ' always leaves the bar hidden.
                    uxInstallButton.Visible = True
                Else
                    ' A user who is not an administrator cannot install, so a finished download
                    ' completes the panel.
                    PanelComplete(isDownloadCompletion:=True)
                End If
                uxProgressBar.Visible = False
            Else
                ' CInt rounds half to even, so 42.5 shows as 42 and 43.5 as 44. The rounded value
                ' must lie within the bar's Minimum and Maximum, or the setter throws and the
                ' error is logged.
                uxProgressBar.Value = CInt(e.Progress)
                uxProgressBar.Refresh()
                Return
            End If
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Branch order sets precedence: a stored error beats installing, installing beats installed,
    ''' and installed beats a finished or running download. Each call re-applies the whole state, so
    ''' it is safe to repeat.
    ''' </summary>
    Public Overrides Sub Refresh()
        If Not String.IsNullOrEmpty(m_updateInfo.ErrorDescription) Then
            uxInstallButton.Visible = False
            uxProgressBar.Visible = False
            uxStatusPictureBox.Image = My.Resources.NoIcon.ToBitmap
            uxStatusPictureBox.Visible = True
            ToolTip1.SetToolTip(uxStatusPictureBox, String.Format(m_anErrorOccured, vbCrLf, m_updateInfo.ErrorDescription))
        ElseIf m_updateInfo.IsInstalling Then
            uxInstallButton.Visible = False
            uxProgressBar.Visible = True
        ElseIf m_updateInfo.IsInstalled Then
            ' When the update is already installed or downloaded at construction, this raises
            ' PanelCompleted inside the constructor, before any caller can subscribe. The
            ' once-only flag then keeps it from being raised again.
            PanelComplete(isDownloadCompletion:=False)
        Else
            If m_updateInfo.IsComplete Then
                'Reached the end of the download.  Hide the progressbar and show the done BV.  If we're a user who can install it, show the install button.
                'If not, then we're done and this update will be taken care of the next time someone loads QQAutoUpdater.
                If My.Application.ApplicationIsRunningAsAdmin Then
                    uxInstallButton.Visible = True
                Else
                    PanelComplete(isDownloadCompletion:=True)
                End If
                uxProgressBar.Visible = False
            ElseIf m_updateInfo.IsDownloading Then
                uxInstallButton.Visible = False
                uxProgressBar.Visible = True
                uxProgressBar.Value = CInt(m_updateInfo.DownloadProgress)
                uxStatusPictureBox.Visible = False
            Else
                uxInstallButton.Visible = False
                uxProgressBar.Visible = True
                uxProgressBar.Value = 0
                uxStatusPictureBox.Visible = False
            End If
        End If
        ' The BITS tooltip is only ever set here and is never cleared, so it keeps the last
        ' non-empty description.
        If Not String.IsNullOrEmpty(m_updateInfo.BitsErrorDescription) Then
            ToolTip1.SetToolTip(uxProgressBar, m_updateInfo.BitsErrorDescription)
        End If
        ' This repaints the control after the visibility and tooltip changes.
        MyBase.Refresh()
    End Sub

    Private Sub uxInstallButton_Click(sender As Object, e As EventArgs) Handles uxInstallButton.Click
        Try
            ' Only exceptions thrown before the call returns are caught here. Later progress and
            ' the result arrive through the installation events.
            m_updateInfo.InstallAsync()
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
        End Try
    End Sub

    Private Sub uxViewReleaseNotesLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles uxViewReleaseNotesLinkLabel.LinkClicked
        Try
            ' With a single string argument, Process.Start goes through the shell, so a URL opens
            ' in the default browser.
            Process.Start(m_updateInfo.RemoteReleaseNotesPath)
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
        End Try
    End Sub

    Private Sub OnUpdateInstallationInitializing(sender As Object, e As UpdateInstallationInitializingEventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(Of UpdateInstallationInitializingEventArgs)(AddressOf OnUpdateInstallationInitializing), sender, e)
            Return
        End If

        Try
            uxInstallButton.Visible = False
            uxProgressBar.Visible = True
            ' Installation reuses the download bar and rescales it to step counts. From here on,
            ' CurrentStep must stay between 0 and TotalSteps.
            uxProgressBar.Maximum = e.TotalSteps
            uxProgressBar.Minimum = 0
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
        End Try
    End Sub

    Private Sub OnUpdateInstallationProgressChanged(sender As Object, e As UpdateInstallationProgressChangedEventArgs)
        Try
            'Just invoke, then return.  We'll come back through as normal once we've moved threads.
            If Me.InvokeRequired Then
                Me.Invoke(New EventHandler(Of UpdateInstallationProgressChangedEventArgs)(AddressOf OnUpdateInstallationProgressChanged), sender, e)
                Return
            End If
        Catch ex As Exception
            ' Silencing this because it sometimes can occur legitimately if the invoke is called but then the object is disposed before
            ' the callback happens.  This can only happen normally if we're shutting down the form, so appropriate to be quiet here.
            m_logger.WarnException("Invoke failed.", ex)
        End Try

        Try
            uxProgressBar.Value = e.CurrentStep
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
        End Try
    End Sub

    Private Sub OnUpdateInstallationComplete(sender As Object, e As UpdateInstallationCompleteEventArgs)
        Try
            ' Just invoke, then return.  We'll come back through as normal once we've moved threads.
            If Me.InvokeRequired Then
                Me.Invoke(New EventHandler(Of UpdateInstallationCompleteEventArgs)(AddressOf OnUpdateInstallationComplete), sender, e)
                Return
            End If
        Catch ex As Exception
            ' Silencing this because it sometimes can occur legitimately if the invoke is called but then the object is disposed before
            ' the callback happens.  This can only happen normally if we're shutting down the form, so appropriate to be quiet here.
            m_logger.WarnException("Invoke failed.", ex)
        End Try

        Try
            uxProgressBar.Visible = False
            If e.Success Then
                PanelComplete(isDownloadCompletion:=False)
            Else
                uxStatusPictureBox.Image = My.Resources.NoIcon.ToBitmap
                uxStatusPictureBox.Visible = True
                ToolTip1.SetToolTip(uxStatusPictureBox, m_installNotSuccessful)
            End If
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
        End Try
    End Sub

    Private Sub PanelComplete(isDownloadCompletion As Boolean)
        uxInstallButton.Visible = False

        If isDownloadCompletion = True Then
            uxStatusLabel.Visible = True
            ToolTip1.SetToolTip(uxStatusPictureBox, m_downloadSuccessful)
        Else
            ToolTip1.SetToolTip(uxStatusPictureBox, m_installedSuccessfully)
            uxStatusLabel.Visible = False
            uxStatusPictureBox.Image = My.Resources.YesIcon.ToBitmap
        End If

        ' The status icon and the status label are never shown together. Download completion shows
        ' the label, and installation completion shows the success icon.
        uxStatusPictureBox.Visible = Not uxStatusLabel.Visible
        ' The critical warning no longer applies once the panel is complete.
        uxCriticalPictureBox.Visible = False
        If m_panelCompleteFired = False Then
            m_panelCompleteFired = True
            RaiseEvent PanelCompleted(Me, EventArgs.Empty)
        End If
    End Sub

End Class
