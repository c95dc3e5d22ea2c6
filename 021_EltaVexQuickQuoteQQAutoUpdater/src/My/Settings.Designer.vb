Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' The application settings of the updater. The update service address is read by the
    ''' QQUpdateWS.QQUpdater client; QQAutoUpdate.exe.config may point it elsewhere.
    ''' </summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),
         Global.System.Configuration.DefaultSettingValueAttribute("https://quickquoteupdate.example/QQUpdater.asmx")>
        Public ReadOnly Property QuickQuote_Updater_QQUpdateWS_QQUpdater() As String
            Get
                Return CType(Me("QuickQuote_Updater_QQUpdateWS_QQUpdater"), String)
            End Get
        End Property
    End Class
End Namespace
