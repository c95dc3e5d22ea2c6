Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The texts of the tray icon, read from I18nNotifyIconHost.resx.
    ''' </summary>
    Friend Class I18nNotifyIconHost

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.QQAutoUpdater.I18nNotifyIconHost", GetType(I18nNotifyIconHost).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ClickHereToInstall() As String
            Get
                Return ResourceManager.GetString("ClickHereToInstall", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property CloseQuickQuoteToInstallUpdates() As String
            Get
                Return ResourceManager.GetString("CloseQuickQuoteToInstallUpdates", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property DownloadingQuickQuoteUpdates_0_PercentComplete() As String
            Get
                Return ResourceManager.GetString("DownloadingQuickQuoteUpdates_0_PercentComplete", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELTAVEXQuickQuoteUpdatesAreAvailable() As String
            Get
                Return ResourceManager.GetString("ELTAVEXQuickQuoteUpdatesAreAvailable", Culture)
            End Get
        End Property
    End Class
End Namespace
