''' <summary>
''' Keeps IJUFactor rows in a List and adds a cursor that moves forward and back over them.
''' TryGetFirst, TryGetLast, TryGetNext and TryGetPrevious move m_currentIndex and all end in
''' TryGetCurrentRow. That method either loads CurrentItem or resets the cursor to -1 and returns
''' False. Walking past either end resets the cursor, so the next TryGetNext starts over at index 0.
''' Example with three rows: First gives index 0, Next gives 1 and then 2, and a third Next returns
''' False and clears CurrentItem.
''' </summary>
Public Class JUFactorList
    Inherits System.Collections.Generic.List(Of EltaVex.QuickQuote.Interfaces.Model.IJUFactor)
    Implements EltaVex.QuickQuote.Interfaces.Model.IJUFactorList

    Public Sub New()

    End Sub

    Private m_currentIndex As Integer = -1

    Private m_currentItem As Interfaces.Model.IJUFactor = Nothing

    Private Sub ClearCurrentItem()

        m_currentIndex = -1
        m_currentItem = Nothing

    End Sub

    Public ReadOnly Property CurrentItem As Interfaces.Model.IJUFactor Implements Interfaces.Model.IJUFactorList.CurrentItem
        Get
            Return m_currentItem
        End Get
    End Property

    ''' <summary>
    ''' True only when 0 &lt;= m_currentIndex &lt; Count. It checks the live Count, so rows removed
    ''' after positioning make it False.
    ''' </summary>
    Public Function CanRead() As Boolean Implements Interfaces.Model.IJUFactorList.CanRead
        Return Not (m_currentIndex < 0 OrElse m_currentIndex >= Me.Count)
    End Function

    Private Function TryGetCurrentRow(ByRef item As Interfaces.Model.IJUFactor) As Boolean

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

    ''' <summary>
    ''' Sets index 0 unconditionally. On an empty list, TryGetCurrentRow then fails the range check
    ''' and clears the cursor.
    ''' </summary>
    Public Function TryGetFirst(ByRef item As Interfaces.Model.IJUFactor) As Boolean Implements Interfaces.Model.IJUFactorList.TryGetFirst

        m_currentIndex = 0
        Return TryGetCurrentRow(item)

    End Function

    Public Function TryGetLast(ByRef item As Interfaces.Model.IJUFactor) As Boolean Implements Interfaces.Model.IJUFactorList.TryGetLast

        If Count > 0 Then
            m_currentIndex = Count - 1
        Else
            ClearCurrentItem()
        End If

        Return TryGetCurrentRow(item)

    End Function

    Public Function TryGetPrevious(ByRef item As Interfaces.Model.IJUFactor) As Boolean Implements Interfaces.Model.IJUFactorList.TryGetPrevious

        If Count > 0 AndAlso m_currentIndex > 0 Then
            m_currentIndex -= 1
        Else
            ClearCurrentItem()
        End If

        Return TryGetCurrentRow(item)

    End Function

    Public Function TryGetNext(ByRef item As Interfaces.Model.IJUFactor) As Boolean Implements Interfaces.Model.IJUFactorList.TryGetNext

        If Count > 0 AndAlso m_currentIndex < (Count - 1) Then
            m_currentIndex += 1
        Else
            ClearCurrentItem()
        End If

        Return TryGetCurrentRow(item)

    End Function

End Class
