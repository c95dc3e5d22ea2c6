Imports System.ComponentModel.Design
Imports System.Collections


''' <summary>
''' This class is an implementation of the 'IComparer' interface.
''' </summary>
Friend NotInheritable Class ListViewComparer
    Implements IComparer

    Private m_columnIndexToSort As Integer = 0
    Private m_sortOrder As SortOrder = SortOrder.None

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="columnIndexToSort">The index of the column to sort.</param>
    ''' <param name="sortOrder">Sort order.([None|Ascending|Descending])</param>
    Public Sub New(ByVal columnIndexToSort As Integer, ByVal sortOrder As SortOrder)
        ' Index 0 is the item's own text, since SubItems(0) holds it.
        m_columnIndexToSort = columnIndexToSort
        m_sortOrder = sortOrder
    End Sub

    ''' <summary>
    ''' The index of the column to sort.
    ''' </summary>
    Public Property ColumnIndexToSort As Integer
        Get
            Return m_columnIndexToSort
        End Get
        Set(value As Integer)
            m_columnIndexToSort = value
        End Set
    End Property

    ''' <summary>
    ''' The sort order.Sort order.([None|Ascending|Descending])
    ''' </summary>
    Public Property SortOrder As SortOrder
        Get
            Return m_sortOrder
        End Get
        Set(value As SortOrder)
            m_sortOrder = value
        End Set
    End Property

    ''' <summary>
    ''' This method performs the actual comparison between two 'ListViewItem' objects.
    ''' </summary>
    ''' <param name="x">The first 'ListViewItem' object to compare.</param>
    ''' <param name="y">The second 'ListViewItem' object to compare.</param>
    ''' <returns>The int result of the comparison between the two 'ListViewItem' objects.</returns>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer
        Dim xListViewItem As ListViewItem = TryCast(x, ListViewItem)
        Dim yListViewItem As ListViewItem = TryCast(y, ListViewItem)

        ' Arguments that are not ListViewItem objects compare as equal, because result still
        ' holds its default of 0.
        If xListViewItem Is Nothing OrElse yListViewItem Is Nothing Then Return result

        Dim xString As String
        ' A row with fewer subitems than the sort column is treated as empty text, so it sorts
        ' before any non-empty cell when ascending.
        If xListViewItem.SubItems.Count <= m_columnIndexToSort Then
            xString = String.Empty
        Else
            xString = xListViewItem.SubItems(m_columnIndexToSort).Text
        End If

        Dim yString As String
        If yListViewItem.SubItems.Count <= m_columnIndexToSort Then
            yString = String.Empty
        Else
            yString = yListViewItem.SubItems(m_columnIndexToSort).Text
        End If

        Select Case m_sortOrder
            Case SortOrder.Ascending
                ' This is an ordinal, case-insensitive text comparison. "abc" equals "ABC",
                ' and numeric text sorts by character, so "10" comes before "9".
                result = String.Compare(xString, yString, StringComparison.OrdinalIgnoreCase)
                Exit Select
            Case SortOrder.Descending
                ' Negating the ascending result reverses the order for descending sorts.
                result = -String.Compare(xString, yString, StringComparison.OrdinalIgnoreCase)
                Exit Select
            ' With SortOrder.None, result stays 0, so every pair compares equal.
            Case Else
                Exit Select
        End Select

        Return result
    End Function
End Class
