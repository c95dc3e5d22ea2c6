' The main MDI window of the quoting application; Option Compare Text makes this file's string
' comparisons case-insensitive. On load it updates the shared settings, runs a discount
' calculation, opens the quote list as a docked child and may start an update check or show an
' alert. Whenever a child is activated, the previous child's tool strip merge and handlers are
' undone before the new child's tool strip and filter panel are merged in. The nonUSA setting
' decides which filter panel type and which quote form type are handled. Closing saves filters and
' may back up the quotes database.
Option Compare Text

Imports System.ComponentModel
Imports System.Configuration
Imports NLog
Imports EltaVex.QuickQuote.UIManager


Public Class FMain

#Region "Fields"
    ''' <summary>
    ''' Taken from the shared container when the form is constructed, so the container must already
    ''' be set up by then.
    ''' </summary>
    Private m_config As EltaVex.QuickQuote.Interfaces.IConfiguration = MyQuickQuoteContainerProperty.QQContainer.Configuration
    Private m_orderEngine As EltaVex.QuickQuote.Interfaces.OrderEngine.IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private m_settings As EltaVex.QuickQuote.Interfaces.ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings
    Private m_logger As Logger = NLog.LogManager.GetCurrentClassLogger()


    ''' <summary>
    ''' Only one of these two panels is used, chosen by m_settings.nonUSA at each child activation.
    ''' </summary>
    Private m_quoteFilterPanelControl As QuoteListFilter = Nothing
    Private m_quoteFilterPanelControl_NU As QuoteListFilter_NU = Nothing

    ''' <summary>
    ''' The last activated child, kept so its merge and its visibility handler can be undone on the
    ''' next activation.
    ''' </summary>
    Private m_childToolStrip As IMdiChildToolStrip = Nothing

    Private m_DiscountGrossCalculation As DiscountGrossCalculation = Nothing

#End Region    '  Fields

#Region "Methods"
    ''' <summary>
    ''' Raised by child forms; the quantity label is shown only when the event carries a non-empty
    ''' quantity.
    ''' </summary>
    Friend Sub OnUpdateStatus(ByVal sender As Object, ByVal e As StatusUpdateEventArgs)
        On Error GoTo ErrorHandler


        uxStatusBarDescriptionStatusLabel.Text = e.Label

        uxStatusBarQuotesStatusLabel.Text = e.Quotes
        uxStatusBarOrdersStatusLabel.Text = e.Orders
        If Not String.IsNullOrEmpty(e.Quantity) Then
            uxStatusBarQuantityStatusLabel.Visible = True
            uxStatusBarQuantityStatusLabel.Text = e.Quantity
        Else
            uxStatusBarQuantityStatusLabel.Visible = False
        End If

        uxStatusBarProgressStatusLabel.Text = e.Progress

        uxStatusBar.Refresh()
        Exit Sub

ErrorHandler:
        ' Resume retries the failing line when ErrMustStop returns True; otherwise the error is
        ' recorded and handled.
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FMain.OnUpdateStatus(sender,e)", New Object() {sender, e})
        ErrorFunctions.HandleError(True)

    End Sub  '  OnUpdateStatus
#End Region

#Region "Events"
    Private Sub FMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim f_newForm As FOpenQuotes
        Dim CovidMsg As String
        On Error GoTo ErrorHandler
        ' The caption is cleared and the company name is kept in Tag instead.
        Text = String.Empty
        Tag = m_config.CompanyLongName

        LoadStandardIcon(Me)


        ' Saved placement is restored only in windowed mode.
        If m_settings.UseFullScreen Then Me.WindowState = FormWindowState.Maximized _
                        Else RestoreFormPlacement(Me)

        '
        'Cache calls until later
        '
        If (Not m_settings.nonUSA) Then
            ' Recomputed only while the flag is False, so once it is True it stays True for later
            ' runs.
            m_settings.nonUSA = QuoteFunctions.SetNonUSA
        End If

        m_settings.ShowJWEnergyStarLogo = QuoteFunctions.SetShowJWEnergyStarLogo

        m_DiscountGrossCalculation = New DiscountGrossCalculation()
        m_DiscountGrossCalculation.Execute()


        'drop zendevio and saint-gobain texts from export options.
        If m_settings.CustomExportProviderName = CustomeExportProviderName.ZendeVioOldName Then
            m_settings.CustomExportProviderName = CustomeExportProviderName.ZendeVioNewName
        ElseIf m_settings.CustomExportProviderName = CustomeExportProviderName.DALTETECOldName Then
            m_settings.CustomExportProviderName = CustomeExportProviderName.DALTETECNewName
        End If

        f_newForm = New FOpenQuotes
        f_newForm.MdiParent = Me
        f_newForm.Dock = DockStyle.Fill
        ' The quote list reports its status through OnUpdateStatus.
        AddHandler f_newForm.StatusUpdate, AddressOf OnUpdateStatus
        f_newForm.Show()
        ' Clearing the local only drops this reference; the child stays open because it belongs to
        ' the MDI parent.
        f_newForm = Nothing

        'AUTO UPDATE CHECK
        If (MyQuickQuoteContainerProperty.QQContainer.Settings.AutoCheckForUpdates = True) Then
            StartAutoUpdate(False)
        End If

        'check if shutopwns needs to be displayed.
        If MyQuickQuoteContainerProperty.QQContainer.Settings.ShowJWEnergyStarLogo AndAlso
            MyQuickQuoteContainerProperty.QQContainer.Settings.CovidAlert Then

            CovidMsg = String.Empty
            CovidMsg = String.Format(My.Resources.I18nFMain.CovidText, Environment.NewLine)
            If Not String.IsNullOrEmpty(CovidMsg) Then
                MsgBox(CovidMsg, MsgBoxStyle.Information, My.Application.Info.Title)
            End If

        End If

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FMain.MDIForm_Load(sender,e)", New Object() {sender, e})
        ErrorFunctions.HandleError(False)
    End Sub

    ''' <summary>
    ''' Order matters: old handlers are removed, the old filter item is dropped and the old merge is
    ''' reverted before the new child is merged, so nothing from an earlier child is left on the
    ''' main window or still hooked.
    ''' </summary>
    Private Sub FMain_MdiChildActivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MdiChildActivate

        Dim childStrip As ToolStrip

        If m_settings.nonUSA Then
            If Not m_quoteFilterPanelControl_NU Is Nothing Then

                RemoveHandler m_quoteFilterPanelControl_NU.EnabledChanged, AddressOf OnFilterPanelVisibleChanged

            End If
        Else
            If Not m_quoteFilterPanelControl Is Nothing Then

                RemoveHandler m_quoteFilterPanelControl.EnabledChanged, AddressOf OnFilterPanelVisibleChanged

            End If
        End If

        If Not m_childToolStrip Is Nothing Then
            RemoveHandler m_childToolStrip.ToolStripVisibleChanged, AddressOf OnToolStripVisibleChanged
        End If

        ' The filter strip holds at most the single item added below, so removing item 0 clears
        ' it.
        With uxFilterPanelToolStrip.Items
            If .Count <> 0 Then
                .Remove(.Item(0))
            End If
        End With

        ' Undo the previous child's merge before merging the next one, or items from several
        ' children would build up on the main tool strip. Mono throws where nothing was merged.
        If m_childToolStrip IsNot Nothing AndAlso m_childToolStrip.ToolStrip IsNot Nothing Then ToolStripManager.RevertMerge(uxToolStrip)
        uxToolStrip.ImageList = Nothing

        If Not ActiveMdiChild Is Nothing Then
            ' Children that do not implement IMdiChildToolStrip give Nothing here, and then
            ' nothing is merged and the filter strip keeps its last visibility.
            m_childToolStrip = TryCast(ActiveMdiChild, IMdiChildToolStrip)
            If Not m_childToolStrip Is Nothing Then

                childStrip = m_childToolStrip.ToolStrip
                If Not childStrip Is Nothing Then
                    ToolStripManager.Merge(childStrip, uxToolStrip)
                    uxToolStrip.ImageList = m_childToolStrip.ImageList
                    ' The main strip copies the child's visibility now and then follows later
                    ' changes through OnToolStripVisibleChanged.
                    uxToolStrip.Visible = m_childToolStrip.ToolStripVisible
                    AddHandler m_childToolStrip.ToolStripVisibleChanged, AddressOf OnToolStripVisibleChanged
                End If

                If m_settings.nonUSA Then
                    m_quoteFilterPanelControl_NU = m_childToolStrip.FilterPanel_NU
                    If m_quoteFilterPanelControl_NU Is Nothing Then
                        uxFilterPanelToolStrip.Visible = False
                    Else
                        uxFilterPanelToolStrip.Items.Add(New ToolStripQuoteListFilter_NU(m_quoteFilterPanelControl_NU))
                        ' The filter strip is visible only while the panel is enabled.
                        uxFilterPanelToolStrip.Visible = m_quoteFilterPanelControl_NU.Enabled
                        AddHandler m_quoteFilterPanelControl_NU.EnabledChanged, AddressOf OnFilterPanelVisibleChanged
                    End If
                Else
                    m_quoteFilterPanelControl = m_childToolStrip.FilterPanel
                    If m_quoteFilterPanelControl Is Nothing Then
                        uxFilterPanelToolStrip.Visible = False
                    Else
                        uxFilterPanelToolStrip.Items.Add(New ToolStripQuoteListFilter(m_quoteFilterPanelControl))
                        uxFilterPanelToolStrip.Visible = m_quoteFilterPanelControl.Enabled
                        AddHandler m_quoteFilterPanelControl.EnabledChanged, AddressOf OnFilterPanelVisibleChanged

                    End If
                End If

            End If
        End If

    End Sub  ' FMain_MdiChildActivate

    ''' <summary>
    ''' Decides whether closing goes ahead, then saves filters, may back up the quotes database and
    ''' closes the children.
    ''' </summary>
    Private Sub FMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        Dim theForm As Form

        On Error GoTo ErrorHandler

        e.Cancel = False
        ' An Abort dialog result skips every step below, including saving filters and backing up.
        If Me.DialogResult = Windows.Forms.DialogResult.Abort Then
            Exit Sub
        End If

        ' This is a cludge, but it works.
        If m_settings.nonUSA Then
            If e.CloseReason = CloseReason.UserClosing Then

                If Not Me.ActiveMdiChild Is Nothing Then
                    If TypeOf Me.ActiveMdiChild Is FQuote_NU Then
                        e.Cancel = True
                        Me.ActiveMdiChild.Close()

                    End If
                End If

            End If
        Else
            If e.CloseReason = CloseReason.UserClosing Then

                If Not Me.ActiveMdiChild Is Nothing Then
                    If TypeOf Me.ActiveMdiChild Is FQuote Then
                        e.Cancel = True
                        Me.ActiveMdiChild.Close()

                    End If
                End If

            End If
        End If

        If Not e.Cancel Then
            '
            'Save off the filter settings if we are continuing the close process
            m_settings.Filters.Save(System.IO.Path.Combine(m_config.ApplicationDataFolder, "MIDEVIO.INI"))

            ' Setting exclusive mode and then releasing it at once tests whether this user has
            ' sole use of the database; if it fails, no backup is tried.
            Dim canBackupQuotesDB As Boolean = m_orderEngine.QuotesDbConnection.CanBackup

            If canBackupQuotesDB Then
                If MiscFunctions.TrySetDatabaseMode(m_orderEngine.QuotesDbConnection, DatabaseModeTypes.Exclusive, Nothing) Then
                    ' Set the database mode back to non-exclusive so we don't leave the application with the database locked 

                    If MiscFunctions.TrySetDatabaseMode(m_orderEngine.QuotesDbConnection, DatabaseModeTypes.NonExclusive, Nothing) Then
                        ' Success!
                    End If
                Else
                    ' Couldn't put the database into exclusive mode.  Most likely the 
                    ' database has been backed up by another user.
                    canBackupQuotesDB = False
                End If
            End If


            ' Back up the database if it is time.
            If canBackupQuotesDB _
                    AndAlso Not FileFunctions.IsPathNetPath(m_settings.MIDEVIOOrderEngineMDB) Then
                Dim lastBackupDateTime As DateTime

                If System.IO.File.Exists(m_settings.MIDEVIOOrderEngineMDBBackup) Then
                    lastBackupDateTime = FileDateTime(m_settings.MIDEVIOOrderEngineMDBBackup)
                Else
                    ' A missing backup file counts as 1900, so any interval is due and the date
                    ' line below is left out of the message, since that date is before 1901.
                    lastBackupDateTime = New DateTime(1900, 1, 1)
                End If

                ' From here the flag means "back up without asking" and each case below sets it.
                canBackupQuotesDB = False

                ' Values other than 0, 1, 2, 7 and 14 match no case, so no backup is made.
                Select Case m_settings.DaysBetweenBackups
                    Case 0   '  Every Time (0 days between backups)
                        canBackupQuotesDB = True
                    Case 1
                        ' Due once a whole day has passed, e.g. a backup from yesterday gives a
                        ' DateDiff of 1, which is at least 1.
                        If DateDiff(DateInterval.Day, lastBackupDateTime, Now) >= m_settings.DaysBetweenBackups Then
                            canBackupQuotesDB = True
                        End If
                    Case 2, 7, 14
                        ' See if the difference between the current date and
                        ' the last backup date is greater than or equal to
                        ' the user set number of days between backup specified
                        ' in QuickQuote's settings.  If it is, ask the user
                        ' whether to perform a backup.
                        ' Only display the maintenance message on every 15th 
                        ' time the application is started to lessen the number
                        ' of times you are asked to create a backup.
                        If DateDiff(DateInterval.Day, lastBackupDateTime, Now) >= m_settings.DaysBetweenBackups _
                                AndAlso m_settings.TimesStartedSinceLastBackup Mod 15 = 0 Then

                            Dim sb As New System.Text.StringBuilder

                            sb.Append(My.Resources.I18nFMain.BackupDatabasePeriodically)
                            If lastBackupDateTime >= New Date(1901, 1, 1) Then
                                sb.AppendLine()
                                sb.AppendFormat(My.Resources.I18nFMain.TheLastQuotesDatabaseBackupWasCreatedOn_0_, lastBackupDateTime.ToString("MMMM dd, yyyy"))
                            End If
                            sb.AppendLine()
                            sb.Append(My.Resources.I18nFMain.CreateNewBackupNow)

                            Dim msgResult As String = sb.ToString
                            sb = Nothing

                            If CustomControls.TaskDialog.TaskDialog.Show(msgResult, vbYesNo) = vbYes Then
                                ' The backup is made here from the user's answer; the flag stays
                                ' False, so no second backup follows.
                                MiscFunctions.BackupQuotesDB(Me.ActiveMdiChild, True)
                            End If
                        End If
                End Select

                ' Perform a backup if it is time to do so.
                If canBackupQuotesDB Then
                    MiscFunctions.BackupQuotesDB(Me.ActiveMdiChild, True)
                End If

            End If

            ' See if we are continuing with the Close process
            If e.CloseReason = CloseReason.UserClosing Then

                ' Children are closed only when the user started the close, not on shutdown or
                ' other close reasons.
                For Each theForm In Me.MdiChildren
                    theForm.Close()

                Next
            End If
        End If

        Exit Sub

ErrorHandler:
        ' Errors are only logged; the handler leaves e.Cancel as it was, so the close still goes
        ' ahead unless a quote form had cancelled it.
        m_logger.Error("{0}: {1}", Err.Number, Err.Description)
        Exit Sub
    End Sub  ' FMain_FormClosing

    Private Sub FMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        On Error GoTo ErrorHandler

        ' Placement is saved only in windowed mode, matching the restore in FMain_Load.
        If Not m_settings.UseFullScreen Then SaveFormPlacement(Me)

        Application.DoEvents()

        Exit Sub

ErrorHandler:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("FMain.FormClosed(sender,e)", New Object() {sender, e})
        ' After recording the error, Resume Next carries on at the next line so the form still
        ' finishes closing.
        Resume Next
    End Sub  ' FMain_FormClosed

    ''' <summary>
    ''' Wired to the filter panel's EnabledChanged event; the filter strip is shown while the panel
    ''' is enabled.
    ''' </summary>
    Private Sub OnFilterPanelVisibleChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim con As Control = TryCast(sender, Control)
        If Not con Is Nothing Then
            uxFilterPanelToolStrip.Visible = con.Enabled
        End If
    End Sub

    ''' <summary>
    ''' The sender only has to be a Control; the visibility itself is read from the current child,
    ''' not from the sender.
    ''' </summary>
    Private Sub OnToolStripVisibleChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim con As Control = TryCast(sender, Control)

        If Not con Is Nothing Then
            If Not m_childToolStrip Is Nothing Then
                uxToolStrip.Visible = m_childToolStrip.ToolStripVisible
            End If
        End If

    End Sub

#End Region    '  Events

End Class
