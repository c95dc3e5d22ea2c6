' Module-wide helpers and shared state: the database driver that OperationLog calls through, the
' list of copied details, a two-way mapping between price levels and symbols, OLE DB command
' creation, database version lookup and localized quote message text.
Option Compare Text
Option Strict On
Option Explicit On


Imports System.Data.Common
Imports System.Data.OleDb
Imports EltaVex.QuickQuote.HuntERR31
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.ProductInfrastructure


Friend Module modPublic

    ''' <summary>
    ''' Ends at "Data Source=", so a database file path must be appended before use.
    ''' </summary>
    Public Const kgsDefaultConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source="

    Public g_rDBDriver As CDBDriver
    Public Const g_cTransferLineCommentsToOrders As Boolean = False

    Public ReadOnly gcolCopiedDetails As New List(Of CopiedDetailInfo)

    ''' <summary>
    ''' Inverse of EncryptPriceLevel over levels 1 to 10: each of ten symbols maps to one level,
    ''' e.g. "!" gives 4 and 4 encrypts back to "!"; any other string gives 0.
    ''' </summary>
    Public Function DecryptPriceLevel(ByVal isPriceLevel As String) As Integer
        Select Case isPriceLevel
            Case "!" : Return 4
            Case "@" : Return 9
            Case "#" : Return 6
            Case "$" : Return 10
            Case "%" : Return 5
            Case "^" : Return 8
            Case "&" : Return 1
            Case "*" : Return 2
            Case "(" : Return 7
            Case ")" : Return 3
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' Levels outside 1 to 10, such as 0 or 11, return String.Empty.
    ''' </summary>
    Public Function EncryptPriceLevel(ByVal iiPriceLevel As Integer) As String
        Select Case iiPriceLevel
            Case 4 : Return "!"
            Case 9 : Return "@"
            Case 6 : Return "#"
            Case 10 : Return "$"
            Case 5 : Return "%"
            Case 8 : Return "^"
            Case 1 : Return "&"
            Case 2 : Return "*"
            Case 7 : Return "("
            Case 3 : Return ")"
        End Select

        Return String.Empty
    End Function

    ''' <summary>
    ''' Only configures the command; the connection is not opened here, and on failure ErrorIn is
    ''' called and Nothing returned unless ErrMustStop halts.
    ''' </summary>
    Public Function CreateCommandFromText(ByVal conn As OleDbConnection, sqlStatement As String) As OleDbCommand
        On Error GoTo ProcError

        Dim comCommand As New OleDbCommand
        comCommand.Connection = conn
        comCommand.CommandType = CommandType.Text
        comCommand.CommandText = sqlStatement

        Return comCommand

ProcError:
        ErrorIn("modPublic.CreateCommandFromText(conn,sqlStatement)", New Object() {conn, sqlStatement})
        If ErrMustStop() Then Stop : Resume
        Return Nothing
    End Function

    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()


    Public Function GetDbVersion(conn As IJwDbConnection) As Double
        Dim dbVersion = 0.0
        Try
            Using cmd = conn.CreateCommand("SELECT DBVersion FROM VersionInfo")
                Using dr = cmd.ExecuteReader()
                    ' Only the first column of the first row is read; Int32, Double and numeric
                    ' string values are accepted, e.g. "3.5" gives 3.5, while any other type or
                    ' non-numeric text leaves 0.
                    If dr.Read() Then
                        If dr.GetFieldType(0) Is GetType(Integer) OrElse dr.GetFieldType(0) Is GetType(Int32) Then
                            dbVersion = dr.GetInt32(0)
                        ElseIf dr.GetFieldType(0) Is GetType(Double) Then
                            dbVersion = dr.GetDouble(0)
                        ElseIf dr.GetFieldType(0) Is GetType(String) Then
                            Dim strValue = dr.GetString(0)
                            If IsNumeric(strValue) Then
                                dbVersion = CDbl(strValue)
                            End If
                        End If
                    End If
                    dr.Close()
                End Using
            End Using
        Catch ex As Exception
            ' Errors are logged, not rethrown, so a failed query reports version 0.
            m_logger.Error("An error occurred in GetDbVersion().", ex)
        End Try
        Return dbVersion
    End Function

    ''' <summary>
    ''' The text of a quote message: the resource named for the message and the quote type where
    ''' there is one, otherwise the one named for the message alone.
    ''' </summary>
    Friend Function GetUIString(message As Enumerations.QuoteMessages, type As Enumerations.QuoteSelectionTypes) As String
        With My.Resources.I18nModPublic.ResourceManager
            ' If returns the first lookup unless it is Nothing, which GetString gives for a
            ' missing name, so the message-plus-type name is tried before the message name alone.
            Return If(.GetString(message.ToString() & type.ToString()), .GetString(message.ToString()))
        End With
    End Function

End Module
