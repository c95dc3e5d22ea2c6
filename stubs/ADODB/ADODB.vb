' Stand-in for the ADODB COM library (Microsoft ActiveX Data Objects): only the members that the
' program calls. A Connection checks and holds its Jet connection string; OpenSchema answers the
' Jet user roster with the one session this machine holds (the stand-in database has no other).
Imports System.Data.Common

Namespace ADODB

    Public Enum SchemaEnum
        adSchemaProviderSpecific = -1
    End Enum

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Class Connection
        Private Const JET_SCHEMA_USERROSTER As String = "{947bb102-5d43-11d1-bdbf-00c04fb92675}"
        Private m_open As Boolean

        Public Property ConnectionString As String

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(m_open, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Public Sub Open(Optional connectionString As String = Nothing, Optional userID As String = Nothing, Optional password As String = Nothing, Optional options As Integer = -1)
            If connectionString IsNot Nothing Then Me.ConnectionString = connectionString
            Dim builder As New DbConnectionStringBuilder() With {.ConnectionString = Me.ConnectionString}
            Dim dataSource As Object = Nothing
            ' A missing Data Source file throws FileNotFoundException in this stub, whereas ADODB
            ' raises a COM error from the provider.
            If builder.TryGetValue("Data Source", dataSource) AndAlso Not IO.File.Exists(CStr(dataSource)) Then
                Throw New IO.FileNotFoundException("Could not find file '" & CStr(dataSource) & "'.", CStr(dataSource))
            End If
            m_open = True
        End Sub

        Public Function OpenSchema(schema As SchemaEnum, Optional restrictions As Object = Nothing, Optional schemaID As Object = Nothing) As Recordset
            If Not m_open Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            ' Only the provider-specific user roster is answered here; ADODB serves many schemas
            ' that this stub rejects.
            If schema <> SchemaEnum.adSchemaProviderSpecific OrElse Not String.Equals(CStr(schemaID), JET_SCHEMA_USERROSTER, StringComparison.OrdinalIgnoreCase) Then
                Throw New NotSupportedException("Schema " & CStr(schemaID) & " is not supported.")
            End If
            ' Jet returns fixed-width, null-padded names.
            Dim table As New DataTable()
            table.Columns.Add("COMPUTER_NAME", GetType(String))
            table.Columns.Add("LOGIN_NAME", GetType(String))
            table.Columns.Add("CONNECTED", GetType(Boolean))
            table.Columns.Add("SUSPECT_STATE", GetType(Object))
            table.Rows.Add(Environment.MachineName.PadRight(32, ChrW(0)), "Admin".PadRight(32, ChrW(0)), True, DBNull.Value)
            Return New Recordset(table)
        End Function

        Public Sub Close()
            m_open = False
        End Sub
    End Class

    Public Class Recordset
        Private ReadOnly m_table As DataTable
        Private m_position As Integer

        Public Sub New(table As DataTable)
            m_table = table
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return m_position >= m_table.Rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
                Return New Fields(m_table.Rows(m_position))
            End Get
        End Property

        Public Sub MoveNext()
            m_position += 1
        End Sub

        Public Sub Close()
            ' Close only moves to the end, so EOF then reads True, whereas reading EOF on a closed
            ' ADODB Recordset raises an error.
            m_position = m_table.Rows.Count
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly m_row As DataRow

        Friend Sub New(row As DataRow)
            m_row = row
        End Sub

        Default Public ReadOnly Property Item(index As Object) As Field
            Get
                Dim column As DataColumn = If(TypeOf index Is String, m_row.Table.Columns(CStr(index)), m_row.Table.Columns(CInt(index)))
                If column Is Nothing Then Throw New IndexOutOfRangeException("Item cannot be found in the collection.")
                Return New Field(column.ColumnName, m_row(column))
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return m_row.Table.Columns.Count
            End Get
        End Property
    End Class

    Public Class Field
        Friend Sub New(name As String, value As Object)
            Me.Name = name
            Me.Value = value
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Value As Object
    End Class

End Namespace
