' Wraps a data reader of operation log rows so callers can step through them one row at a time.
' InitializeObject must run first to get the reader from g_rDBDriver.GetLogs. Each Read then
' advances the reader and rebuilds the Log property from the current row, and Dispose releases the
' reader.
Imports System.Data
Imports EltaVex.QuickQuote.DataReaderFunctions
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Friend Class OperationLogList

    Implements System.IDisposable
    Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IOperationLogList

    ''' <summary>
    ''' Set only by InitializeObject; while it is Nothing, Read returns False.
    ''' </summary>
    Private m_rdr As IDataReader
    ''' <summary>
    ''' Holds the row from the most recent successful Read; it stays Nothing until then and keeps
    ''' the last row once Read returns False.
    ''' </summary>
    Private m_log As IOperationLog

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag makes repeated Dispose calls harmless, because the reader is disposed at most
        ' once.
        If Not Me.disposedValue Then
            If disposing Then
                If m_rdr IsNot Nothing Then
                    m_rdr.Dispose()
                    m_rdr = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub


    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public ReadOnly Property Log As IOperationLog Implements IOperationLogList.Log
        Get
            Return m_log
        End Get
    End Property

    Public Function Read() As Boolean Implements EltaVex.QuickQuote.Interfaces.OrderEngine.IOperationLogList.Read

        On Error GoTo eh

        Dim rVal = False

        If m_rdr IsNot Nothing Then
            rVal = m_rdr.Read()

            If rVal = True Then
                ' A new object is built for each row, so a Log reference taken earlier is not
                ' overwritten by the next Read.
                Dim tmpLog As New OperationLog

                With tmpLog
                    .LogID = GetIntegerFromDataReader(m_rdr, "LogID")
                    .LogDate = GetDateFromDataReader(m_rdr, "LogDate")
                    .Salesman = GetStringFromDataReader(m_rdr, "Salesman")
                    .QuoteNumber = GetStringFromDataReader(m_rdr, "QuoteNumber")
                    .CatalogID = GetStringFromDataReader(m_rdr, "CatalogID")
                    .OpType = GetStringFromDataReader(m_rdr, "OpType")
                    .OpSuccessful = GetBooleanFromDataReader(m_rdr, "Success")
                End With

                m_log = tmpLog
            End If
        End If

        Return rVal

eh:
        ' When ErrMustStop returns True, Resume runs the statement that raised the error again.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("OperationLogList.Read()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    Friend Sub InitializeObject(Optional ByVal filterQuote As String = "")

        On Error GoTo eh

        m_rdr = g_rDBDriver.GetLogs(filterQuote)

        Exit Sub
eh:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("OperationLogList.InitializeObject(filterQuote)", filterQuote, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
