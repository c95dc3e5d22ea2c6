' Wraps one text command on an IJwDbConnection. The constructor creates the command and sets its
' text, and derived classes then bind parameters through the two protected helpers. Callers run
' the command with GetReader, or with GetTable to load every row at once. Disposing releases only
' the command; the connection passed in is never disposed here.
Imports EltaVex.QuickQuote.Interfaces

Namespace DataManagerCommands
Friend Class DataManagerCommandBase
    Implements IDisposable

    Private m_connection As IJwDbConnection = Nothing
    Private m_command As IDbCommand = Nothing

    Public Sub New(connection As IJwDbConnection, commandText As String)

        Me.m_connection = connection
        Me.m_command = connection.CreateCommand()
        Me.m_command.CommandText = commandText
        Me.m_command.CommandType = CommandType.Text

    End Sub

    Public Function GetReader() As System.Data.IDataReader

        Return Me.m_connection.ExecuteReader(Me.m_command)

    End Function

    Public Function GetTable() As DataTable

        Dim returnTable As DataTable = Nothing

        ' GetTable returns Nothing when the connection hands back no reader; otherwise it loads
        ' every row into a new table before the reader is closed.
        Using reader As IDataReader = Me.GetReader()

            If reader IsNot Nothing Then

                returnTable = New DataTable
                returnTable.Load(reader)
                reader.Close()

            End If
        End Using

        Return returnTable

    End Function

    Protected Sub AddParameterWithValue(parameterName As String, value As Object)

        Me.m_connection.AddParameterWithValueToCommand(Me.m_command, parameterName, value)

    End Sub

    Protected Sub AddDateTimeParameterWithValue(parameterName As String, value As Date)

        ' The connection creates the date-time parameter and returns it, and only then is the
        ' value set on it.
        Me.m_connection.AddDateTimeParameterToCommand(Me.m_command, parameterName).Value = value

    End Sub

#Region " IDisposable Support "

    Private disposedValue As Boolean = False

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                If Me.m_command IsNot Nothing Then
                    Me.m_command.Dispose()
                    Me.m_command = Nothing
                End If
            End If
        End If

        ' Set even when disposing is False, so any later Dispose call skips the cleanup.
        Me.disposedValue = True

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
End Namespace
