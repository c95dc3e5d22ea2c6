' Adapts an OleDb connection to a Jet database file to the IJwDbConnection interface.
' OpenConnection must run first: it builds the connection string, creates or reuses the single
' OleDbConnection in m_conn, and records the path and mode that the command, transaction and
' execute methods depend on. Parameters are declared with the Add...ToCommand methods and filled
' by name in the Execute methods, from alternating name/value arrays passed to SetParameters.
' GetConnectionList briefly closes m_conn to query the user roster over ADODB and then reopens it,
' and Dispose closes and releases the connection.
Imports System.Data
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.Interfaces

Namespace Data
    ''' <summary>
    ''' Subclasses reach the OleDbConnection, path and mode through the protected members, and can
    ''' replace OpenConnection since it is Overridable.
    ''' </summary>
    Public Class AccessDbConnection
        Implements IJwDbConnection, IDisposable

#Region " Private Constants "
        ' This GUID represents the UserRoster schema defined for Jet/ACE 
        Private Const JET_SCHEMA_USERROSTER As String = "{947bb102-5d43-11d1-bdbf-00c04fb92675}"
#End Region

#Region " Private Data Members "
        ''' <summary>
        ''' Nothing until the first OpenConnection; later opens reuse this same object with a new
        ''' connection string.
        ''' </summary>
        Private m_conn As OleDbConnection = Nothing
        ''' <summary>
        ''' Empty until an open succeeds; GetConnectionList reopens the database from this path.
        ''' </summary>
        Private m_dbPath As String = String.Empty
        ''' <summary>
        ''' SingleUser after an exclusive open, MultiUser otherwise; CloseConnection does not reset
        ''' it.
        ''' </summary>
        Private m_dbMode As DatabaseModeTypes

        Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
#End Region

#Region " Public Properties "
        Protected ReadOnly Property DatabaseMode() As DatabaseModeTypes
            Get
                Return Me.m_dbMode
            End Get
        End Property

        Protected ReadOnly Property DatabasePath() As String
            Get
                Return Me.m_dbPath
            End Get
        End Property
#End Region

#Region " Private Functions "
        ''' <summary>
        ''' Leaves m_conn allocated so OpenConnection can reuse it; a missing or already closed
        ''' connection is left as it is.
        ''' </summary>
        Protected Sub CloseConnection()
            If Me.m_conn IsNot Nothing AndAlso Me.m_conn.State <> ConnectionState.Closed Then Me.m_conn.Close()
        End Sub

        Private Sub SetParameters(ByVal command As OleDbCommand, ByVal paramsAndValues() As Object)
            ' If we have parameters and values, set them up
            If paramsAndValues IsNot Nothing Then

                ' Cycle through the parameters, and set accordingly
                Dim param As IDataParameter
                Dim valueObj As Object
                For index As Integer = 1 To paramsAndValues.Length - 1 Step 2
                    ' Get the parameter
                    param = command.Parameters(CStr(paramsAndValues(index - 1)))

                    ' Check if it's a string
                    ' Otherwise, check the value to see if it's a Guid.
                    '     Since Guids are value types, we're forced to handle
                    '     assignment to a parameter object.
                    ' If it's not a string or a Guid, check if the value is
                    '     nothing (NULL).
                    ' If not NULL, then simply try to assign the value.
                    ' If the variable is NULL and the parameter accepts NULLs, 
                    '     set the value to DBNull.Value.
                    ' Otherwise, the variable is NULL and the parameter doesn't 
                    '     accept NULLs, so set it to an empty string.
                    valueObj = paramsAndValues(index)
                    If TypeOf (valueObj) Is String Then
                        DbCommandFunctions.SetParameterValue(param, CStr(valueObj))
                    ElseIf TypeOf (paramsAndValues(index)) Is Guid Then
                        DbCommandFunctions.SetParameterValue(param, CType(valueObj, Guid))
                    ElseIf valueObj IsNot Nothing Then
                        param.Value = valueObj
                    Else
                        ' No value was supplied for this parameter
                        ' If it can be null, then set the value to DbNull
                        If param.IsNullable Then
                            param.Value = DBNull.Value
                        Else
                            ' Otherwise, set it to String.Empty for now
                            param.Value = String.Empty
                        End If
                    End If
                Next
            End If
        End Sub
#End Region

#Region " Public Functions "
        ''' <summary>
        ''' The file check runs before the connection is touched, so a missing file throws
        ''' FileNotFoundException and leaves any current connection open and m_dbPath unchanged.
        ''' </summary>
        Public Overridable Sub OpenConnection(ByVal dbPath As String, ByVal dbPwd As String, ByVal openExclusive As Boolean, ByVal openReadOnly As Boolean)
            ' Make sure we have a database file
            If Not IO.File.Exists(dbPath) Then
                Throw New IO.FileNotFoundException("The specified database does not exist.", dbPath)
            End If

            ' Set the db path in a way to restore the original if open fails
            Me.m_dbPath = String.Empty

            ' Build the connection string
            Dim connString As String
            ' dbPwd becomes its own segment after Data Source, so it is taken as a complete
            ' keyword=value fragment. Read-only applies only together with exclusive: openReadOnly
            ' alone still opens ReadWrite|Share Deny None.
            If openExclusive AndAlso openReadOnly Then
                connString = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};{1};Mode=Read|Share Exclusive;User Id=Admin;Password=;", dbPath, dbPwd)
            ElseIf openExclusive Then
                connString = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};{1};Mode=Share Exclusive;User Id=Admin;Password=;", dbPath, dbPwd)
            Else
                connString = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};{1};Mode=ReadWrite|Share Deny None;User Id=Admin;Password=;", dbPath, dbPwd)
            End If

            ' Open the connection
            If Me.m_conn Is Nothing Then
                Me.m_conn = New OleDbConnection()
            Else
                Me.CloseConnection()
            End If
            Me.m_conn.ConnectionString = connString
            Me.m_conn.Open()

            ' Flag the database path in case there is a problem
            Me.m_dbPath = dbPath

            ' Flag the database mode
            If openExclusive Then
                Me.m_dbMode = DatabaseModeTypes.SingleUser
            Else
                Me.m_dbMode = DatabaseModeTypes.MultiUser
            End If
        End Sub

        ''' <summary>
        ''' Needs an open connection; while the transaction is pending, OleDb commands on this
        ''' connection must carry it, which CreateCommand(commandText, transaction) arranges.
        ''' </summary>
        Public Function BeginTransaction() As IDbTransaction Implements IJwDbConnection.BeginTransaction
            Return Me.m_conn.BeginTransaction()
        End Function

        ''' <summary>
        ''' Declares a nullable input Date parameter with no value, to be filled later by name; a
        ''' command from another provider throws ArgumentException.
        ''' </summary>
        Public Function AddDateTimeParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String) As IDataParameter Implements IJwDbConnection.AddDateTimeParameterToCommand
            Dim oleDbCommand = TryCast(command, OleDbCommand)
            If oleDbCommand Is Nothing Then
                Throw New ArgumentException("Parameter does not represent an OleDbCommand object", "command")
            End If

            Dim param As New OleDbParameter(parameterName, OleDbType.Date)
            param.Direction = ParameterDirection.Input
            param.IsNullable = True
            oleDbCommand.Parameters.Add(param)
            Return param
        End Function

        Public Function AddLongBinaryParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String) As IDataParameter Implements IJwDbConnection.AddLongBinaryParameterToCommand
            Dim oleDbCommand = TryCast(command, OleDbCommand)
            If oleDbCommand Is Nothing Then
                Throw New ArgumentException("Parameter does not represent an OleDbCommand object", "command")
            End If

            Dim param As New OleDbParameter(parameterName, OleDbType.LongVarBinary)
            param.Direction = ParameterDirection.Input
            param.IsNullable = True
            oleDbCommand.Parameters.Add(param)
            Return param
        End Function

        ''' <summary>
        ''' Unlike the date and binary helpers, this parameter is not nullable, so SetParameters
        ''' writes an empty string when no value is given.
        ''' </summary>
        Public Function AddLongTextParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String) As IDataParameter Implements IJwDbConnection.AddLongTextParameterToCommand
            Dim oleDbCommand = TryCast(command, OleDbCommand)
            If oleDbCommand Is Nothing Then
                Throw New ArgumentException("Parameter does not represent an OleDbCommand object", "command")
            End If

            Dim param As New OleDbParameter(parameterName, OleDbType.LongVarChar)
            param.Direction = ParameterDirection.Input
            param.IsNullable = False
            param.Size = -1
            oleDbCommand.Parameters.Add(param)
            Return param
        End Function

        ''' <summary>
        ''' The type comes from the generic DbType, which OleDbParameter maps to its own OleDbType.
        ''' </summary>
        Public Function AddParameterToCommand(ByVal command As IDbCommand,
                                               ByVal parameterName As String,
                                               ByVal dbType As DbType,
                                               ByVal size As Integer,
                                               ByVal direction As ParameterDirection,
                                               ByVal isNullable As Boolean) As IDataParameter Implements IJwDbConnection.AddParameterToCommand
            Dim oleDbCommand = TryCast(command, OleDbCommand)
            If oleDbCommand Is Nothing Then
                Throw New ArgumentException("Parameter does not represent an OleDbCommand object", "command")
            End If
            Dim param As New OleDbParameter With {
                .DbType = dbType,
                .Direction = direction,
                .IsNullable = isNullable,
                .ParameterName = parameterName,
                .Size = size
            }
            oleDbCommand.Parameters.Add(param)
            Return param
        End Function

        ''' <summary>
        ''' AddWithValue infers the OleDb type from the runtime type of parameterValue.
        ''' </summary>
        Public Function AddParameterWithValueToCommand(ByVal command As IDbCommand, ByVal parameterName As String, ByVal parameterValue As Object) As IDataParameter Implements IJwDbConnection.AddParameterWithValueToCommand
            Dim oleDbCommand = TryCast(command, OleDbCommand)
            If oleDbCommand Is Nothing Then
                Throw New ArgumentException("Parameter does not represent an OleDbCommand object", "command")
            End If
            Return oleDbCommand.Parameters.AddWithValue(parameterName, parameterValue)
        End Function

        ''' <summary>
        ''' Closes m_conn so an ADODB connection can open the same connection string, reads one
        ''' COMPUTER_NAME per roster row, and then reopens m_conn. The reopen passes an empty dbPwd
        ''' in shared read-write mode, so an earlier exclusive or read-only open is not restored,
        ''' and DatabaseMode becomes MultiUser.
        ''' </summary>
        Public Function GetConnectionList() As List(Of String) Implements IJwDbConnection.GetConnectionList

            ' This function extracts all of the Microsoft Access
            ' DB instances that currently have the database open
            ' 
            ' Copied from article posted here:
            ' http://support.microsoft.com/kb/184109

            ' Create a new list
            Dim dbConnections As New List(Of String)

            ' Cache and close our current connection
            Dim connectionString = m_conn.ConnectionString
            CloseConnection()

            ' ADODB Connection Object
            Dim cn As ADODB.Connection
            ' ADODB Recordset
            Dim rs As ADODB.Recordset

            ' ADODB Connection GUID definition
            Dim adGUID As Guid = New Guid("00000514-0000-0010-8000-00AA006D2EA4")

            Dim connString As String
            Dim computerName As String
            cn = New ADODB.Connection()

            ' Open a new connectin to this database.
            ' Call OpenSchema with the GUID schema 
            ' identifier for UserRoster
            cn.ConnectionString = connectionString
            cn.Open()
            ' JET_SCHEMA_USERROSTER selects the provider-specific user roster rowset, which lists
            ' the machines that have the database open.
            rs = cn.OpenSchema(ADODB.SchemaEnum.adSchemaProviderSpecific, , JET_SCHEMA_USERROSTER)

            ' Traverse the Recordset with rs.EOF 
            ' Verbose string extraction of computer names
            Do Until rs.EOF
                connString = CStr(rs.Fields("COMPUTER_NAME").Value)
                ' Strip the nulls if any
                computerName = Left(connString, InStr(1, connString, vbNullChar, vbBinaryCompare) - 1)

                dbConnections.Add(computerName)
                rs.MoveNext()
            Loop
            rs.Close()
            ' Releasing the COM objects frees the recordset and connection now rather than at
            ' garbage collection.
            If Marshal.IsComObject(rs) Then Marshal.ReleaseComObject(rs)
            rs = Nothing

            cn.Close()
            If Marshal.IsComObject(cn) Then Marshal.ReleaseComObject(cn)
            cn = Nothing

            ' Reopen our connection
            OpenConnection(dbPath:=m_dbPath, dbPwd:=String.Empty, openExclusive:=False, openReadOnly:=False)

            Return dbConnections
        End Function

        ''' <summary>
        ''' Interface callers get the connection typed as IDbConnection, while the Protected
        ''' Connection property gives subclasses the same object as an OleDbConnection.
        ''' </summary>
        Private ReadOnly Property IJwDbConnection_Connection() As IDbConnection Implements IJwDbConnection.Connection
            Get
                Return Me.m_conn
            End Get
        End Property

        Protected ReadOnly Property Connection() As OleDbConnection
            Get
                Return Me.m_conn
            End Get
        End Property

        Public ReadOnly Property DatabaseFormat() As DatabaseFormatTypes Implements IJwDbConnection.DatabaseFormat
            Get
                Return DatabaseFormatTypes.Access
            End Get
        End Property

        Public Sub CloseDb() Implements IJwDbConnection.CloseDb
            Me.CloseConnection()
        End Sub

        ''' <summary>
        ''' Every command factory binds to m_conn, so OpenConnection must have run first.
        ''' </summary>
        Public Function CreateCommand() As IDbCommand Implements IJwDbConnection.CreateCommand
            Return Me.m_conn.CreateCommand()
        End Function

        Public Function CreateCommand(ByVal commandText As String) As IDbCommand Implements IJwDbConnection.CreateCommand
            Return CreateCommand(commandText, Nothing)
        End Function

        Public Function CreateCommand(ByVal commandText As String, ByVal transaction As IDbTransaction) As IDbCommand Implements IJwDbConnection.CreateCommand
            Dim command As OleDbCommand = Me.m_conn.CreateCommand()
            command.CommandText = commandText
            command.CommandType = CommandType.Text
            If transaction IsNot Nothing Then
                ' Only an OleDbTransaction is accepted; any other transaction type fails the cast
                ' with InvalidCastException.
                command.Transaction = CType(transaction, OleDbTransaction)
            End If
            Return command
        End Function

        ''' <summary>
        ''' The Using block disposes the command after the statement runs; this overload takes no
        ''' parameter values.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal commandText As String) As Integer Implements IJwDbConnection.ExecuteNonQuery
            Using command As IDbCommand = Me.CreateCommand(commandText)
                Return Me.ExecuteNonQuery(command, Nothing)
            End Using
        End Function

        ''' <summary>
        ''' A command from another provider is not run, and the function returns 0.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal command As IDbCommand, ByVal ParamArray params() As Object) As Integer Implements IJwDbConnection.ExecuteNonQuery
            Dim oleDbCommand = TryCast(command, OleDbCommand)
            If oleDbCommand IsNot Nothing Then
                Me.SetParameters(oleDbCommand, params)
                Return oleDbCommand.ExecuteNonQuery()
            End If
        End Function

        Public Function ExecuteReader(ByVal commandText As String) As IDataReader Implements IJwDbConnection.ExecuteReader
            Using command As IDbCommand = Me.CreateCommand(commandText)
                Return Me.ExecuteReader(command, Nothing)
            End Using
        End Function

        ''' <summary>
        ''' Returns Nothing rather than an empty reader when the query has no rows or the command is
        ''' not OleDb; the empty reader is closed first, so callers check for Nothing and close any
        ''' reader they receive.
        ''' </summary>
        Public Function ExecuteReader(ByVal command As IDbCommand, ByVal ParamArray params() As Object) As IDataReader Implements IJwDbConnection.ExecuteReader
            Dim oleDbCommand = TryCast(command, OleDbCommand)
            Dim reader As OleDbDataReader = Nothing
            If oleDbCommand IsNot Nothing Then
                Me.SetParameters(oleDbCommand, params)
                reader = oleDbCommand.ExecuteReader()
                If Not reader.HasRows Then
                    reader.Close()
                    reader = Nothing
                End If
            End If
            Return reader
        End Function

        Public Function ExecuteScalar(ByVal commandText As String) As Object Implements IJwDbConnection.ExecuteScalar
            Using command As IDbCommand = Me.CreateCommand(commandText)
                Return Me.ExecuteScalar(command, Nothing)
            End Using
        End Function

        ''' <summary>
        ''' Nothing for a non-OleDb command; otherwise whatever OleDbCommand.ExecuteScalar returns
        ''' for the first column of the first row.
        ''' </summary>
        Public Function ExecuteScalar(ByVal command As IDbCommand, ByVal ParamArray params() As Object) As Object Implements IJwDbConnection.ExecuteScalar
            Dim oleDbCommand = TryCast(command, OleDbCommand)
            Dim val As Object = Nothing
            If oleDbCommand IsNot Nothing Then
                Me.SetParameters(oleDbCommand, params)
                val = oleDbCommand.ExecuteScalar()
            End If
            Return val
        End Function

        ''' <summary>
        ''' Permissions are not checked; every table and access type reports True.
        ''' </summary>
        Public Function HasAccessToTable(ByVal tableName As String, ByVal accessType As DbAccessTypes) As Boolean Implements IJwDbConnection.HasAccessToTable
            Return True
        End Function

        ''' <summary>
        ''' Both schema checks pass the live OleDbConnection to DbConnectionFunctions.
        ''' </summary>
        Public Function ColumnExists(ByVal tableName As String, ByVal columnName As String) As Boolean Implements IJwDbConnection.ColumnExists
            Return DbConnectionFunctions.ColumnExists(Me.m_conn, tableName, columnName)
        End Function

        Public Function TableExists(ByVal tableName As String) As Boolean Implements IJwDbConnection.TableExists
            Return DbConnectionFunctions.TableExists(Me.m_conn, tableName)
        End Function
#End Region

#Region " IDisposable Implementation "
        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' Only a disposing call closes and releases the connection, and disposedValue is set
            ' either way, so later calls do nothing.
            If Not Me.disposedValue Then
                If disposing Then
                    If Me.m_conn IsNot Nothing Then
                        CloseConnection()
                        Me.m_conn.Dispose()
                        Me.m_conn = Nothing
                    End If
                End If
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Implementation "
        ''' <summary>
        ''' SuppressFinalize skips finalization because the connection has already been released.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
#End Region

    End Class
End Namespace
