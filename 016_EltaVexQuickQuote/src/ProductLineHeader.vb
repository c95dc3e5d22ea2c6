' A product-line heading that groups its detail rows under a description and a sequence number,
' all fixed at construction.
Imports EltaVex.QuickQuote.Interfaces.Model


Public NotInheritable Class ProductLineHeader
    Implements IProductLineHeader

    ''' <summary>
    ''' These initializers never show through, because the only constructor assigns all three
    ''' fields.
    ''' </summary>
    Private ReadOnly m_description As String = Nothing
    Private ReadOnly m_details As IEnumerable(Of IProductLineDetail) = Nothing
    Private ReadOnly m_sequenceNo As Integer = Integer.MinValue

    Public Sub New(ByVal desc As String, ByVal seqNo As Integer, details As IEnumerable(Of IProductLineDetail))
        m_description = desc
        m_sequenceNo = seqNo
        ' The sequence is stored as given, not copied. A lazy sequence therefore runs again each
        ' time ProductLineDetails is enumerated.
        m_details = details
    End Sub

    Public ReadOnly Property Description As String Implements IProductLineHeader.Description
        Get
            Return m_description
        End Get
    End Property

    Public ReadOnly Property ProductLineDetails As IEnumerable(Of IProductLineDetail) Implements IProductLineHeader.ProductLineDetails
        Get
            Return m_details
        End Get
    End Property

    Public ReadOnly Property SequenceNo As Integer Implements IProductLineHeader.SequenceNo
        Get
            Return m_sequenceNo
        End Get
    End Property

End Class
