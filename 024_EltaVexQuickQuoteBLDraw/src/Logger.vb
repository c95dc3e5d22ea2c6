Imports EltaVex.Attributer.Common
''' <summary>
''' Routes messages to NLog. A message passes only when logging is enabled and its level is at or
''' below the configured level.
''' </summary>
Public Class Logger
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

    Private meLogLevel As ErrorLoggingLevel = ErrorLoggingLevel.Errors                  'using LogLevel.Errors as a default value
    Private mlAppVersionBuild As Integer
    Private mlAppVersionMajor As Integer
    Private mlAppVersionMinor As Integer
    Private mlAppVersionRevision As Integer
    Private mfEnabled As Boolean = False
    Private mintLogFileHandle As Short

    Private mstrLogFileName As String
    Private mstrLogBackupFileName As String
    Private mlngMaxBytes As Integer = 256000                                            'about 250k

    Public Sub LogError(ErrRoutine As String)
        Dim lngErrLine As Integer
        Dim lngErrNum As Integer
        Dim strErrDesc As String
        Dim strErrSource As String
        Dim lngTruncedErrNum As Integer

        '--- It's VERY important to get these values before ON ERROR GOTO, because
        '    they get reset when that is done.
        lngErrLine = Erl()
        lngErrNum = Err.Number
        strErrDesc = Err.Description
        strErrSource = Err.Source
        '--- We keep error numbers standardized to MIDEVIO (custom)
        '    error numbers, to assist in documentation and search-
        '    ability on the web. All MIDEVIO error numbers are negative
        '    in nature, and vary in value by a constant given in 
        '    "errors.bas". VB-generated errors have positive numbers, and
        '    don't vary.
        lngTruncedErrNum = lngErrNum

        ' Set only after Err has been read, so a failure while posting cannot raise out of the
        ' error logger.
        On Error Resume Next

        PostItem(New String("*"c, 40), False, , ErrorLoggingLevel.Errors)
        PostItem("Error Number: " & lngTruncedErrNum, False, , ErrorLoggingLevel.Errors)
        PostItem("Error Descr : " & strErrDesc, False, , ErrorLoggingLevel.Errors)
        PostItem("Error Source: " & strErrSource, False, , ErrorLoggingLevel.Errors)
        PostItem("Error Sub   : " & ErrRoutine, False, , ErrorLoggingLevel.Errors)
        If lngErrLine <> 0 Then PostItem("Error Line  : " & lngErrLine, False, , ErrorLoggingLevel.Errors)    'Erl defaults to 0
        PostItem(New String("*"c, 40), False, , ErrorLoggingLevel.Errors)

        '--- Restore the original values, in case the calling
        '    program wants to look at them.
        Err.Number = lngErrNum
        Err.Description = strErrDesc
        Err.Source = strErrSource
    End Sub

    ''' <summary>
    ''' Any failure while posting disables logging for this instance for good. Later calls then
    ''' return silently.
    ''' </summary>
    Public Sub PostItem(aLogText As String, Optional aPrefixTimeStamp As Boolean = True, Optional aSeparator As String = ",", Optional ieLogLevel As ErrorLoggingLevel = ErrorLoggingLevel.Errors)
        On Error GoTo ErrorPosting                        'default handling of an error condition is just to turn off logging
        ' Disabled is never posted, even when meLogLevel would allow it.
        If mfEnabled And ieLogLevel <> ErrorLoggingLevel.Disabled AndAlso ieLogLevel <= meLogLevel Then

            Select Case ieLogLevel
                Case ErrorLoggingLevel.Debugging
                    m_logger.Debug(aLogText)
                Case ErrorLoggingLevel.Errors
                    m_logger.[Error](aLogText)
                Case ErrorLoggingLevel.Information
                    m_logger.Info(aLogText)
                Case ErrorLoggingLevel.Warnings
                    m_logger.Warn(aLogText)
            End Select

        End If
ExitPosting:
        Exit Sub
ErrorPosting:
        ' an error came up while posting, so logging is turned off
        mfEnabled = False
        Resume ExitPosting
    End Sub

End Class
