Imports System.Text
Imports NLog

Namespace HuntERR31
    ''' <summary>
    ''' The error chain of the On Error handlers. Each handler calls ErrorIn with its place and
    ''' arguments: the place is logged and added to the error's report, and the error is raised
    ''' again to the caller's own handler, until a handler that passes EA_NORERAISE ends the chain.
    ''' The top handler then shows or saves the report (ErrReport, ErrSaveToLogger).
    ''' </summary>
    Public Module HuntERR31

        ''' <summary>
        ''' What ErrorIn does after logging the place. Callers also pass the plain numbers 42
        ''' (EA_NORERAISE) and 43 or 59 (EA_DEFAULT): the lowest bit, EA_RERAISE, raises again.
        ''' </summary>
        Public Enum ENUM_ERROR_ACTION
            EA_RERAISE = 1
            EA_NORERAISE = 42
            EA_DEFAULT = 43
        End Enum

        ''' <summary>
        ''' The short name some handlers use for ENUM_ERROR_ACTION.
        ''' </summary>
        Public NotInheritable Class ErrAction
            Public Const EA_RERAISE As ENUM_ERROR_ACTION = ENUM_ERROR_ACTION.EA_RERAISE
            Public Const EA_NORERAISE As ENUM_ERROR_ACTION = ENUM_ERROR_ACTION.EA_NORERAISE
            Public Const EA_DEFAULT As ENUM_ERROR_ACTION = ENUM_ERROR_ACTION.EA_DEFAULT
        End Class

        Public Const EA_RERAISE As ENUM_ERROR_ACTION = ENUM_ERROR_ACTION.EA_RERAISE
        Public Const EA_NORERAISE As ENUM_ERROR_ACTION = ENUM_ERROR_ACTION.EA_NORERAISE
        Public Const EA_DEFAULT As ENUM_ERROR_ACTION = ENUM_ERROR_ACTION.EA_DEFAULT

        Private ReadOnly m_logger As Logger = LogManager.GetLogger("HuntERR31")

        ' One chain per thread: the error that started it and the places it went through.
        <ThreadStatic> Private m_chainOpen As Boolean
        <ThreadStatic> Private m_number As Integer
        <ThreadStatic> Private m_source As String
        <ThreadStatic> Private m_description As String
        <ThreadStatic> Private m_report As StringBuilder
        ' What ErrPreserve saved.
        <ThreadStatic> Private m_savedNumber As Integer
        <ThreadStatic> Private m_savedSource As String
        <ThreadStatic> Private m_savedDescription As String

        ''' <summary>
        ''' True only under a debugger: it breaks there, and the handler's Resume then runs the
        ''' failing statement again. Without a debugger the handler goes on to ErrorIn.
        ''' </summary>
        Public Function ErrMustStop() As Boolean
            If Not Debugger.IsAttached Then Return False
            Debugger.Break()
            Return True
        End Function

        ''' <summary>
        ''' Logs the place of the current error with its arguments and local values, adds it to
        ''' the error's report, and raises the error again unless the action says the chain ends.
        ''' </summary>
        Public Sub ErrorIn(ByVal location As String,
                           Optional ByVal params As Object = Nothing,
                           Optional ByVal errorAction As Integer = ENUM_ERROR_ACTION.EA_DEFAULT,
                           Optional ByVal SqlDb As Object = Nothing,
                           Optional ByVal localNames As String = Nothing,
                           Optional ByVal localValues As Object = Nothing,
                           Optional ByVal reserved As Object = Nothing)
            Dim number As Integer = Err.Number
            ' A raised chain comes back with its own number; anything else starts a new chain.
            If Not m_chainOpen OrElse number <> m_number Then
                m_number = number
                m_source = Err.Source
                m_description = Err.Description
                m_report = New StringBuilder()
                m_report.AppendFormat("Error {0}: {1}", m_number, m_description).AppendLine()
                If Erl() <> 0 Then m_report.AppendFormat("Line {0}", Erl()).AppendLine()
            End If

            Dim place As String = "in " & location & FormatValues(" with ", params)
            If Not String.IsNullOrEmpty(localNames) Then place &= FormatValues(" where " & localNames & " = ", localValues)
            m_report.AppendLine(place)
            m_logger.Error("Error {0} ({1}) {2}", m_number, m_description, place)

            m_chainOpen = (errorAction And ENUM_ERROR_ACTION.EA_RERAISE) <> 0
            If m_chainOpen Then Err.Raise(m_number, m_source, m_description)
        End Sub

        Private Function FormatValues(ByVal prefix As String, ByVal values As Object) As String
            If values Is Nothing Then Return String.Empty
            Dim items As IEnumerable(Of Object) = If(TypeOf values Is Object(), DirectCast(values, Object()), {values})
            Return prefix & String.Join(", ", items.Select(Function(v) If(v Is Nothing, "Nothing", v.ToString())))
        End Function

        ''' <summary>
        ''' Keeps the current error so that a handler can run other code (a dialog) and still
        ''' report the original through ErrRestore.
        ''' </summary>
        Public Sub ErrPreserve()
            m_savedNumber = Err.Number
            m_savedSource = Err.Source
            m_savedDescription = Err.Description
        End Sub

        Public Sub ErrRestore()
            Err.Number = m_savedNumber
            Err.Source = m_savedSource
            Err.Description = m_savedDescription
        End Sub

        ''' <summary>
        ''' Writes the whole report of the last chain to the log.
        ''' </summary>
        Public Sub ErrSaveToLogger()
            m_logger.Error(ErrReport)
        End Sub

        ''' <summary>
        ''' Raises the given error again, the report as its text, so that the caller handles it.
        ''' </summary>
        Public Sub ErrContinue(ByVal number As Integer, ByVal report As String)
            m_chainOpen = False
            Err.Raise(number, m_source, report)
        End Sub

        ''' <summary>
        ''' The error that started the last chain, or the current error when none did.
        ''' </summary>
        Public ReadOnly Property ErrNumber As Integer
            Get
                Return If(m_report Is Nothing, Err.Number, m_number)
            End Get
        End Property

        Public ReadOnly Property ErrOrigDescription As String
            Get
                Return If(m_report Is Nothing, Err.Description, m_description)
            End Get
        End Property

        Public ReadOnly Property ErrOrigSource As String
            Get
                Return If(m_report Is Nothing, Err.Source, m_source)
            End Get
        End Property

        ''' <summary>
        ''' The error and every place it passed through, innermost first.
        ''' </summary>
        Public ReadOnly Property ErrReport As String
            Get
                Return If(m_report Is Nothing, String.Empty, m_report.ToString())
            End Get
        End Property

    End Module
End Namespace
