' Keeps the four DLO edge entities (top, bottom, left and right) together with the grid position
' they belong to, and orders groups by that position. CompareTo uses only TopLeftXY: X ascending
' and, for equal X, Y descending. Sorting a list of groups therefore walks the grid column by
' column from left to right and, within a column, from the highest Y down. The entity properties
' play no part in ordering and are only stored and handed back.
Imports WW.Math

' A class for grouping the 4 dlo entities (1 top, 1 bottom, 1 left, 1 right)
Friend Class FourEntityDloGroup
    Implements IComparable(Of FourEntityDloGroup)

    ' The location of the grid with which the dlo is associated
    Private m_topLeftXY As Point2D

    ' 4 entities
    Private m_topEntity As modTGLineUtils.TempEntityInfo
    Private m_bottomEntity As modTGLineUtils.TempEntityInfo
    Private m_leftEntity As modTGLineUtils.TempEntityInfo
    Private m_rightEntity As modTGLineUtils.TempEntityInfo

    Public Sub New(ByVal topLeftXY As Point2D,
                   ByVal topEntity As modTGLineUtils.TempEntityInfo,
                   ByVal bottomEntity As modTGLineUtils.TempEntityInfo,
                   ByVal leftEntity As modTGLineUtils.TempEntityInfo,
                   ByVal rightEntity As modTGLineUtils.TempEntityInfo)
        m_topLeftXY = topLeftXY
        m_topEntity = topEntity
        m_bottomEntity = bottomEntity
        m_leftEntity = leftEntity
        m_rightEntity = rightEntity
    End Sub

    ''' <summary>
    ''' TopLeftXY is the only sort key, so changing it on a group already held in a sorted list
    ''' leaves that list out of order.
    ''' </summary>
    Public Property TopLeftXY As Point2D
        Set(value As Point2D)
            m_topLeftXY = value
        End Set
        Get
            Return m_topLeftXY
        End Get
    End Property

    Public Property TopEntity As modTGLineUtils.TempEntityInfo
        Set(value As modTGLineUtils.TempEntityInfo)
            m_topEntity = value
        End Set
        Get
            Return m_topEntity
        End Get
    End Property

    Public Property BottomEntity As modTGLineUtils.TempEntityInfo
        Set(value As modTGLineUtils.TempEntityInfo)
            m_bottomEntity = value
        End Set
        Get
            Return m_bottomEntity
        End Get
    End Property

    Public Property LeftEntity As modTGLineUtils.TempEntityInfo
        Set(value As modTGLineUtils.TempEntityInfo)
            m_leftEntity = value
        End Set
        Get
            Return m_leftEntity
        End Get
    End Property

    Public Property RightEntity As modTGLineUtils.TempEntityInfo
        Set(value As modTGLineUtils.TempEntityInfo)
            m_rightEntity = value
        End Set
        Get
            Return m_rightEntity
        End Get
    End Property

    Public Function CompareTo(other As FourEntityDloGroup) As Integer Implements IComparable(Of FourEntityDloGroup).CompareTo

        Dim topLeftX As Double = m_topLeftXY.X
        Dim topLeftY As Double = m_topLeftXY.Y

        ' A group always sorts after Nothing.
        If other Is Nothing Then
            Return 1
        End If

        If Object.ReferenceEquals(Me, other) Then
            Return 0
        End If

        ' Worked cases: (2,5) against (1,9) gives 1 because X is greater; (1,5) against (1,9)
        ' gives 1 because X ties and Y is smaller; (1,9) against (1,5) falls through to -1.
        If topLeftX > other.TopLeftXY.X Then
            Return 1
        ElseIf topLeftX = other.TopLeftXY.X Then
            If topLeftY < other.TopLeftXY.Y Then
                Return 1
            End If
        End If

        ' Coordinates are compared with exact Double equality, so points that differ by a rounding
        ' error get ordered rather than treated as equal.
        If topLeftX = other.TopLeftXY.X AndAlso topLeftY = other.TopLeftXY.Y Then
            Return 0
        End If

        Return -1
    End Function

End Class
