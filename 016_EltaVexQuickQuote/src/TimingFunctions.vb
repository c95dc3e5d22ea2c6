' Writes one performance timing record per call as an NLog Info entry. The record is a single line
' of comma-separated, double-quoted fields in a fixed order, shaped like a CSV row.
Imports NLog
Imports System.Text


Public NotInheritable Class TimingFunctions

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Write the Timing data for performance tracking.
    ''' </summary>
    ''' <param name="elapsedTime">Provided to the call so we can display the timeInMiliseconds paramater.</param>
    ''' <param name="message">The function name and any additional parameters data being passed.</param>
    Public Shared Sub WriteInfo(ByVal loggerName As String, ByVal elapsedTime As TimeSpan, ByVal message As String,
                                ByVal quoteNumber As String, ByVal lineNumber As Integer, ByVal mullLineNumber As Integer,
                                ByVal mullPosition As String, ByVal catalogName As String, ByVal entity As String,
                                ByVal genericDescription As String, ByVal genericName As String)


        ' The logger name gets ".Timing" appended, e.g. "Pricing" becomes "Pricing.Timing", so
        ' NLog rules can route timing records apart from the caller's other log output.
        Dim logger As Global.NLog.Logger = Global.NLog.LogManager.GetLogger(loggerName + ".Timing")

        Dim timingStringBuilder As StringBuilder = New StringBuilder()
        ' Elapsed time is written in milliseconds with two decimals, e.g. 1.23456 seconds becomes
        ' "1234.56".
        timingStringBuilder.AppendFormat("""{0:0.00}"",", elapsedTime.TotalMilliseconds)
        timingStringBuilder.AppendFormat("""{0}"",", message)
        timingStringBuilder.AppendFormat("""{0}"",", quoteNumber)
        timingStringBuilder.AppendFormat("""{0}"",", lineNumber)
        timingStringBuilder.AppendFormat("""{0}"",", mullLineNumber)
        timingStringBuilder.AppendFormat("""{0}"",", mullPosition)
        timingStringBuilder.AppendFormat("""{0}"",", catalogName)
        timingStringBuilder.AppendFormat("""{0}"",", entity)
        timingStringBuilder.AppendFormat("""{0}"",", genericDescription)
        ' The last field ends with a space instead of a comma, closing the row.
        timingStringBuilder.AppendFormat("""{0}"" ", genericName)

        logger.Info(timingStringBuilder.ToString())
        timingStringBuilder = Nothing
    End Sub


End Class
