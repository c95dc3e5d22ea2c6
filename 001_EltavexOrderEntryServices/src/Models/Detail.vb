' Holds one order line with its nested child lines and grouped sub-objects, and copies it through
' IDetail.Clone and ICloneable.Clone, which both route to one Friend Clone. The constructor
' creates most sub-objects, and Children is created on first read. Clone copies the object
' memberwise and then swaps the grouped sub-objects and the child dictionary for their own clones,
' so the copy gets separate instances of those parts.
Imports System.Collections.Generic
Imports Eltavex.OrderEntry.Services.Interfaces
Imports Eltavex.OrderEntry.Services.Interfaces.Container

Namespace Global.Eltavex.OrderEntry.Services.Models
Public Class Detail
    Implements IDetail
    Implements ICloneable
    ''' <summary>
    ''' Backing field for Children; it stays Nothing until Children is read or assigned.
    ''' </summary>
    Private m_children As IDetailDictionary
    Public Property Active As Boolean Implements IDetail.Active
    Public Property CatalogId As Guid Implements IDetail.CatalogId
    Public Property ChargeCustomerNumber As String Implements IDetail.ChargeCustomerNumber
    Public Property Children As IDetailDictionary Implements IDetail.Children
        Get
            ' Because of this lazy creation, a read never returns Nothing, even after Children was
            ' set to Nothing: the next read puts in a new empty DetailDictionary.
            If m_children Is Nothing Then
                m_children = New DetailDictionary
            End If
            Return m_children
        End Get
        Set(value As IDetailDictionary)
            m_children = value
        End Set
    End Property
    ''' <summary>
    ''' The constructor does not set Attributes, Discounts or PrintDetailDescriptions, so they stay
    ''' Nothing on a new Detail until a caller assigns them.
    ''' </summary>
    Public Property Attributes As List(Of IAttribute) Implements IDetail.Attributes
    Public Property Comments As String Implements IDetail.Comments
    Public Property CustomColor As Integer Implements IDetail.CustomColor
    Public Property CustomerNumber As String Implements IDetail.CustomerNumber
    Public Property Discounts As List(Of IDiscount) Implements IDetail.Discounts
    Public Property DrawingData As IDrawingData Implements IDetail.DrawingData
    Public Property Errors As List(Of IError) Implements IDetail.Errors
    Public Property Flags As IDetailFlags Implements IDetail.Flags
    Public Property ItemData As IItemData Implements IDetail.ItemData
    Public Property ImageData As IImageData Implements IDetail.ImageData
    Public Property LineNumber As Integer Implements IDetail.LineNumber
    Public Property ModifiedDate As Date Implements IDetail.ModifiedDate
    Public Property Mull As IDetailMull Implements IDetail.Mull
    Public Property OrderData As IOrderData Implements IDetail.OrderData
    Public Property Pricing As IPrice Implements IDetail.Pricing
    Public Property PricingGroup As String Implements IDetail.PricingGroup
    Public Property PrintSizeLabel As String Implements IDetail.PrintSizeLabel
    Public Property PrintSizeDescription1 As String Implements IDetail.PrintSizeDescription1
    Public Property PrintSizeDescription2 As String Implements IDetail.PrintSizeDescription2
    Public Property PrintDetailDescriptions As List(Of String) Implements IDetail.PrintDetailDescriptions
    Public Property ProductGroupShortDescription As String Implements IDetail.ProductGroupShortDescription
    Public Property SerialNumber As String Implements IDetail.SerialNumber
    Public Property Symbol As String Implements IDetail.Symbol
    Public Property Quantity As Decimal Implements IDetail.Quantity
    Public Property QuoteID As Guid Implements IDetail.QuoteID
    Public Property UnitLocation As String Implements IDetail.UnitLocation
    Public Property ProductLineNode As String Implements IDetail.ProductLineNode
    Public Property ProductLine As Integer Implements IDetail.ProductLine
    Public Property ProductCategory As Integer Implements IDetail.ProductCategory
    Public Property UnitNo As String Implements IDetail.UnitNo

    ''' <summary>
    ''' Children is left to its lazy getter, and Errors starts as an empty list rather than Nothing.
    ''' </summary>
    Public Sub New()
        Mull = New DetailMull
        Pricing = New Price
        Flags = New DetailFlags
        OrderData = New OrderData
        ItemData = New ItemData
        DrawingData = New DrawingData
        ImageData = New ImageData
        Errors = New List(Of IError)
    End Sub

    Friend Function Clone() As IDetail
        ' MemberwiseClone copies each field as it stands, so reference members not replaced below
        ' (Attributes, Discounts, Errors, PrintDetailDescriptions) stay the same list instances in
        ' the original and the copy.
        Dim copiedObject As Detail = Me.MemberwiseClone
        ' Each of these calls dereferences the current member, so Clone throws
        ' NullReferenceException if any was set to Nothing; Children is the exception because its
        ' getter creates one.
        copiedObject.Mull = Mull.Clone
        copiedObject.DrawingData = DrawingData.Clone
        copiedObject.Flags = Flags.Clone
        copiedObject.ItemData = ItemData.Clone
        copiedObject.OrderData = OrderData.Clone
        copiedObject.Pricing = Pricing.Clone
        ' Reading Children here also creates an empty dictionary on the original if it had none.
        copiedObject.Children = Children.Clone
        copiedObject.ImageData = ImageData.Clone
        Return copiedObject
    End Function

    ''' <summary>
    ''' Both interface Clone methods delegate to the Friend Clone, so every copy path shares one
    ''' implementation.
    ''' </summary>
    Private Function IDetail_Clone() As IDetail Implements IDetail.Clone
        Return Me.Clone()
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

End Class

End Namespace
