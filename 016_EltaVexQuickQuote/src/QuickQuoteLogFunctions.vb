' Wraps NLog for the application. It finds the path of the file target, lists log files in the
' user's application-data folder, sets the global threshold from an ErrorLoggingLevel and writes
' start and stop banners. It also logs assembly versions and line-item details. ReadableList adds
' a forward cursor to List(Of T): TryGetNextItem advances one item per call until the end, and
' Reset starts the cursor over.
Imports System.IO
Imports System.Reflection
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports NLog
Imports NLog.Config
Imports NLog.Targets
Imports NLog.Layouts

Public NotInheritable Class QuickQuoteLogFunctions

#Region "File Logging"


  Private Shared mLogger As Logger = LogManager.GetCurrentClassLogger()

  Protected Sub New()

  End Sub

  ''' <summary>
  ''' Returns the file path that is configured for file logging
  ''' </summary>
  Public Shared Function GetLogFilePath() As String
    Dim logFilePath As String = String.Empty
    Dim fileTarget As FileTarget = Nothing

    ' Only the first rule that matches "*" and has a target named "file" in any letter case is
    ' used. That target must be a FileTarget, or the DirectCast throws.
    For Each rule As LoggingRule In LogManager.Configuration.LoggingRules
      If rule.NameMatches("*") Then
        For Each t As Target In rule.Targets
          If String.Equals("file", t.Name, StringComparison.OrdinalIgnoreCase) Then
            fileTarget = DirectCast(t, FileTarget)

            Exit For
          End If
        Next
      End If

      If fileTarget IsNot Nothing Then Exit For
    Next

    ' The file name layout is rendered with an empty event, so event-dependent parts such as level
    ' or message have no real values. With no matching target, the function returns String.Empty.
    If fileTarget IsNot Nothing Then
      ' for the purposes of this naive function, we'll just assume the logger name is "*"
      logFilePath = fileTarget.FileName.Render(LogEventInfo.CreateNullEvent())
    End If

    Return logFilePath
  End Function

  ''' <summary>
  ''' Locates the expected log files
  ''' </summary>
  Public Shared Function FindLogFiles() As List(Of String)
    Dim result As New List(Of String)
    Dim appDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

    If Not String.IsNullOrEmpty(appDataFolder) Then
      ' Only top-level files whose names start with QuickQuote and end in .log are matched. A
      ' missing folder gives an empty list rather than an error.
      Dim logFolder As String = Path.Combine(appDataFolder, "Northwind\Quick Quote 2")

      If Directory.Exists(logFolder) Then
        result.AddRange(Directory.GetFiles(logFolder, "QuickQuote*.log"))
      End If
    End If

    Return result
  End Function

#End Region

#Region "Method summary"

  Public Shared Sub EnableLogging(ByVal ieLogLevel As ErrorLoggingLevel)
    ' Trace is the fallback, so a value outside the listed cases logs everything.
    Dim nLogLevel As NLog.LogLevel = LogLevel.Trace

    Select Case ieLogLevel
      Case ErrorLoggingLevel.None
        nLogLevel = LogLevel.Off
      Case ErrorLoggingLevel.Error
        nLogLevel = LogLevel.Error
      Case ErrorLoggingLevel.Warning
        nLogLevel = LogLevel.Warn
      Case ErrorLoggingLevel.Info
        nLogLevel = LogLevel.Info
      Case ErrorLoggingLevel.Debug
        nLogLevel = LogLevel.Debug
      Case ErrorLoggingLevel.Trace
        nLogLevel = LogLevel.Trace
    End Select

    ' GlobalThreshold applies to every logger in the process, not just this class. With None, the
    ' banner lines below are suppressed as well.
    LogManager.GlobalThreshold = nLogLevel

    mLogger.Info(String.Empty)
    mLogger.Info("---------------- Starting MIDEVIO -------------")

    Select Case ieLogLevel
      Case ErrorLoggingLevel.None

      Case ErrorLoggingLevel.Error

      Case ErrorLoggingLevel.Warning

      Case ErrorLoggingLevel.Info

      Case ErrorLoggingLevel.Debug

      Case ErrorLoggingLevel.Trace

    End Select

    mLogger.Info("Logging Level: {0} ({1})", CInt(ieLogLevel), ieLogLevel.ToString())
  End Sub

  Public Shared Sub DisableLogging()
    mLogger.Info("--------------- MIDEVIO Shutting Down ---------------")
    ' Flush writes out buffered entries; it neither shuts NLog down nor changes the threshold.
    LogManager.Flush()
  End Sub

  Public Shared Sub LogAssemblyVersionInfo(logger As Logger, assemblyPath As String)
    If Not File.Exists(assemblyPath) Then
      logger.Info("The assembly '{0}' could not be found.", assemblyPath)
    Else
      ' LoadFile loads the assembly into the current process only to read its version. A file that
      ' exists but is not a valid assembly throws here, because this method has no handler.
      Dim asm As Assembly = Assembly.LoadFile(assemblyPath)

      logger.Info("The assembly '{0}' is version '{1}'.", assemblyPath, asm.GetName.Version.ToString)
    End If
  End Sub

  Public Shared Sub LogLineItemInfo(logger As Logger, lineItem As ILineItem)
    If logger IsNot Nothing Then
      Dim errNumber As Integer = Err.Number ' save the current Error object state in case this causes an error
      Dim errDescription As String = Err.Description
      Dim errSource As String = Err.Source


      If lineItem Is Nothing Then
        logger.Info("LogLineItem Info called, but the LineItem argument was Nothing")
      Else
        logger.Info("Current Line Item Info:{0}", vbCrLf)
        logger.Info("Customer ID: {0}{1}", lineItem.CustomerID, vbCrLf)
        logger.Info("Discount Factor: {0}{1}", lineItem.DiscountFactor, vbCrLf)
        logger.Info("Entity: {0}{1}", lineItem.EntityID, vbCrLf)
        logger.Info("Qty: {0}{1}", lineItem.Quantity, vbCrLf)
        logger.Info("Product Group: {0} Generic: {1}{2}", lineItem.GenericGroupID, lineItem.GenericDescription, vbCrLf)
        logger.Info("IsMullSubLineItem: {0} Order Type: {1}{2}", lineItem.IsMullSublineItem, lineItem.OrderType, vbCrLf)
        logger.Info("Response String: {0}{1}", lineItem.GetResponseString(), vbCrLf)
        logger.Info("Price Report: {0}{1}", lineItem.PriceReport, vbCrLf)
        logger.Info("Pricing Errors: {0}{1}", lineItem.PricingErrors, vbCrLf)

        ' Each sub-line goes through this same method, so its separator lines print before the
        ' parent's closing separator, and deeper nesting recurses further.
        If lineItem.IsMull AndAlso lineItem.MullSubLines IsNot Nothing Then
          For Each subLine As ILineItem In lineItem.MullSubLines
            logger.Info("-------------------------")
            LogLineItemInfo(logger, subLine)
          Next
        End If

        logger.Info("-------------------------")
      End If

      ' put the Err object back where we found it
      Err.Number = errNumber
      Err.Description = errDescription
      Err.Source = errSource
    End If
  End Sub

#End Region

End Class

Public Class ReadableList(Of T)
  Inherits List(Of T)

  ''' <summary>
  ''' -1 marks the position before the first item. TryGetNextItem increments before it reads, so the
  ''' first call returns index 0.
  ''' </summary>
  Private m_currentIndex As Integer = -1
  Private m_currentItem As T = Nothing


  Public ReadOnly Property CurrentItem As T
    Get
      Return m_currentItem
    End Get
  End Property

  Sub Reset()
    m_currentIndex = -1
    m_currentItem = Nothing
  End Sub

  ''' <summary>
  ''' Example: with three items, calls return True for indexes 0, 1 and 2, and False on the fourth.
  ''' Past the end, the index keeps rising on each call and CurrentItem becomes Nothing; only Reset
  ''' brings the cursor back to the start.
  ''' </summary>
  Public Function TryGetNextItem(ByRef item As T) As Boolean
    m_currentIndex += 1

    If m_currentIndex >= Count Then
      m_currentItem = Nothing
      item = Nothing

      Return False
    Else
      m_currentItem = Me(m_currentIndex)

      item = m_currentItem

      Return True
    End If
  End Function

End Class
