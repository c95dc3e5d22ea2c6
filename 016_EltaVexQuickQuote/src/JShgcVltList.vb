''' <summary>
''' <para>Represents all ShgcVlt models loaded into memory at some point. </para>
''' </summary>
Public Class JShgcVltList
    Inherits System.Collections.Generic.List(Of EltaVex.QuickQuote.Interfaces.Model.IJShgcVlt)
    Implements EltaVex.QuickQuote.Interfaces.Model.IJShgcVltList

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Cursor position: -1 means there is no current row, otherwise it is an index into the list.
    ''' Adding or removing items through the inherited List members does not move it, which is why
    ''' CanRead compares it with the live Count.
    ''' </summary>
    Private m_currentIndex As Integer = -1

    Private m_currentItem As Interfaces.Model.IJShgcVlt = Nothing

    ''' <summary>
    ''' Resets the cursor so that the next TryGetNext starts again at index 0.
    ''' </summary>
    Private Sub ClearCurrentItem()

        m_currentIndex = -1
        m_currentItem = Nothing

    End Sub

    Public ReadOnly Property CurrentItem As Interfaces.Model.IJShgcVlt Implements Interfaces.Model.IJShgcVltList.CurrentItem
        Get
            Return m_currentItem
        End Get
    End Property

    Public Function CanRead() As Boolean Implements Interfaces.Model.IJShgcVltList.CanRead
        Return Not (m_currentIndex < 0 OrElse m_currentIndex >= Me.Count)
    End Function

    ''' <summary>
    ''' Every navigation method ends here. It loads the row at the cursor into m_currentItem, or
    ''' clears the cursor and returns False when the index is out of range.
    ''' </summary>
    Private Function TryGetCurrentRow(ByRef item As Interfaces.Model.IJShgcVlt) As Boolean

        If CanRead() Then
            m_currentItem = Me(m_currentIndex)
            item = m_currentItem
            Return True
        Else
            ClearCurrentItem()
            item = Nothing
            Return False
        End If

    End Function

    Public Function TryGetFirst(ByRef item As Interfaces.Model.IJShgcVlt) As Boolean Implements Interfaces.Model.IJShgcVltList.TryGetFirst

        m_currentIndex = 0
        Return TryGetCurrentRow(item)

    End Function

    Public Function TryGetLast(ByRef item As Interfaces.Model.IJShgcVlt) As Boolean Implements Interfaces.Model.IJShgcVltList.TryGetLast

        If Count > 0 Then
            m_currentIndex = Count - 1
        Else
            ClearCurrentItem()
        End If

        Return TryGetCurrentRow(item)

    End Function

    ''' <summary>
    ''' Moving back does not stop at the first row. From index 0, or from a cleared cursor, it
    ''' resets to -1 and returns False.
    ''' </summary>
    Public Function TryGetPrevious(ByRef item As Interfaces.Model.IJShgcVlt) As Boolean Implements Interfaces.Model.IJShgcVltList.TryGetPrevious

        If Count > 0 AndAlso m_currentIndex > 0 Then
            m_currentIndex -= 1
        Else
            ClearCurrentItem()
        End If

        Return TryGetCurrentRow(item)

    End Function

    ''' <summary>
    ''' Example with Count = 3: from index 2 the cursor resets and False comes back, and the next
    ''' call returns the row at index 0, so a loop starts again from the top.
    ''' </summary>
    Public Function TryGetNext(ByRef item As Interfaces.Model.IJShgcVlt) As Boolean Implements Interfaces.Model.IJShgcVltList.TryGetNext

        If Count > 0 AndAlso m_currentIndex < (Count - 1) Then
            m_currentIndex += 1
        Else
            ClearCurrentItem()
        End If

        Return TryGetCurrentRow(item)

    End Function

End Class
