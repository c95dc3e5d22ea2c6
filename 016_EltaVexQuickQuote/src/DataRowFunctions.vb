''' <summary>
''' Ordinal overloads return the default for a Nothing row or a negative ordinal. Column-name
''' overloads return the default only for a Nothing or empty name and never check the row.
''' DataRow.IsNull throws ArgumentException for a column the table does not have, whereas the reader
''' helpers treat a missing column as null.
''' </summary>
Public Module DataRowFunctions
#Region " Boolean Functions "

    ''' <summary>
    ''' gets a boolean value from a data row (ordinal), defaults to False if null
    ''' </summary>
    ''' <param name="irDataRow">The data row.</param>
    ''' <param name="iiColumnOrdinal">The ordinal of the column.</param>
    Public Function GetBooleanFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer) As Boolean
        Return GetBooleanFromDataRow(irDataRow, iiColumnOrdinal, False)

    End Function


    ''' <summary>
    ''' gets a boolean value from a data row (ordinal)
    ''' </summary>
    ''' <param name="irDataRow">The data row.</param>
    ''' <param name="iiColumnOrdinal">The ordinal of the column.</param>
    ''' <param name="ibDefaultIfNull">The value to return if the field is null.</param>
    ''' <returns>The boolean value.</returns>
    Public Function GetBooleanFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer, ByVal ibDefaultIfNull As Boolean) As Boolean

        '' Return value
        Dim lbValue As Boolean = ibDefaultIfNull

        '' If there is a row to look at.
        If ((irDataRow IsNot Nothing) AndAlso (0 <= iiColumnOrdinal)) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(iiColumnOrdinal) = False) Then

                '' Set to the value to return from row.
                lbValue = CType(irDataRow.Item(iiColumnOrdinal), Boolean)
            End If
        End If


        ' An ordinal past the last column is not caught by the guard, and IsNull throws
        ' IndexOutOfRangeException for it. The IsNull test must stay ahead of the Boolean
        ' conversion, which throws on DBNull.
        Return lbValue
    End Function

    ''' <summary>
    ''' gets a boolean value from a data row (column name), defaults to false if null
    ''' </summary>
    ''' <param name="irDataRow">The datarow.</param>
    ''' <param name="isColumnName">The name of the column.</param>
    Public Function GetBooleanFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String) As Boolean

        Return GetBooleanFromDataRow(irDataRow, isColumnName, False)

    End Function

    ''' <summary>
    ''' Gets a boolean value from a data row (column name).
    ''' </summary>
    ''' <param name="irDataRow">data row.</param>
    ''' <param name="isColumnName">The name of the column.</param>
    ''' <param name="ibDefaultIfNull">The value to return if the field is null.</param>
    Public Function GetBooleanFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String, ByVal ibDefaultIfNull As Boolean) As Boolean

        '' Return value
        Dim lbValue As Boolean = ibDefaultIfNull

        '' If given column name was specified.
        If (String.IsNullOrEmpty(isColumnName) = False) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(isColumnName) = False) Then

                '' Set to the value to return from row.
                lbValue = CType(irDataRow.Item(isColumnName), Boolean)
            End If
        End If


        ' The row is not checked for Nothing in this overload, so a Nothing row throws
        ' NullReferenceException instead of returning the default. An unknown column name throws
        ' ArgumentException.
        Return lbValue
    End Function


#End Region


#Region " Date Functions "

    ''' <summary>
    ''' gets a date value from a data row
    ''' </summary>
    ''' <param name="irDataRow">The data row.</param>
    ''' <param name="iiColumnOrdinal">The ordinal of the column.</param>
    ''' <returns></returns>
    Public Function GetDateFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer) As Date
        ' The literal is month/day/year, January 1, 1900. Use GetNullableDateFromDataRow when a
        ' null field must be told apart from a real date.
        Return GetDateFromDataRow(irDataRow, iiColumnOrdinal, #1/1/1900#)

    End Function

    ''' <summary>
    ''' gets a date value from a data row (ordinal) else default
    ''' </summary>
    ''' <param name="irDataRow">The data row.</param>
    ''' <param name="iiColumnOrdinal">The ordinal of the column.</param>
    ''' <param name="idtDefaultIfNull">The value to return if the column contains a null value</param>
    ''' <returns></returns>
    Public Function GetDateFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer, ByVal idtDefaultIfNull As Date) As Date

        '' Return value
        Dim ldtValue As Date = idtDefaultIfNull

        '' If there is a row to look at.
        If ((irDataRow IsNot Nothing) AndAlso (0 <= iiColumnOrdinal)) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(iiColumnOrdinal) = False) Then

                '' Set to the value to return from row.
                ldtValue = CDate(irDataRow.Item(iiColumnOrdinal))
            End If
        End If


        ' CDate parses string fields with the current culture, so the same text can give different
        ' dates on machines with different regional settings.
        Return ldtValue

    End Function

    ''' <summary>
    ''' gets a date value from a data row
    ''' </summary>
    ''' <param name="irDataRow">The data row.</param>
    ''' <param name="isColumnName">The name of the column.</param>

    Public Function GetDateFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String) As Date

        Return GetDateFromDataRow(irDataRow, isColumnName, #1/1/1900#)

    End Function


    ''' <summary>
    ''' gets a date value from a data row ( column name) else default
    ''' </summary>
    ''' <param name="irDataRow">The data reader.</param>
    ''' <param name="isColumnName">The name of the column.</param>
    ''' <param name="idtDefaultIfNull">The value to return if the column contains a null value</param>

    Public Function GetDateFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String, ByVal idtDefaultIfNull As Date) As Date

        '' Return value
        Dim ldtValue As Date = idtDefaultIfNull

        '' If given column name was specified.
        If (String.IsNullOrEmpty(isColumnName) = False) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(isColumnName) = False) Then

                '' Set to the value to return from row.
                ldtValue = CDate(irDataRow.Item(isColumnName))
            End If
        End If


        ' The same preconditions as the Boolean column-name overload apply: the row must not be
        ' Nothing and the column must exist in the table.
        Return ldtValue

    End Function

#End Region


#Region " Double Functions "


    ''' <summary>
    ''' gets a double value from a data row (ordinal), defaults to 0.0 if null
    ''' </summary>
    ''' <param name="irDataRow">The datareader.</param>
    ''' <param name="iiColumnOrdinal">The ordinal of the column.</param>
    Public Function GetDoubleFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer) As Double

        Return GetDoubleFromDataRow(irDataRow, iiColumnOrdinal, 0.0)

    End Function

    ''' <summary>
    ''' gets a double value from a data row (ordinal) else default
    ''' </summary>
    ''' <param name="irDataRow">The data reader.</param>
    ''' <param name="iiColumnOrdinal">The ordinal of the column.</param>
    ''' <param name="idDefaultIfNull">The value to return if the field is null.</param>
    ''' <returns></returns>
    Public Function GetDoubleFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer, ByVal idDefaultIfNull As Double) As Double

        '' Return value
        Dim lnValue As Double = idDefaultIfNull

        '' If there is a row to look at.
        If ((irDataRow IsNot Nothing) AndAlso (0 <= iiColumnOrdinal)) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(iiColumnOrdinal) = False) Then

                '' Set to the value to return from row.
                lnValue = CDbl(irDataRow.Item(iiColumnOrdinal))
            End If
        End If


        ' CDbl widens decimal columns to the nearest Double, so a stored 0.1 is not returned
        ' exactly.
        Return lnValue

    End Function

    ''' <summary>
    ''' Gets a double value from a data row (column name).
    ''' </summary>
    ''' <param name="irDataRow">The data row.</param>
    ''' <param name="isColumnName">The name of the column.</param>
    Public Function GetDoubleFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String) As Double

        Return GetDoubleFromDataRow(irDataRow, isColumnName, 0.0)

    End Function

    ''' <summary>
    ''' Gets a double value from a data row (column name) else default.
    ''' </summary>
    ''' <param name="irDataRow">The datarow.</param>
    ''' <param name="isColumnName">The name of the column.</param>
    ''' <param name="idDefaultIfNull">The value to return if the field is null.</param>
    Public Function GetDoubleFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String, ByVal idDefaultIfNull As Double) As Double

        '' Return value
        Dim lnValue As Double = idDefaultIfNull

        '' If given column name was specified.
        If (String.IsNullOrEmpty(isColumnName) = False) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(isColumnName) = False) Then

                '' Set to the value to return from row.
                lnValue = CDbl(irDataRow.Item(isColumnName))
            End If
        End If


        Return lnValue

    End Function

#End Region


#Region " Integer Functions "


    ''' <summary>
    ''' Gets an integer from a data row (ordinal). Uses a default of 0 if null.
    ''' </summary>
    ''' <param name="irDataRow">The datareader.</param>
    ''' <param name="iiColumnOrdinal">The ordinal of the column.</param>
    ''' <returns></returns>
    Public Function GetIntegerFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer) As Integer

        Return GetIntegerFromDataRow(irDataRow, iiColumnOrdinal, 0)

    End Function

    ''' <summary>
    ''' Gets an integer from a data row (ordinal) else default.
    ''' </summary>
    ''' <param name="irDataRow">The data row.</param>
    ''' <param name="iiColumnOrdinal">The ordinal column.</param>
    ''' <param name="iiDefaultIfNull">The value to return if the column returns DBNull.</param>
    ''' <returns></returns>
    Public Function GetIntegerFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer, ByVal iiDefaultIfNull As Integer) As Integer

        '' Return value
        Dim lnValue As Integer = iiDefaultIfNull

        '' If there is a row to look at.
        If ((irDataRow IsNot Nothing) AndAlso (0 <= iiColumnOrdinal)) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(iiColumnOrdinal) = False) Then

                '' Set to the value to return from row.
                lnValue = CInt(irDataRow.Item(iiColumnOrdinal))
            End If
        End If


        ' CInt rounds halves to even, so 2.5 gives 2 and 3.5 gives 4. Values outside the Int32
        ' range throw OverflowException.
        Return lnValue

    End Function


    ''' <summary>
    ''' Gets an integer from a data row (column name). Uses a default of 0 if null.
    ''' </summary>
    ''' <param name="irDataRow">The datareader.</param>
    ''' <param name="isColumnName">The column name.</param>
    ''' <returns></returns>
    Public Function GetIntegerFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String) As Integer

        Return GetIntegerFromDataRow(irDataRow, isColumnName, 0)

    End Function


    ''' <summary>
    ''' Gets an integer from a data row (column name).
    ''' </summary>
    ''' <param name="irDataRow">The data reader.</param>
    ''' <param name="isColumnName">The name of the column.</param>
    ''' <param name="iiDefaultIfNull">The value to return if the column isn null.</param>
    ''' <returns></returns>
    Public Function GetIntegerFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String, ByVal iiDefaultIfNull As Integer) As Integer

        '' Return value
        Dim lnValue As Integer = iiDefaultIfNull

        '' If given column name was specified.
        If (String.IsNullOrEmpty(isColumnName) = False) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(isColumnName) = False) Then

                '' Set to the value to return from row.
                lnValue = CInt(irDataRow.Item(isColumnName))
            End If
        End If


        Return lnValue

    End Function

#End Region


#Region " Nullable Functions "

    ''' <summary>
    ''' Gets a nullable date from a data row (ordinal).
    ''' </summary>
    ''' <param name="row">The datarow.</param>
    ''' <param name="columnOrdinal">The ordinal of the column.</param>
    ''' <returns></returns>
    Public Function GetNullableDateFromDataRow(ByVal row As DataRow, ByVal columnOrdinal As Integer) As Nullable(Of Date)
        ' An uninitialised Nullable(Of Date) has no value, so a null field, a Nothing row or a
        ' negative ordinal returns Nothing, not 1/1/1900.
        Dim defaultIfNull As Nullable(Of Date)
        Return GetNullableDateFromDataRow(row, columnOrdinal, defaultIfNull)
    End Function

    ''' <summary>
    ''' gets a nullable date from a data row
    ''' </summary>
    ''' <param name="row">The data reader.</param>
    ''' <param name="columnOrdinal">The ordinal of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the column contains a null value.</param>
    ''' <returns></returns>
    Public Function GetNullableDateFromDataRow(ByVal row As DataRow, ByVal columnOrdinal As Integer, ByVal defaultIfNull As Nullable(Of Date)) As Nullable(Of Date)
        Dim ret As Nullable(Of Date) = defaultIfNull
        '' If there is a row to look at.
        If ((row IsNot Nothing) AndAlso (0 <= columnOrdinal)) Then

            '' If given data field is not null.
            If (row.IsNull(columnOrdinal) = False) Then

                '' Set to the value to return from row.
                ret = CDate(row.Item(columnOrdinal))
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Gets a nullable date (column name).
    ''' </summary>
    ''' <param name="row">The datarow.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <returns>The nullable date value.</returns>
    Public Function GetNullableDateFromDataRow(ByVal row As DataRow, ByVal columnName As String) As Nullable(Of Date)
        Dim defaultIfNull As Nullable(Of Date)
        Return GetNullableDateFromDataRow(row, columnName, defaultIfNull)
    End Function

    ''' <summary>
    ''' Gets a nullable date from a data row (column name).
    ''' </summary>
    ''' <param name="row">The data row.</param>
    ''' <param name="columnName">The name of the column.</param>
    ''' <param name="defaultIfNull">The value to return if the column contains a null value.</param>
    ''' <returns>The nullable date value.</returns>
    Public Function GetNullableDateFromDataRow(ByVal row As DataRow, ByVal columnName As String, ByVal defaultIfNull As Nullable(Of Date)) As Nullable(Of Date)
        ' Passing a default that has a value makes this behave like GetDateFromDataRow with that
        ' default.
        Dim ret As Nullable(Of Date) = defaultIfNull
        '' If given column name was specified.
        If (String.IsNullOrEmpty(columnName) = False) Then

            '' If given data field is not null.
            If (row.IsNull(columnName) = False) Then

                '' Set to the value to return from row.
                ret = CDate(row.Item(columnName))
            End If
        End If

        Return ret

    End Function


#End Region

#Region " String Functions "

    'Almost the same function as in DataReaderFunctions, but should be considered separately because datareaders and ExcelDataReaders
    'are closed, as opposed to datarows and datatables

    ''' <summary>
    ''' Gets a string value from a data row (ordinal). Returns String.Empty if null.
    ''' </summary>
    ''' <param name="irDataRow">The datareader.</param>
    ''' <param name="iiColumnOrdinal">The ordinal of the column.</param>
    ''' <returns></returns>
    Public Function GetStringFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer) As String

        Return GetStringFromDataRow(irDataRow, iiColumnOrdinal, String.Empty)

    End Function

    ''' <summary>
    ''' gets a string value from a data row
    ''' </summary>
    ''' <param name="irDataRow">The data reader.</param>
    ''' <param name="iiColumnOrdinal">The ordinal of the column.</param>
    ''' <param name="isDefaultIfNull">The value to return if the column is null.</param>
    ''' <returns></returns>
    Public Function GetStringFromDataRow(ByVal irDataRow As DataRow, ByVal iiColumnOrdinal As Integer, ByVal isDefaultIfNull As String) As String

        '' Return Value.
        Dim lsValue As String = isDefaultIfNull

        '' If valid to call.
        If ((irDataRow IsNot Nothing) AndAlso (0 <= iiColumnOrdinal)) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(iiColumnOrdinal) = False) Then

                '' Set to the value to return from row.
                lsValue = CStr(irDataRow.Item(iiColumnOrdinal))
            End If
        End If


        ' CStr converts non-string fields, so an integer 42 gives "42". The IsNull test keeps
        ' DBNull away from CStr, which throws on it.
        Return lsValue

    End Function

    ''' <summary>
    ''' gets a string value from a data row. Returns String.Empty if null.
    ''' </summary>
    ''' <param name="irDataRow">The data row.</param>
    ''' <param name="isColumnName">The name of the column.</param>
    ''' <returns></returns>
    Public Function GetStringFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String) As String
        Return GetStringFromDataRow(irDataRow, isColumnName, String.Empty)
    End Function

    ''' <summary>
    ''' gets a string value from a data row
    ''' </summary>
    ''' <param name="irDataRow">The data row.</param>
    ''' <param name="isColumnName">The name of the column.</param>
    ''' <param name="isDefaultIfNull">The value to return if the column is null.</param>
    ''' <returns></returns>
    Public Function GetStringFromDataRow(ByVal irDataRow As DataRow, ByVal isColumnName As String, ByVal isDefaultIfNull As String) As String

        '' Return Value.
        Dim lsValue As String = isDefaultIfNull

        '' If given column name was specified.
        If (String.IsNullOrEmpty(isColumnName) = False) Then

            '' If given data field is not null.
            If (irDataRow.IsNull(isColumnName) = False) Then

                '' Set to the value to return from row.
                lsValue = CStr(irDataRow.Item(isColumnName))
            End If
        End If


        ' The row must not be Nothing and the named column must exist in the table, as in the
        ' other column-name overloads.
        Return lsValue

    End Function

#End Region


End Module
