' Checks whether a table, or a column within a table, exists by querying the connection's schema
' collections. A missing connection or blank name is logged through NLog and answered with False
' rather than thrown.
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports NLog
Public NotInheritable Class DbConnectionFunctions
#Region " Private Code "
    ''' <summary>
    ''' Shared NLog logger named after this class; it is used for the warnings about invalid
    ''' arguments.
    ''' </summary>
    Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

    Private Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The restriction array leaves catalog and schema open and filters on table and column name,
    ''' so a match in any schema counts; GetSchema needs the connection to be open.
    ''' </summary>
    Public Shared Function ColumnExists(ByVal conn As DbConnection, ByVal tableName As String, ByVal columnName As String) As Boolean
#Region " Validate Parameters "
        If conn Is Nothing Then
            m_logger.Warn("Connection is Nothing.  tableName={0}, columnName={1}", tableName, columnName)
            Return False
        End If

        If String.IsNullOrWhiteSpace(tableName) Then
            m_logger.Warn("tableName is empty.")
            Return False
        End If

        If String.IsNullOrWhiteSpace(columnName) Then
            m_logger.Warn("columnName is empty.  tableName=" & tableName)
            Return False
        End If
#End Region

        ' True when at least one matching column is found.
        Dim result As Boolean = False

        ' Fetch the structure of the table
        Using dt As DataTable = conn.GetSchema("COLUMNS", New String() {Nothing, Nothing, tableName, columnName})
            result = dt.Rows.Count > 0
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Uses the same approach with the TABLES collection, where the third restriction is the table
    ''' name and any matching row means True.
    ''' </summary>
    Public Shared Function TableExists(ByVal conn As DbConnection, ByVal tableName As String) As Boolean
#Region " Validate Parameters "
        If conn Is Nothing Then
            m_logger.Warn("Connection is Nothing.  tableName=" & tableName)
            Return False
        End If

        If String.IsNullOrWhiteSpace(tableName) Then
            m_logger.Warn("tableName is empty.")
            Return False
        End If
#End Region

        ' True when at least one matching table is found.
        Dim result As Boolean = False

        ' Fetch the structure of the table
        Using dt As DataTable = conn.GetSchema("TABLES", New String() {Nothing, Nothing, tableName})
            result = dt.Rows.Count > 0
        End Using

        Return result
    End Function

End Class
