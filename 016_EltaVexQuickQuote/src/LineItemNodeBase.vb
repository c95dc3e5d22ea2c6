''' <summary>
''' Wraps a line item as a graph node whose Id is the item's index in its parent's MullSubLines
''' list, fixed once at construction. Equality and hashing use that Id alone, so graph collections
''' treat nodes with the same index as the same node.
''' </summary>
Public Class LineItemNodeBase
    Implements Interfaces.Graph.ILineItemNodeBase

    Public Sub New(lineitem As Interfaces.Attributer.ILineItem)
        m_lineItem = lineitem
        ' The parent must already be set and must already list this item, because the Id is read
        ' here and never updated.
        m_ID = lineitem.ParentLineItem.MullSubLines.IndexOf(lineitem)
    End Sub

    Public ReadOnly Property Id As Integer Implements Interfaces.Graph.ILineItemNodeBase.Id
        Get
            Return m_ID
        End Get
    End Property

    Public ReadOnly Property LineItem As Interfaces.Attributer.ILineItem Implements Interfaces.Graph.ILineItemNodeBase.LineItem
        Get
            Return m_lineItem
        End Get
    End Property

#Region "equals and hashcode implementations"
    ''' <summary>
    ''' Equality is by Id alone: items at index 2 under two different parents compare equal.
    ''' </summary>
    Public Overrides Function Equals(rhs As Object) As Boolean
        Return Me.Equals(Me, rhs)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.GetHashCode(Me)
    End Function

    Public Overloads Function Equals(x As Object, y As Object) As Boolean
        If ReferenceEquals(x, y) Then Return True
        If x Is Nothing OrElse y Is Nothing Then Return False
        ' Any argument that does not implement ILineItemNodeBase throws an InvalidCastException
        ' here rather than returning False.
        Dim l As Interfaces.Graph.ILineItemNodeBase = DirectCast(x, Interfaces.Graph.ILineItemNodeBase)
        Dim r As Interfaces.Graph.ILineItemNodeBase = DirectCast(y, Interfaces.Graph.ILineItemNodeBase)
        Return l.Id = r.Id
    End Function

    Public Overloads Function GetHashCode(obj As Object) As Integer
        ' A null argument hashes to 0. Otherwise the hash matches Equals, since both depend only
        ' on Id.
        Return If(obj IsNot Nothing, DirectCast(obj, Interfaces.Graph.ILineItemNodeBase).Id.GetHashCode(), 0)
    End Function
#End Region

#Region "IDGraphNodeBase"
    Public Overrides Function ToString() As String
        ' Index 2 prints as "2:" followed by the item's MullPosition.
        Return $"{Id}:{LineItem.MullPosition}"
    End Function

    Private m_lineItem As Interfaces.Attributer.ILineItem
    Private m_ID As Integer
    Private m_node As EltaVex.Generics.Graph.Interfaces.INodeBase
#End Region
End Class
