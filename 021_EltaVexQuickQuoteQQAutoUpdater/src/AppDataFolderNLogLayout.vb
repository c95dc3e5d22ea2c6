Imports System.IO
Imports System.Text
Imports NLog.Layouts
Imports NLog.LayoutRenderers

''' <summary>
''' A custom nlog layout for using with NLog configuration files.
''' It renders the user's application data folder so that log files can be placed there.
''' </summary>
''' <seealso cref="LayoutRenderer" />
Public Class AppDataFolderNLogLayout
    Inherits LayoutRenderer

    Private m_appDataFolder As String = String.Empty

    Private Sub GetApplicationDataFolder()
        ' The folder is resolved once per renderer instance and then reused for every later
        ' log event.
        If m_appDataFolder.Length > 0 Then Return

        Dim RelativeFolderPath As String = String.Empty
        ' Combining with an empty relative path returns the roaming application data folder
        ' unchanged.
        m_appDataFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), RelativeFolderPath)
    End Sub

    Protected Overrides Sub Append(ByVal builder As StringBuilder, ByVal logEvent As NLog.LogEventInfo)
        GetApplicationDataFolder()
        builder.Append(m_appDataFolder)
    End Sub

End Class
