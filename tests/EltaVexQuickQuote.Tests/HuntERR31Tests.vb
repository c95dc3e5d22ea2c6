Imports EltaVex.QuickQuote.HuntERR31.HuntERR31
Imports NLog
Imports NLog.Targets
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The error chain as the program's handlers use it: each handler hands its place to ErrorIn,
''' which logs it and raises the error again to the caller's handler until a handler ends the chain.
''' </summary>
Public Class HuntERR31Tests

    Private Const QuantityError As Integer = vbObjectError + 513
    Private ReadOnly m_log As New MemoryTarget() With {.Layout = "${message}"}

    Public Sub New()
        Dim config As New Config.LoggingConfiguration()
        config.AddRule(LogLevel.Trace, LogLevel.Fatal, m_log, "HuntERR31")
        LogManager.Configuration = config
    End Sub

    Private Sub Innermost(ByVal quantity As Integer)
        On Error GoTo ErrorHandler
        Err.Raise(QuantityError, "HuntERR31Tests", "The quantity is out of range")
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("HuntERR31Tests.Innermost(quantity)", quantity, 43, Nothing, Nothing, Nothing, Nothing)
    End Sub

    Private Sub Middle(ByVal errorAction As Integer)
        On Error GoTo ErrorHandler
        Dim stepName As String = "pricing"
        Innermost(7)
        Exit Sub
ErrorHandler:
        If ErrMustStop() Then Resume
        ErrorIn("HuntERR31Tests.Middle(errorAction)", errorAction, errorAction, Nothing, "stepName", stepName, Nothing)
    End Sub

    ''' <summary>
    ''' The top handler ends the chain, as the handlers of the forms and of the start do, and
    ''' answers the number of the error that reached it (0 when none did).
    ''' </summary>
    Private Function Top(ByVal errorAction As Integer) As Integer
        On Error GoTo ErrorHandler
        Middle(errorAction)
        Return 0
ErrorHandler:
        If ErrMustStop() Then Resume
        Dim number As Integer = Err.Number
        ErrorIn("HuntERR31Tests.Top", Nothing, HuntERR31.HuntERR31.ErrAction.EA_NORERAISE, Nothing, Nothing, Nothing, Nothing)
        Return number
    End Function

    <Fact>
    Public Sub AnErrorThreeCallsDeepReachesTheTopHandlerWithEachPlaceLogged()
        Assert.Equal(QuantityError, Top(43))

        Assert.Equal("The quantity is out of range", ErrOrigDescription)
        Assert.Equal(3, m_log.Logs.Count)
        Assert.Contains("HuntERR31Tests.Innermost(quantity) with 7", m_log.Logs(0))
        Assert.Contains("HuntERR31Tests.Middle(errorAction) with 43 where stepName = pricing", m_log.Logs(1))
        Assert.Contains("HuntERR31Tests.Top", m_log.Logs(2))
        Assert.All(m_log.Logs, Sub(line) Assert.Contains("The quantity is out of range", line))
        Dim report As String = ErrReport
        Assert.True(report.IndexOf("Innermost") < report.IndexOf("Middle") AndAlso report.IndexOf("Middle") < report.IndexOf("Top"))
    End Sub

    <Fact>
    Public Sub NoReraiseEndsTheChainAtThatHandler()
        Assert.Equal(0, Top(ENUM_ERROR_ACTION.EA_NORERAISE))

        Assert.Equal(2, m_log.Logs.Count)
        Assert.DoesNotContain(m_log.Logs, Function(line) line.Contains("HuntERR31Tests.Top"))
    End Sub

    <Fact>
    Public Sub AnErrorAfterAnEndedChainStartsItsOwnReport()
        Top(43)
        Top(43)

        Assert.Equal(6, m_log.Logs.Count)
        Assert.Equal(1, CountOf(ErrReport, "Innermost"))
    End Sub

    Private Shared Function CountOf(ByVal text As String, ByVal part As String) As Integer
        Return (text.Length - text.Replace(part, String.Empty).Length) \ part.Length
    End Function

End Class
