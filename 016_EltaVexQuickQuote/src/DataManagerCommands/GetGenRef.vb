Namespace DataManagerCommands
    Friend Class GetGenRef
        Inherits DataManagerCommandBase


#Region " Constructors "


        ''' <summary>Creates a command that will return the genref record of the passed in look up value.</summary>
        ''' <param name="connection">The IJwCustomerConnection to load the data from.</param>
        ''' <param name="lookup">The Look up value of the genref record to load.</param>
        ''' <param name="usePatternMatching">If true, pattern matching will be used when finding data</param>
        ''' <param name="lookupPrefix">The part of the Lookup value that should use exact case matching.</param>
        Public Sub New(ByVal connection As Interfaces.IJwDbConnection, ByVal usePatternMatching As Boolean, ByVal lookup As String, ByVal lookupPrefix As String)
            MyBase.New(connection, GetQueryText(usePatternMatching, lookup, lookupPrefix))
            AddParameterWithValue("lookupval", lookup)
            ' This condition must match the one in GetQueryText that places @lookupvalprefix in
            ' the query, so the parameter is bound exactly when it is referenced.
            If usePatternMatching AndAlso Not String.IsNullOrEmpty(lookupPrefix) Then
                AddParameterWithValue("lookupvalprefix", lookupPrefix)
            End If
        End Sub


#End Region


#Region " Methods "


        Private Shared Function GetQueryText(ByVal usePatternMatching As Boolean, ByVal lookup As String, ByVal lookupPrefix As String) As String
            Dim Sql As New System.Text.StringBuilder(1500)
            Sql.Append("SELECT look_up, char_ref, dec_ref FROM gen_ref ")

            ' Exact match by default; with pattern matching and no prefix, lookup itself is the
            ' LIKE pattern, so any wildcards must already be in it.
            If Not usePatternMatching Then
                Sql.Append(" WHERE look_up = @lookupval ")
            Else
                If String.IsNullOrEmpty(lookupPrefix) Then
                    Sql.Append(" WHERE look_up LIKE @lookupval ")
                Else
                    ' With a prefix, lookup becomes an inclusive lower bound rather than a
                    ' pattern, and the prefix alone is the LIKE pattern.
                    Sql.Append(" WHERE look_up >= @lookupval AND look_up LIKE @lookupvalprefix ")
                End If
            End If

            Return Sql.ToString()
        End Function


#End Region


    End Class
End Namespace
