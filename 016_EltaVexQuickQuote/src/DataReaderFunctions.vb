Imports NLog

''' <summary>
''' Every reader helper treats a negative ordinal like a DBNull field and returns the caller's
''' default. A column name missing from the result set therefore reads as null instead of throwing.
''' Ordinals at or above FieldCount are not guarded and go straight to the reader.
''' </summary>
Public Module DataReaderFunctions
    Private m_logger As NLog.Logger = LogManager.GetCurrentClassLogger()
#Region " GetValueFromDataReader(Of T)(rdr, columnName, defaultIfNull) "

    ''' <summary>
    ''' A method to get a value from a data reader whether it can be null or not
    ''' </summary>
    ''' <typeparam name="T">the Generic Parameter (you can leave this out, .Net will infer the type automatically)</typeparam>
    ''' <param name="rdr">the data reader</param>
    ''' <param name="ordinal">the column ordinal</param>
    ''' <param name="defaultIfNull">the value to be returned if the value is NULL.</param>
    ''' <returns>the Generic Parameter type</returns>
    ''' <remarks></remarks>
    Public Function GetValueFromDataReader(Of T)(ByVal rdr As IDataReader, ByVal ordinal As Integer, ByVal defaultIfNull As T) As T


        ' GetOrdinalFromDataReader gives -1 for a missing column, so the default comes back
        ' without the reader being touched.
        If ordinal < 0 Then
            Return defaultIfNull
        End If

        ' The field is read once into o so the DBNull test and the conversion see the same value.
        Dim o As Object = rdr(ordinal)

        'return the default value if the data in the field is DBNull
        If IsDBNull(o) Then
            Return defaultIfNull
        Else
            Return CType(o, T)
        End If

    End Function

    ''' <summary>
    ''' A method to get a value from a data reader whether it can be null or not
    ''' </summary>
    ''' <typeparam name="T">the Generic Parameter (you can leave this out, .Net will infer the type automatically)</typeparam>
    ''' <param name="rdr">the data reader</param>
    ''' <param name="columnName">the name of the column by which to find the ordinal</param>
    ''' <param name="defaultIfNull">the value to be returned if the value is NULL.</param>
    ''' <returns>the Generic Parameter type</returns>
    ''' <remarks></remarks>
    Public Function GetValueFromDataReader(Of T)(ByVal rdr As IDataReader, ByVal columnName As String, ByVal defaultIfNull As T) As T
        ' A missing, empty or Nothing column name gives -1 here, which the ordinal overload turns
        ' into the default. Each call scans every column, so loops over many rows should resolve
        ' ordinals once with GetOrdinals.
        Dim iOrdinal As Integer = GetOrdinalFromDataReader(rdr, columnName)

        Return GetValueFromDataReader(Of T)(rdr, iOrdinal, defaultIfNull)

    End Function
#End Region

#Region " Boolean Functions "

    ''' <summary>
    ''' gets a boolean value from a data reader (ordinal), defaults to False if null
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    Public Function GetBooleanFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer) As Boolean

        Return GetBooleanFromDataReader(rdr, ordinal, False)

    End Function

    ''' <summary>
    ''' gets a boolean value from a data reader (ordinal)
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the field is null.</param>
    Public Function GetBooleanFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer, ByVal defaultIfNull As Boolean) As Boolean

        If (ordinal < 0) Then
            Return defaultIfNull
        End If

        Dim o As Object = rdr(ordinal)

        'return the default value if the data in the field is DBNull
        If IsDBNull(o) Then
            Return defaultIfNull
        Else
            ' The DBNull test has to come first because converting DBNull to Boolean throws
            ' InvalidCastException. Any nonzero number converts to True, so an int column holding
            ' 2 returns True.
            Return CType(o, Boolean)
        End If

    End Function

    ''' <summary>
    ''' gets a boolean value from a data reader (column name), defaults to false if null
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="columnName">The name of the column.</param>
    Public Function GetBooleanFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String) As Boolean

        Return GetBooleanFromDataReader(rdr, columnName, False)

    End Function

    ''' <summary>
    ''' Gets a boolean value from a data reader (column name).
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the field is null.</param>
    Public Function GetBooleanFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String, ByVal defaultIfNull As Boolean) As Boolean

        Dim iOrdinal As Integer = GetOrdinalFromDataReader(rdr, columnName)
        Return GetBooleanFromDataReader(rdr, iOrdinal, defaultIfNull)

    End Function

#End Region

#Region " Date Functions "

    ''' <summary>
    ''' Gets a date value from a data reader (ordinal).
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    Public Function GetDateFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer) As Date

        ' The literal is month/day/year, January 1, 1900. Callers that must tell a null field from
        ' a real date have to compare against this value or use GetNullableDateFromDataReader.
        Return GetDateFromDataReader(rdr, ordinal, #1/1/1900#)

    End Function

    ''' <summary>
    ''' gets a date value from a data reader
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the column contains a null value</param>
    Public Function GetDateFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer, ByVal defaultIfNull As Date) As Date


        If (ordinal < 0) Then
            Return defaultIfNull
        End If

        Dim o As Object = rdr(ordinal)

        'return the default value if the data in the field is DBNull
        If IsDBNull(o) Then
            Return defaultIfNull
        Else
            ' A DateTime field is unboxed as is, but a string field is parsed with the current
            ' culture's date settings.
            Return CType(o, Date)
        End If

    End Function

    ''' <summary>
    ''' Gets a date value from a data reader
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="columnName">The name of the column.</param>

    Public Function GetDateFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String) As Date

        Return GetDateFromDataReader(rdr, columnName, #1/1/1900#)

    End Function


    ''' <summary>
    ''' gets a date value from a data reader
    ''' </summary>
    ''' <param name="rdr">The data reader.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the column contains a null value</param>

    Public Function GetDateFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String, ByVal defaultIfNull As Date) As Date

        Dim iOrdinal As Integer = GetOrdinalFromDataReader(rdr, columnName)
        Return GetDateFromDataReader(rdr, iOrdinal, defaultIfNull)

    End Function

#End Region

#Region " Double Functions "


    ''' <summary>
    ''' gets a double value from a data reader (ordinal), defaults to 0.0 if null
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    Public Function GetDoubleFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer) As Double

        Return GetDoubleFromDataReader(rdr, ordinal, 0.0)

    End Function

    ''' <summary>
    ''' gets a double value from a data reader (ordinal)
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the field is null.</param>
    Public Function GetDoubleFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer, ByVal defaultIfNull As Double) As Double


        If (ordinal < 0) Then
            Return defaultIfNull
        End If

        Dim o As Object = rdr(ordinal)

        'return the default value if the data in the field is DBNull
        If IsDBNull(o) Then
            Return defaultIfNull
        Else
            ' Decimal columns are widened to the nearest Double, so a stored 0.1 does not come
            ' back exactly 0.1.
            Return CType(o, Double)
        End If

    End Function

    ''' <summary>
    ''' gets a double value from a data reader (column name), defaults to 0.0 if null
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="columnName">The name of the column.</param>
    Public Function GetDoubleFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String) As Double
        Return GetDoubleFromDataReader(rdr, columnName, 0.0)
    End Function

    ''' <summary>
    ''' Gets a double value from a data reader (column name).
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the field is null.</param>
    Public Function GetDoubleFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String, ByVal defaultIfNull As Double) As Double

        Dim iOrdinal As Integer = GetOrdinalFromDataReader(rdr, columnName)
        Return GetDoubleFromDataReader(rdr, iOrdinal, defaultIfNull)

    End Function

#End Region

#Region " Integer Functions "

    ''' <summary>
    ''' gets an integer from a data reader (ordinal). Uses a default of 0 if null.
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    ''' <returns></returns>
    Public Function GetIntegerFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer) As Integer

        Return GetIntegerFromDataReader(rdr, ordinal, 0)

    End Function

    ''' <summary>
    ''' gets an integer from a data reader (ordinal)
    ''' </summary>
    ''' <param name="rdr">The data reader.</param>
    ''' <param name="ordinal">The ordinal column.</param>
    ''' <param name="defaultIfNull">The value to return if the column returns DBNull.</param>
    ''' <returns></returns>
    Public Function GetIntegerFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer, ByVal defaultIfNull As Integer) As Integer


        If (ordinal < 0) Then
            Return defaultIfNull
        End If

        Dim o As Object = rdr(ordinal)

        'return the default value if the data in the field is DBNull
        If IsDBNull(o) Then
            Return defaultIfNull
        Else
            ' Integer conversion rounds halves to even and throws OverflowException outside the
            ' Int32 range. A decimal 2.5 gives 2, 3.5 gives 4, and a bigint of 3,000,000,000
            ' throws.
            Return CType(o, Integer)
        End If

    End Function

    ''' <summary>
    ''' gets an integer from a data reader (column name). Uses a default of 0 if null.
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="columnName">The column name.</param>
    ''' <returns></returns>
    Public Function GetIntegerFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String) As Integer

        Return GetIntegerFromDataReader(rdr, columnName, 0)

    End Function

    ''' <summary>
    ''' Gets an integer from a data reader (column name).
    ''' </summary>
    ''' <param name="rdr">The data reader.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the column isn null.</param>
    ''' <returns></returns>
    Public Function GetIntegerFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String, ByVal defaultIfNull As Integer) As Integer
        Dim iOrdinal As Integer = GetOrdinalFromDataReader(rdr, columnName)
        Return GetIntegerFromDataReader(rdr, iOrdinal, defaultIfNull)

    End Function

#End Region

#Region " Nullable Functions "

    ''' <summary>
    ''' Gets a nullable date from a data reader (ordinal).
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    ''' <returns></returns>
    Public Function GetNullableDateFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer) As Date?

        ' Nothing here is a Date? with no value, so a null field returns Nothing rather than the
        ' 1/1/1900 value the non-nullable overloads use.
        Return GetNullableDateFromDataReader(rdr, ordinal, Nothing)

    End Function

    ''' <summary>
    ''' gets a nullable date from a data reader
    ''' </summary>
    ''' <param name="rdr">The data reader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the column contains a null value.</param>
    ''' <returns></returns>
    Public Function GetNullableDateFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer, ByVal defaultIfNull As Date?) As Date?


        If (ordinal < 0) Then
            Return defaultIfNull
        End If

        Dim o As Object = rdr(ordinal)

        'return the default value if the data in the field is DBNull
        If IsDBNull(o) Then
            Return defaultIfNull
        End If

        ' Only a DBNull field or a missing column yields the default; any other value is converted
        ' and widened to Date?.
        Return CType(o, Date)

    End Function

    ''' <summary>
    ''' Gets a nullable date (column name).
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <returns>The nullable date value.</returns>
    Public Function GetNullableDateFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String) As Date?
        Dim d As Date? = Nothing
        Return GetNullableDateFromDataReader(rdr, columnName, d)
    End Function

    ''' <summary>
    ''' Gets a nullable date from a data reader (column name).
    ''' </summary>
    ''' <param name="rdr">The data reader.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the column contains a null value.</param>
    ''' <returns>The nullable date value.</returns>
    Public Function GetNullableDateFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String, ByVal defaultIfNull As Date?) As Date?

        Dim iOrdinal As Integer = GetOrdinalFromDataReader(rdr, columnName)
        Return GetNullableDateFromDataReader(rdr, iOrdinal, defaultIfNull)

    End Function

#End Region

#Region " Column Ordinals "

    ''' <summary>
    ''' Retrieves the column ordinal using the column name. Returns -1 if column not found.
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="columnName">The name of the column to retrieve.</param>
    ''' <returns></returns>
    Public Function GetOrdinalFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String) As Integer

        ' -1 is the not-found value that every ordinal overload checks for.
        Dim iOrdinal As Integer = -1

        'check for null.
        If Not String.IsNullOrEmpty(columnName) Then

            'check the ordinals using the name tests.
            For i As Integer = 0 To rdr.FieldCount - 1
                ' The match ignores case and the first match wins, so with duplicate names, such
                ' as Id from two joined tables, the leftmost column is used. Unlike GetOrdinals,
                ' SSMA_TimeStamp is not skipped here.
                If String.Equals(columnName, rdr.GetName(i), StringComparison.OrdinalIgnoreCase) Then
                    iOrdinal = i
                    Exit For
                End If
            Next i

        End If

        Return iOrdinal
    End Function


    ''' <summary>
    ''' Gets a mapped column name to ordinal dictionary. Doesn t use ssma_timestamp columns
    ''' </summary>
    ''' <param name="rdr">a reader.</param>
    ''' <returns>the ordinal dictionary.</returns>
    Public Function GetOrdinals(rdr As IDataReader) As Dictionary(Of String, Integer)

        ' Keys compare ignoring case, the same as GetOrdinalFromDataReader.
        Dim ret As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        Dim colName As String
        For i As Integer = 0 To rdr.FieldCount - 1
            colName = rdr.GetName(i)
            ' SSMA_TimeStamp columns are left out of the map, so GetOrdinal returns -1 for them
            ' and the value helpers then return their default.
            If String.Equals(colName, "SSMA_TimeStamp", StringComparison.OrdinalIgnoreCase) Then
                m_logger.Debug("SSMA_TimeStamp column ignored in GetOrdinal call")
                Continue For
            End If
            ' Add throws ArgumentException when two columns have names that match ignoring case,
            ' for example Id coming from two joined tables.
            ret.Add(colName, i)
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Gets an ordinal from a mapped column name to ordinal dictionary.
    ''' </summary>
    ''' <param name="ordinals">a dictionary of mapped column name to ordinal.</param>
    ''' <param name="columnName">a column name.</param>
    ''' <returns>the ordinal or -1 if not found.</returns>
    Public Function GetOrdinal(ordinals As Dictionary(Of String, Integer), ByVal columnName As String) As Integer
        Dim ret As Integer
        ' columnName must not be Nothing, because TryGetValue throws ArgumentNullException on a
        ' null key.
        If ordinals.TryGetValue(columnName, ret) Then
            Return ret
        End If
        Return -1
    End Function

#End Region

#Region " String Functions "

    ''' <summary>
    ''' Gets a string value from a data reader (ordinal). Returns String.Empty if null.
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    ''' <returns></returns>
    Public Function GetStringFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer) As String

        Return GetStringFromDataReader(rdr, ordinal, String.Empty)

    End Function

    ''' <summary>
    ''' gets a string value from a data reader
    ''' </summary>
    ''' <param name="rdr">The data reader.</param>
    ''' <param name="ordinal">The ordinal of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the column is null.</param>
    ''' <returns></returns>
    Public Function GetStringFromDataReader(ByVal rdr As IDataReader, ByVal ordinal As Integer, ByVal defaultIfNull As String) As String
        If (ordinal < 0) Then Return defaultIfNull

        Dim value As Object = rdr(ordinal)

        ' ToString converts any non-string field. An int 42 gives "42", and dates are formatted
        ' with the current culture.
        Return If(IsDBNull(value), defaultIfNull, value.ToString())

    End Function

    ''' <summary>
    ''' gets a string value from a data reader. Returns String.Empty if null.
    ''' </summary>
    ''' <param name="rdr">The data reader.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <returns></returns>
    Public Function GetStringFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String) As String
        Return GetStringFromDataReader(rdr, columnName, String.Empty)
    End Function

    ''' <summary>
    ''' gets a string value from a data reader
    ''' </summary>
    ''' <param name="rdr">The datareader.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the column is null.</param>
    ''' <returns></returns>
    Public Function GetStringFromDataReader(ByVal rdr As IDataReader, ByVal columnName As String, ByVal defaultIfNull As String) As String

        Dim iOrdinal As Integer = GetOrdinalFromDataReader(rdr, columnName)
        Return GetStringFromDataReader(rdr, iOrdinal, defaultIfNull)

    End Function

#End Region

#Region " Has Rows "

    ''' <summary>
    ''' Determines if a datareader has rows.
    ''' </summary>
    ''' <param name="rdr">The data reader.</param>
    ''' <returns></returns>
    Public Function DataReaderHasRows(ByVal rdr As IDataReader) As Boolean
        'it looks like this procedure forces you to specify the type of connection.
        'no more dynamically adjusting how you access data 

        Select Case True
            ' Only SqlDataReader and OleDbDataReader are recognised; any other IDataReader returns
            ' False even when it has rows. HasRows does not advance the reader, so the first Read
            ' still returns the first row.
            Case TypeOf rdr Is SqlClient.SqlDataReader
                Return CType(rdr, SqlClient.SqlDataReader).HasRows
            Case TypeOf rdr Is OleDb.OleDbDataReader
                Return CType(rdr, OleDb.OleDbDataReader).HasRows
        End Select

        Return False
    End Function

#End Region


End Module
