Imports System.Globalization
Imports System.IO
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty
Imports EltaVex.QuickQuote.UserInterface
Imports NLog
Imports Skybound.VisualStyles

Namespace My
    Partial Friend Class MyApplication

#Region "Constant and Readonly Variables"
        Private Shared VSContext As VisualStyleContext
#End Region

#Region "Variables"
        ''' <summary>
        ''' If an exception escapes before Startup assigns this, the unhandled-exception handler's
        ''' Try swallows the failure and no dialog appears.
        ''' </summary>
        Private Shared m_logger As Logger
#End Region

#Region "Constructors"
        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            ' A second launch is handed to the running instance, so its switches never reach the
            ' Startup handler.
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub
#End Region

#Region "Event Methods"

        ''' <summary>
        ''' Each step swallows its own failure, so a failed compaction still lets the temp folder be
        ''' removed and closing never shows an error.
        ''' </summary>
        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            Try
                With QQContainer.OrderEngine.QuotesDbConnection
                    If .ShouldCompact = True Then
                        .DatabaseMode = EltaVex.QuickQuote.DatabaseModeTypes.ReadWrite
                        .Compact(False, 3)
                    End If
                End With
            Catch
                'Not worried, don't show an error at this point in the process
                'We have bigger fish to fry like giving the user the ability to shutdown
            End Try
            ' The delete is recursive; a missing folder throws, which the Catch absorbs.
            Try
                'Delete temp folder for active user
                Directory.Delete(QQContainer.Configuration.ApplicationTempFolder, True)

            Catch ex As Exception
                'If this clean up fails, we don't want to pop up error dialogs to
                'the user while the app is closing
            End Try

        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim aDebugMode As Boolean = False
            ' With no log: switch this keeps the enum's zero value.
            Dim aDebugLevel As ErrorLoggingLevel
            Dim aAttributerTestScriptFile As String = String.Empty
            Dim aAttributerTestReportFolder As String = String.Empty
            Dim aApplicationMaintenanceCheck As Boolean = False
            Dim aSaveRelationshipDefinitions As Boolean = False
            Dim aSaveFormulaDefinitions As Boolean = False
            Dim aSaveDrawings As Boolean = False
            Dim aSavePrices As Boolean = False
            Dim aSavePriceFilesAndRestootLastConfiguration As Boolean = False

            'Give NLog the second-stage initialization logic when the application is starting
            NLog.Config.ConfigurationItemFactory.Default.LayoutRenderers.RegisterDefinition("QuickQuoteAppDataFolder", GetType(AppDataFolderNLogLayout))
            ' Both names map to the same renderer, so either one renders the container's
            ' application data folder.
            NLog.Config.ConfigurationItemFactory.Default.LayoutRenderers.RegisterDefinition("AutoUpdaterAppDataFolder", GetType(AppDataFolderNLogLayout))

            ' Initialize logger
            ' Note: The GetLogger call must be made after NLog's initialization, otherwise an empty Logger will be assigned to this member and will not be updated at a later time.
            m_logger = LogManager.GetCurrentClassLogger()

            'Process command line parameters
            For Each sCL In e.CommandLine

                ' The first matching case wins and unmatched switches are ignored; if several log:
                ' switches are given, the last one decides the level.
                Select Case True
                    Case String.Equals(sCL, "D", StringComparison.OrdinalIgnoreCase)   'development mode
                        aDebugMode = True

                    Case String.Equals(sCL, "log:error", StringComparison.OrdinalIgnoreCase)   'logging level
                        aDebugLevel = EltaVex.QuickQuote.ErrorLoggingLevel.Errors

                    Case String.Equals(sCL, "log:warn", StringComparison.OrdinalIgnoreCase)   'logging level
                        aDebugLevel = EltaVex.QuickQuote.ErrorLoggingLevel.Warnings

                    Case String.Equals(sCL, "log:info", StringComparison.OrdinalIgnoreCase)   'logging level
                        aDebugLevel = EltaVex.QuickQuote.ErrorLoggingLevel.Info

                    Case String.Equals(sCL, "log:debug", StringComparison.OrdinalIgnoreCase)   'logging level
                        aDebugLevel = EltaVex.QuickQuote.ErrorLoggingLevel.Debug

                    Case String.Equals(sCL, "T", StringComparison.OrdinalIgnoreCase)   'use TEST configuration
                        aApplicationMaintenanceCheck = True

                    Case sCL.StartsWith("TSF=", StringComparison.OrdinalIgnoreCase)
                        ' Mid skips the four-character prefix and every quote is removed, so
                        ' TSF="C:\a b.txt" yields C:\a b.txt.
                        aAttributerTestScriptFile = Mid(sCL, 5)
                        aAttributerTestScriptFile = Replace(aAttributerTestScriptFile, Chr(34), "")

                    Case sCL.StartsWith("TDF=", StringComparison.OrdinalIgnoreCase)
                        aAttributerTestReportFolder = Mid(sCL, 5)
                        aAttributerTestReportFolder = Replace(aAttributerTestReportFolder, Chr(34), "")

                    Case String.Equals(sCL, "TAS", StringComparison.OrdinalIgnoreCase)
                        aSaveRelationshipDefinitions = True

                    Case String.Equals(sCL, "TFD", StringComparison.OrdinalIgnoreCase)
                        aSaveFormulaDefinitions = True

                    Case String.Equals(sCL, "TSD", StringComparison.OrdinalIgnoreCase)
                        aSaveDrawings = True

                    Case String.Equals(sCL, "TP", StringComparison.OrdinalIgnoreCase)
                        aSavePrices = True

                    Case String.Equals(sCL, "TPI5", StringComparison.OrdinalIgnoreCase)
                        aSavePriceFilesAndRestootLastConfiguration = True
                End Select

            Next

            'Intitializing the data access layers (enterprise, control file, and user data file
            'depends on User Settings
            If Global.EltaVex.QuickQuote.StartUp.InitializeContainer(aDebugLevel, aDebugMode, aApplicationMaintenanceCheck, aAttributerTestScriptFile, aAttributerTestReportFolder,
                                           aSaveRelationshipDefinitions, aSaveFormulaDefinitions, aSaveDrawings, aSavePrices, aSavePriceFilesAndRestootLastConfiguration) = False Then
                ' Cancelling Startup ends the application without creating a main form or running
                ' the message loop.
                e.Cancel = True

            'Show the appropriate startup dialog...register or start up
            ElseIf aApplicationMaintenanceCheck = False Then

                Using fInfo As New FRegistrationInfo
                    ' Registration is shown only when ShowUserRegistration(False) returns True;
                    ' the main form is created either way.
                    If fInfo.ShowUserRegistration(False) Then fInfo.ShowDialog()
                End Using

                ' With ShutdownStyle AfterMainFormCloses, closing this form ends the application.
                My.Application.MainForm = New FMain
            Else 'aApplicationMaintenanceCheck = True

                ' The test runs only when both TSF and TDF are given; T alone initializes and then
                ' exits.
                If (String.IsNullOrEmpty(aAttributerTestScriptFile) = False) AndAlso
                    (String.IsNullOrEmpty(aAttributerTestReportFolder) = False) Then

                    QQContainer.Attributer.RunAttributerTest(aAttributerTestScriptFile, aAttributerTestReportFolder,
                                                                    aSaveRelationshipDefinitions, aSaveFormulaDefinitions, aSaveDrawings,
                                                                    aSavePrices, aSavePriceFilesAndRestootLastConfiguration)

                End If
                ' Maintenance mode always cancels startup, whether or not a test ran.
                e.Cancel = True
            End If

            'Initialize the VisualStyleContext for use with
            'UxTheme-aware controls. Do this here because we
            'want it to be available throughout the entire
            'application, not tied to a single form.
            VSContext = VisualStyleContext.Create()

            'Configure the ToolStrip rendering mode
            ToolStripManager.RenderMode = ToolStripManagerRenderMode.Professional

        End Sub

        ''' <summary>
        ''' Any failure while logging or showing the message is swallowed so the handler never
        ''' throws; ExitApplication keeps its default, so the application closes afterwards.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Try
                ' log the error and show the user a generic error dialog
                m_logger.FatalException("Unhandled error in Quick Quote.", e.Exception)

                ' The resource text receives a line break as its first argument and the exception
                ' message as its second.
                Dim msg As String = String.Format(Resources.TheFollowingUnexpectedErrorOccurredQuickQuoteWillNowShutDown, vbCrLf, e.Exception.Message)

                MsgBox(msg)
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' True when any qqautoupdate process runs from under the temp path, or when its module
        ''' path fails with native error 5; other Win32 errors propagate to the caller.
        ''' </summary>
        Private Function IsAutoUpdaterInstallingUpdates() As Boolean
            Dim pathToTempFolder As String = Path.GetTempPath()
            For Each autoUpdaterProcess As Process In Process.GetProcessesByName("qqautoupdate")
                Dim pathToProcess As String = String.Empty

                Try
                    pathToProcess = autoUpdaterProcess.MainModule.FileName
                Catch ex As System.ComponentModel.Win32Exception When ex.NativeErrorCode = 5
                    Return True
                End Try

                ' The prefix match ignores case, using the current UI culture.
                If pathToProcess.StartsWith(pathToTempFolder, True, CultureInfo.CurrentUICulture) Then
                    Return True
                End If
            Next

            Return False
        End Function

#End Region

#Region "Form Override Methods"
        <Global.System.Diagnostics.DebuggerStepThrough()> _
        Protected Overrides Sub OnCreateMainForm()
            ' My.Forms creates the default instance on first access.
            Me.MainForm = My.Forms.MainFormPlaceHolder
        End Sub
#End Region

    End Class

End Namespace
