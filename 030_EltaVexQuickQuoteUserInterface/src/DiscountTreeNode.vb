' Tree node for the customer and manufacturer discount tree, holding a catalog Guid plus optional
' EPC ID, product line and two discount objects. The three constructors fill progressively more
' fields and leave the rest Nothing. ToString returns the text given at construction, not the
' node's current Text.
Option Compare Text
Option Strict On

Imports EltaVex.QuickQuote.UIManager
Imports EltaVex.QuickQuote.Interfaces

''' <summary>
''' Represents a node for cutomer and manufacturer discounts tree.
''' </summary>
Friend Class DiscountTreeNode
    Inherits TreeNode

    Private m_productLineDescription As String                  ' Product line description
    Private m_productLineID As String                           ' Product line ID
    ''' <summary>
    ''' Every constructor sets this, unlike the string and discount fields.
    ''' </summary>
    Private m_catalogID As Guid
    Private m_catalogEPCID As String
    Private m_customerDiscounts As IDiscount
    Private m_manufacturerDiscounts As IDiscount
    ''' <summary>
    ''' Captured once in the constructor; later changes to Text do not affect it.
    ''' </summary>
    Private m_nodeText As String

    Public Property ProductLineDescription() As String
        Get
            Return m_productLineDescription
        End Get
        Set(value As String)
            m_productLineDescription = value
        End Set
    End Property

    Public Property ProductLineID() As String
        Get
            Return m_productLineID
        End Get
        Set(value As String)
            m_productLineID = value
        End Set
    End Property

    Public Property CatalogID() As Guid
        Get
            Return m_catalogID
        End Get
        Set(value As Guid)
            m_catalogID = value
        End Set
    End Property

    Public Property CatalogEPCID() As String
        Get
            Return m_catalogEPCID
        End Get
        Set(value As String)
            m_catalogEPCID = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing when the node was built with the first constructor.
    ''' </summary>
    Public Property CustomerDiscounts() As IDiscount
        Get
            Return m_customerDiscounts
        End Get
        Set(value As IDiscount)
            m_customerDiscounts = value
        End Set
    End Property

    Public Property ManufacturerDiscounts() As IDiscount
        Get
            Return m_manufacturerDiscounts
        End Get
        Set(value As IDiscount)
            m_manufacturerDiscounts = value
        End Set
    End Property

    ''' <summary>
    ''' Minimal node: the discounts, MIDEVIO ID and product line fields stay Nothing.
    ''' </summary>
    Public Sub New(description As String, catalogID As Guid)
        MyBase.New(description)
        m_nodeText = description
        Me.m_catalogID = catalogID
    End Sub

    ''' <summary>
    ''' Leaves the EPC ID and both product line fields Nothing.
    ''' </summary>
    Public Sub New(description As String, catalogID As Guid, _
        customerDiscounts As IDiscount, manufacturerDiscounts As IDiscount)
        MyBase.New(description)
        m_nodeText = description
        Me.m_catalogID = catalogID
        m_customerDiscounts = customerDiscounts
        m_manufacturerDiscounts = manufacturerDiscounts
    End Sub

    ''' <summary>
    ''' Only constructor that sets every field.
    ''' </summary>
    Public Sub New(description As String, catalogID As Guid, _
                        catalogEPCID As String, productLineDescription As String, productLineID As String,
                    customerDiscounts As IDiscount, manufacturerDiscounts As IDiscount)
        MyBase.New(description)
        m_nodeText = description

        Me.m_catalogID = catalogID
        Me.m_catalogEPCID = catalogEPCID
        Me.m_productLineDescription = productLineDescription
        Me.m_productLineID = productLineID
        m_customerDiscounts = customerDiscounts
        m_manufacturerDiscounts = manufacturerDiscounts
    End Sub

    ''' <summary>
    ''' Returns the construction-time text, so it can differ from Text after a rename.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_nodeText
    End Function
End Class
