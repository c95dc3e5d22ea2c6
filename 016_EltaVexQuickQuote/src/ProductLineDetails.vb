' An attribute row of a product line that cannot change once built. It holds a generic item number
' with one attribute name and value pair, plus a sequence number, image name and valid entities,
' all captured in the constructor.
Imports EltaVex.QuickQuote.Interfaces.Model

''' <summary>
''' The class is NotInheritable and its fields are ReadOnly, so an instance cannot change after
''' construction and no subclass can override the properties.
''' </summary>
Public NotInheritable Class ProductLineDetails
    Implements IProductLineDetail

    Private ReadOnly m_attributeName As String
    Private ReadOnly m_attributeValue As String
    Private ReadOnly m_genericItemNo As String
    Private ReadOnly m_sequenceNo As Integer
    Private ReadOnly m_imageName As String
    Private ReadOnly m_validEntities As String

    ''' <summary>
    ''' The parameters come in a different order from the field declarations. The attribute name and
    ''' value are adjacent strings, as are the image name and entities, so swapping either pair
    ''' still compiles.
    ''' </summary>
    Public Sub New(ByVal generic As String, ByVal attrName As String, ByVal attrValue As String, ByVal seqNo As Integer, ByVal imageName As String, ByVal validEntities As String)
        m_genericItemNo = generic
        m_attributeName = attrName
        m_attributeValue = attrValue
        m_sequenceNo = seqNo
        m_imageName = imageName
        m_validEntities = validEntities
    End Sub

    Public ReadOnly Property AttributeName As String Implements IProductLineDetail.AttributeName
        Get
            Return m_attributeName
        End Get
    End Property

    Public ReadOnly Property AttributeValue As String Implements IProductLineDetail.AttributeValue
        Get
            Return m_attributeValue
        End Get
    End Property

    Public ReadOnly Property GenericItemNo As String Implements IProductLineDetail.GenericItemNo
        Get
            Return m_genericItemNo
        End Get
    End Property

    Public ReadOnly Property SequenceNo As Integer Implements IProductLineDetail.SequenceNo
        Get
            Return m_sequenceNo
        End Get
    End Property

    Public ReadOnly Property ImageName As String Implements IProductLineDetail.ImageName
        Get
            Return m_imageName
        End Get
    End Property

    Public ReadOnly Property ValidEntities As String Implements IProductLineDetail.ValidEntities
        Get
            Return m_validEntities
        End Get
    End Property

End Class
