Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The texts of the panel of one update, read from I18nUpdatePanel.resx.
    ''' </summary>
    Friend Class I18nUpdatePanel

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.QQAutoUpdater.I18nUpdatePanel", GetType(I18nUpdatePanel).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property AnErrorOccurredWhileRetrievingTheUpdateFile() As String
            Get
                Return ResourceManager.GetString("AnErrorOccurredWhileRetrievingTheUpdateFile", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property Catalog_0_Update_1_() As String
            Get
                Return ResourceManager.GetString("Catalog_0_Update_1_", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property QuickQuoteCoreUpdate_0_() As String
            Get
                Return ResourceManager.GetString("QuickQuoteCoreUpdate_0_", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisUpdateHasBeenSuccessfullyDownloaded() As String
            Get
                Return ResourceManager.GetString("ThisUpdateHasBeenSuccessfullyDownloaded", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisUpdateIsCriticalAndWillBeInstalledWhenQuickQuoteShutsDown() As String
            Get
                Return ResourceManager.GetString("ThisUpdateIsCriticalAndWillBeInstalledWhenQuickQuoteShutsDown", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisUpdateWasInstalledSuccessfully() As String
            Get
                Return ResourceManager.GetString("ThisUpdateWasInstalledSuccessfully", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisUpdateWasNotInstalledSuccessfullyPleaseContactELTAVEXQuickQuoteTechnicalSupport() As String
            Get
                Return ResourceManager.GetString("ThisUpdateWasNotInstalledSuccessfullyPleaseContactELTAVEXQuickQuoteTechnicalSupport", Culture)
            End Get
        End Property
    End Class
End Namespace
