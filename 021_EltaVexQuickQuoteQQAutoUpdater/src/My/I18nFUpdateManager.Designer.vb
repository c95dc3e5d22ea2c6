Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The texts of the update manager window, read from I18nFUpdateManager.resx.
    ''' </summary>
    Friend Class I18nFUpdateManager

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.QQAutoUpdater.I18nFUpdateManager", GetType(I18nFUpdateManager).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property AConnectionToTheUpdateServerCouldNotBeEstablished() As String
            Get
                Return ResourceManager.GetString("AConnectionToTheUpdateServerCouldNotBeEstablished", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property Cancel() As String
            Get
                Return ResourceManager.GetString("Cancel", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckingForUpdates() As String
            Get
                Return ResourceManager.GetString("CheckingForUpdates", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property Close() As String
            Get
                Return ResourceManager.GetString("Close", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property DownloadError() As String
            Get
                Return ResourceManager.GetString("DownloadError", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property YouMustBeAnAdmin() As String
            Get
                Return ResourceManager.GetString("YouMustBeAnAdmin", Culture)
            End Get
        End Property

        Friend Shared ReadOnly Property YourSoftwareIsUpToDate() As String
            Get
                Return ResourceManager.GetString("YourSoftwareIsUpToDate", Culture)
            End Get
        End Property
    End Class
End Namespace
