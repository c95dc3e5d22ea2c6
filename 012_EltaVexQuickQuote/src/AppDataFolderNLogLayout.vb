Option Explicit On
Option Strict On

Imports System
Imports System.Linq
Imports System.Text
Imports NLog
Imports NLog.Layouts
Imports NLog.Targets.FileTarget
Imports EltaVex.QuickQuote.MyQuickQuoteContainerProperty

''' <summary>
''' Dynamically returns the application data folder for the message being logged.
''' </summary>
Public Class AppDataFolderNLogLayout
    Inherits NLog.LayoutRenderers.LayoutRenderer

#Region "Instance Variables"
    ''' <summary>
    ''' Stays empty until the container configuration is available; once filled it is cached and
    ''' never read again.
    ''' </summary>
    Private m_appDataFolder As String = String.Empty
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' While the container or its configuration is missing, the cache stays empty and each later
    ''' log event tries again, rendering an empty string meanwhile.
    ''' </summary>
    Private Sub GetApplicationDataFolder()
        If m_appDataFolder.Length > 0 Then
            Return
        End If

        If QQContainer IsNot Nothing AndAlso
           QQContainer.Configuration IsNot Nothing Then
            m_appDataFolder = QQContainer.Configuration.ApplicationDataFolder
        End If
    End Sub
#End Region

#Region "Protected Methods"
    '''<summary>
    '''Renders the specified message adds it to the specified StringBuilder.
    '''</summary>
    Protected Overrides Sub Append(builder As StringBuilder, logEvent As LogEventInfo)
        GetApplicationDataFolder()
        builder.Append(m_appDataFolder)
    End Sub
#End Region

End Class
