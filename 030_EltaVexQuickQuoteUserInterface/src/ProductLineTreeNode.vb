''' <summary>
''' A tree node that carries a product line description and its discount object. The base
''' constructor receives the description as the node's Text. ToString returns the stored description
''' instead of the base TreeNode text form. Because Text is set only at construction, a later
''' ProductLineDescription assignment changes ToString but not the label shown in the tree.
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")>
Friend NotInheritable Class ProductLineTreeNode
    Inherits System.Windows.Forms.TreeNode
    Private m_productLineDescription As String
    Private m_discounts As Interfaces.IDiscount

    Public Property ProductLineDescription As String
        Get
            Return m_productLineDescription
        End Get
        Set(ByVal value As String)
            m_productLineDescription = value
        End Set
    End Property

    Public Property Discounts As Interfaces.IDiscount
        Get
            Return m_discounts
        End Get
        Set(ByVal value As Interfaces.IDiscount)
            m_discounts = value
        End Set
    End Property

    Public Sub New(ByVal productLineDescription As String, ByVal discounts As Interfaces.IDiscount)
        MyBase.New(productLineDescription)
        m_productLineDescription = productLineDescription
        m_discounts = discounts
    End Sub

    Public Overrides Function ToString() As String
        Return m_productLineDescription
    End Function

End Class
