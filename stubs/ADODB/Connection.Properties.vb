' Part of the ADODB stand-in: the Jet provider property that 002 reads from a Connection. The
' database is the Jet stand-in's SQLite file (stubs/Jet), whose header gives the page size and the
' number of free pages that compacting gives back.
Imports System.Data.Common

Namespace ADODB

    Partial Public Class Connection
        Public ReadOnly Property Properties As Properties
            Get
                If Not m_open Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
                Return New Properties(Me.ConnectionString)
            End Get
        End Property
    End Class

    Public Class Properties
        Private ReadOnly m_connectionString As String

        Friend Sub New(connectionString As String)
            m_connectionString = connectionString
        End Sub

        Default Public ReadOnly Property Item(index As Object) As Field
            Get
                If Not String.Equals(CStr(index), "Jet OLEDB:Compact Reclaimed Space Amount", StringComparison.OrdinalIgnoreCase) Then
                    Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                End If
                Dim builder As New DbConnectionStringBuilder() With {.ConnectionString = m_connectionString}
                Dim header(99) As Byte
                Using file As New IO.FileStream(CStr(builder("Data Source")), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                    file.Read(header, 0, header.Length)
                End Using
                Dim pageSize As Integer = header(16) * 256 + header(17)
                If pageSize = 1 Then pageSize = 65536
                Dim freePages As Long = CLng(header(36)) << 24 Or CLng(header(37)) << 16 Or CLng(header(38)) << 8 Or header(39)
                Return New Field(CStr(index), CInt(freePages * pageSize))
            End Get
        End Property
    End Class

End Namespace
