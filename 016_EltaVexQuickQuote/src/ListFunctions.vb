''' <summary>
''' Filters a generic list, or a dictionary's values, by a set of predicates, keeping an item only
''' when every predicate accepts it and preserving enumeration order. Both filters build a new list
''' and only read the source; a Nothing or empty predicate set keeps every item.
''' </summary>
Public NotInheritable Class ListFunctions
    Private Sub New()

    End Sub

    Public Shared Function FilterList(Of T)(ByVal list As List(Of T), ByVal filters As IEnumerable(Of Predicate(Of T))) As List(Of T)
        Dim filteredLIst As New List(Of T)
        If list.Count > 0 Then
            For Each item As T In list
                Dim add As Boolean = True
                If filters IsNot Nothing Then
                    For Each filter As Predicate(Of T) In filters
                        ' Predicates run in order and stop at the first that rejects, so later
                        ' predicates are not invoked for that item.
                        If (Not filter.Invoke(item)) Then
                            add = False
                            Exit For
                        End If
                    Next
                End If

                If add Then
                    filteredLIst.Add(item)
                End If
            Next item
        End If

        Return filteredLIst
    End Function

    Public Shared Function FilterDictionaryToList(Of K, V)(ByVal dict As Dictionary(Of K, V), ByVal filters As IEnumerable(Of Predicate(Of V))) As List(Of V)
        Dim filteredLIst As New List(Of V)
        If dict.Count > 0 Then
            ' Keys are never tested or returned; each value is judged alone, so equal values under
            ' different keys both appear.
            For Each pair As KeyValuePair(Of K, V) In dict
                Dim add As Boolean = True
                If filters IsNot Nothing Then
                    For Each filter As Predicate(Of V) In filters
                        If (Not filter.Invoke(pair.Value)) Then
                            add = False
                            Exit For
                        End If
                    Next
                End If

                If add Then
                    filteredLIst.Add(pair.Value)
                End If
            Next
        End If

        Return filteredLIst
    End Function

    ''' <summary>
    ''' The filter for a key that is not set: every item passes.
    ''' </summary>
    Public Shared Function NoMatchRequired(ByVal item As Object) As Boolean
        Return True
    End Function
End Class
