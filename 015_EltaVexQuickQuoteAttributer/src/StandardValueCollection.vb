' A list of standard values exposed through IStandardValueCollection, with lookups by position or
' by value text. Text lookups scan the list in order, match ValueText ordinally without regard to
' case, and return the first match. Copy makes a new list that holds the same StandardValue
' objects.
Imports EltaVex.QuickQuote.Interfaces.Attributer

''' <summary>
''' A collection of standard values
''' </summary>
Friend Class StandardValueCollection
    Inherits List(Of StandardValue)
    Implements IStandardValueCollection

    Public Sub New()
    End Sub

    Protected Sub New(ByVal collection As IEnumerable(Of StandardValue))
        MyBase.New(collection)
    End Sub

    ReadOnly Property Count As Integer Implements IStandardValueCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property

    Private Function GetEnumerator() As Collections.Generic.IEnumerator(Of IStandardValue) Implements Collections.Generic.IEnumerable(Of IStandardValue).GetEnumerator
        Return MyBase.GetEnumerator()
    End Function

    Private ReadOnly Property ItemByIndex(ByVal index As Integer) As IStandardValue Implements IStandardValueCollection.Item
        Get
            Return MyBase.Item(index)
        End Get
    End Property

    ''' <summary>
    ''' A text with no matching item yields Nothing rather than an exception.
    ''' </summary>
    Private ReadOnly Property ItemByValue(ByVal standardValue As String) As IStandardValue Implements IStandardValueCollection.Item
        Get
            Return GetItem(standardValue)
        End Get
    End Property

    Public Overloads Function ContainsKey(ByVal standardValue As String) As Boolean Implements IStandardValueCollection.ContainsKey
        Return GetItem(standardValue) IsNot Nothing
    End Function

    Private Overloads Function GetItem(ByVal standardValue As String) As StandardValue
        For Each sv In Me
            ' The first match wins, so with items "A" then "a", looking up "a" returns "A". The
            ' cost grows with the list length.
            If String.Equals(sv.ValueText, standardValue, StringComparison.OrdinalIgnoreCase) Then Return sv
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Only the list is new; its items are the same objects as in the original.
    ''' </summary>
    Public Shadows Function Copy() As StandardValueCollection
        Return New StandardValueCollection(Me)
    End Function

End Class
