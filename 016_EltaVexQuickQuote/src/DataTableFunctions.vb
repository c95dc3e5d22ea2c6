Public NotInheritable Class DataTableFunctions

    ''' <summary>
    ''' This constructor blocks instantiation, so the class is used only through its Shared members.
    ''' </summary>
    Protected Sub New()
    End Sub

#Region " Column Ordinals "

    ''' <summary>
    ''' Retrieves the column ordinal using the column name. Returns -1 if column not found.
    ''' </summary>
    ''' <param name="dt">The datareader.</param>
    ''' <param name="columnName">The name of the column to retrieve.</param>
    ''' <returns>An Integer specifying the index of the column returned; a -1 if the column not found</returns>
    Public Shared Function GetOrdinal(ByVal dt As DataTable, ByVal columnName As String) As Integer
        ' An absent column returns -1, the not-found value the other helpers treat as null.
        If dt.Columns.Contains(columnName) Then
            Return dt.Columns.Item(columnName).Ordinal
        Else
            Return -1
        End If
    End Function

#End Region

End Class
